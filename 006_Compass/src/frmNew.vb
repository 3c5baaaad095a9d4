' Lets the user choose a project type in a dialog. Each of four type buttons converts its own Tag
' to eProjectType and stores it in miProjectType. Callers read that choice back through
' ProjectType. Cancel only closes the form.
Imports Compass.Common

Friend NotInheritable Class frmNew
    Inherits System.Windows.Forms.Form

#Region " Events "
    ''' <summary>
    ''' Closing leaves miProjectType as it is, so ProjectType still reports any type picked earlier.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The Tag must hold a value that CType can convert to eProjectType. DirectCast throws if the
    ''' sender is not a Button. The three handlers below rely on the same rules.
    ''' </summary>
    Private Sub btnGradation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGradation.Click
        miProjectType = CType(DirectCast(sender, Button).Tag, Enumerations.eProjectType)
    End Sub

    Private Sub btnCriteria_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCriteria.Click
        miProjectType = CType(DirectCast(sender, Button).Tag, Enumerations.eProjectType)
    End Sub

    Private Sub btnProportioning_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProportioning.Click
        miProjectType = CType(DirectCast(sender, Button).Tag, Enumerations.eProjectType)
    End Sub

    Private Sub btnOptimization_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptimization.Click
        miProjectType = CType(DirectCast(sender, Button).Tag, Enumerations.eProjectType)
    End Sub

#End Region

#Region " Constructor "
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub
#End Region


#Region " Components "
    Private components As System.ComponentModel.IContainer
#End Region

#Region " Public Properties "
#Region " Project Type "
    ''' <summary>
    ''' Until a type button is clicked, this returns the enum's default value.
    ''' </summary>
    Friend ReadOnly Property ProjectType() As Enumerations.eProjectType
        Get
            Return miProjectType
        End Get
    End Property
#End Region
#End Region


#Region " Private Variables "
    ''' <summary>
    ''' Only the four type-button handlers assign this field.
    ''' </summary>
    Private miProjectType As Enumerations.eProjectType

#End Region


End Class
