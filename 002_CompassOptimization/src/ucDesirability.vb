''' <summary>
''' Desirability page: one tab per selected criterion, each holding the criterion's desirability
''' editor (importance, curve points and chart).
''' </summary>
Friend NotInheritable Class ucDesirability
    Inherits IContentControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal aoProject As Project)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        moProject = aoProject

    End Sub

    ''' <summary>
    ''' Rebuilds the tabs from the selected criteria. Each editor is given the optimization before
    ''' its criterion, because setting the criterion loads the editor and every edit clears the
    ''' optimization's mixes.
    ''' </summary>
    Friend Overrides Sub LoadData()
        Dim loPage As TabPage
        Dim loEditor As ucCriterionDesirability

        ' No page stays selected while the pages go: Mono may paint the tab control while it
        ' removes one, and a selected index past the pages left fails that painting.
        tabCriteria.SelectedIndex = -1
        tabCriteria.SuspendLayout()
        While tabCriteria.TabPages.Count > 0
            loPage = tabCriteria.TabPages(0)
            tabCriteria.TabPages.Remove(loPage)
            loPage.Dispose()
        End While

        For Each loCriterion As Criterion In moProject.Optimization.Criteria.SelectedItems
            loPage = New TabPage(loCriterion.ToString)
            loPage.Name = loCriterion.Key
            loEditor = New ucCriterionDesirability
            loEditor.Dock = DockStyle.Fill
            loEditor.Optimization = moProject.Optimization
            loEditor.Criterion = loCriterion
            loPage.Controls.Add(loEditor)
            tabCriteria.TabPages.Add(loPage)
        Next
        tabCriteria.ResumeLayout()

        tabCriteria.Visible = (tabCriteria.TabPages.Count > 0)
        lblMessage.Visible = Not tabCriteria.Visible
    End Sub

End Class
