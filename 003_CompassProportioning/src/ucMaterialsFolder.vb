''' <summary>
''' Materials overview page. It holds no data and only switches the shown section.
''' </summary>
Friend NotInheritable Class ucMaterialsFolder
    Inherits IContentControl

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Both links use the shared section switch rather than opening a page themselves.
    ''' </summary>
    Private Sub lnkAggregates_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAggregates.LinkClicked
        ChangeSection(Application.eSection.Aggregates)

    End Sub

    Private Sub lnkCementitous_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCementitous.LinkClicked
        ChangeSection(Application.eSection.Cementitious)

    End Sub

End Class
