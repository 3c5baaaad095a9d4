''' <summary>
''' Modal About box: the program's title and the version of the Common library.
''' </summary>
Friend NotInheritable Class frmAbout
    Inherits System.Windows.Forms.Form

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

#Region " Events "
    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & gsTitle
        lblTitle.Text = gsTitle
        lblVersion.Text = "Version " & Common.Globals.VersionNumber
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
#End Region

End Class
