' Keeps a project's general fields (name, ID, user, mix type, mix ID and comments) in sync with
' matching text boxes. LoadData copies each stored value into its box while Ready is false, so the
' TextChanged handlers ignore those programmatic changes. Once Ready is true, each user edit is
' traced, written to the matching project field through SetValue, and sets the global NotSaved
' flag. Of the two constructors, only the one taking a Project assigns moProject here.
Imports System.Windows.Forms

Imports Compass.Data.Dao.[Shared]
Imports Compass.Data.Common
Imports C1.Win.C1FlexGrid
Imports Microsoft.VisualBasic.Strings
Imports Compass.Common
Imports Compass.Automation
Imports LORDATIX.Utility.Encryption

Friend NotInheritable Class ucGeneral
    Inherits Compass.Proportioning.IContentControl


#Region "   Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub
    ''' <summary>
    ''' The given project is the one every handler writes to and LoadData reads from, so it must be
    ''' set before either runs.
    ''' </summary>
    Public Sub New(ByVal aoProject As Project)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        moProject = aoProject

    End Sub

#End Region

    Private Sub txtProjectName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProjectName.TextChanged
        ' Ready is false only while LoadData fills the boxes, which keeps loaded text from being
        ' written back or counted as an unsaved change.
        If Ready Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                moProject.ProjectName.SetValue(.Text)
                ' Every accepted change sets this flag, even when the edited text ends up equal to
                ' the stored value.
                goStatus.NotSaved = True
            End With

        End If

    End Sub

    Private Sub txtProjectID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProjectID.TextChanged
        If Ready Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                moProject.ProjectID.SetValue(.Text)
                goStatus.NotSaved = True
            End With

        End If
    End Sub

    Private Sub txtUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged
        If Ready Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                moProject.UserName.SetValue(.Text)
                goStatus.NotSaved = True
            End With

        End If
    End Sub

    Private Sub txtMixType_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMixType.TextChanged
        If Ready Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                moProject.MixType.SetValue(.Text)
                goStatus.NotSaved = True
            End With
        End If
    End Sub
    Private Sub txtMixID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMixID.TextChanged
        If Ready Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                moProject.MixID.SetValue(.Text)
                goStatus.NotSaved = True
            End With

        End If
    End Sub
    Private Sub txtComments_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtComments.TextChanged
        If Ready Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                moProject.Comments.SetValue(.Text)
                goStatus.NotSaved = True
            End With
        End If
    End Sub


    Friend Overrides Sub LoadData()
        ' Clearing Ready first stops each assignment below from firing its handler's write-back
        ' and NotSaved flag.
        Ready = False

        With moProject
            txtProjectName.Text = .ProjectName.GetValue()
            txtProjectID.Text = .ProjectID.GetValue()
            txtComments.Text = .Comments.GetValue()
            txtMixID.Text = .MixID.GetValue()
            txtMixType.Text = .MixType.GetValue()
            txtProjectID.Text = .ProjectID.GetValue()
            txtUserName.Text = .UserName.GetValue()
        End With

        ' Ready is restored only after every box holds its stored value; if a GetValue call
        ' throws, Ready stays false and later edits are ignored.
        Ready = True
    End Sub

End Class
