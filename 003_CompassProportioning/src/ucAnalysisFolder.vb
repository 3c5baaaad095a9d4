''' <summary>
''' Sends a click on each of three link labels to ChangeSection with its own Application.eSection
''' value (initial analysis, water adjustments or refined analysis), and keeps no state of its own.
''' </summary>
Friend NotInheritable Class ucAnalysisFolder

    ''' <summary>
    ''' InitializeComponent must run first, because it creates the link labels that the Handles
    ''' clauses below depend on.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub lnkInitial_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkInitial.LinkClicked
        ChangeSection(Application.eSection.InitialAnalysis)
    End Sub

    Private Sub lnkWater_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWater.LinkClicked
        ChangeSection(Application.eSection.WaterAdjustments)
    End Sub

    Private Sub lnkRefined_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRefined.LinkClicked
        ChangeSection(Application.eSection.RefinedAnalysis)

    End Sub
End Class
