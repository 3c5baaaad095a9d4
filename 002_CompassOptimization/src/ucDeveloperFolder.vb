''' <summary>
''' Navigation panel for the developer output pages; each link passes one fixed section to
''' ChangeSection.
''' </summary>
Friend NotInheritable Class ucDeveloperFolder
    Inherits IContentControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub lnkTrialBatches_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTrialBatches.LinkClicked
        ChangeSection(Application.eSection.DevTrialBatches)
    End Sub

    Private Sub lnkOptimization_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkOptimization.LinkClicked
        ChangeSection(Application.eSection.DevOptimization)
    End Sub

    Private Sub lnkStrengthNoData_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkStrengthNoData.LinkClicked
        ChangeSection(Application.eSection.DevVBStrengthNoData)
    End Sub

    Private Sub lnkShrinkage_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkShrinkage.LinkClicked
        ChangeSection(Application.eSection.DevVBShrinkage)
    End Sub

    Private Sub lnkStrengthWithData_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkStrengthWithData.LinkClicked
        ChangeSection(Application.eSection.DevVBStrengthWithData)
    End Sub

End Class
