''' <summary>
''' Serves as a navigation page whose four link labels each open one optimization-related section by
''' passing an Application.eSection value to ChangeSection.
''' </summary>
Friend NotInheritable Class ucOptimizationFolder
    Inherits IContentControl

    ''' <summary>
    ''' InitializeComponent assigns the link-label fields, which wires up the Handles clauses below;
    ''' without it no link raises its handler.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub lnkCriteria_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCriteria.LinkClicked
        ChangeSection(Application.eSection.Criteria)
    End Sub

    Private Sub lnkBatching_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkBatching.LinkClicked
        ChangeSection(Application.eSection.VirtualBatching)
    End Sub

    Private Sub lnkDesirability_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDesirability.LinkClicked
        ChangeSection(Application.eSection.Desirability)
    End Sub

    ''' <summary>
    ''' The Analysis link maps to eSection.Optimization, not to a section named Analysis.
    ''' </summary>
    Private Sub lnkAnalysis_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAnalysis.LinkClicked
        ChangeSection(Application.eSection.Optimization)
    End Sub
End Class
