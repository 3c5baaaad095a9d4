''' <summary>
''' A designer-built user control whose two link labels each call ChangeSection with a fixed
''' Application.eSection value.
''' </summary>
Friend NotInheritable Class ucTrialBatchesFolder
    Inherits IContentControl
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Section Change "
    ''' <summary>
    ''' The materials link goes to the Factors section.
    ''' </summary>
    Private Sub lnkMaterials_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMaterials.LinkClicked
        ChangeSection(Application.eSection.Factors)
    End Sub
    ''' <summary>
    ''' The analysis link goes to the TrialBatches section.
    ''' </summary>
    Private Sub lnkAnalysis_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAnalysis.LinkClicked
        ChangeSection(Application.eSection.TrialBatches)
    End Sub

#End Region

End Class
