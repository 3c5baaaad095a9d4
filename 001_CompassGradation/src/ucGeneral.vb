Imports Compass.Common

''' <summary>
''' Page for a project's general details. Every text change is written straight to the bound project
''' and flags it unsaved.
''' </summary>
Friend NotInheritable Class ucGeneral
    Inherits IContentControl


#Region "   Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Binds the page to the project that LoadData reads and the change handlers write.
    ''' </summary>
    Public Sub New(ByVal aoProject As Project)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        moProject = aoProject

    End Sub

#End Region

    Private Sub txtProjectName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProjectName.TextChanged
        ' Ready is False while LoadData fills the boxes, so filling them writes nothing back.
        If Ready Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                moProject.ProjectName.SetValue(.Text)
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

    Private Sub txtComments_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtComments.TextChanged
        If Ready Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                moProject.Comments.SetValue(.Text)
                goStatus.NotSaved = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Copies the project's values into the boxes, with Ready cleared so that the TextChanged
    ''' events this raises neither write back nor flag the project unsaved.
    ''' </summary>
    Friend Overrides Sub LoadData()
        Ready = False

        With moProject
            txtProjectName.Text = .ProjectName.GetValue()
            txtProjectID.Text = .ProjectID.GetValue()
            txtUserName.Text = .UserName.GetValue()
            txtComments.Text = .Comments.GetValue()
        End With

        Ready = True
    End Sub

End Class
