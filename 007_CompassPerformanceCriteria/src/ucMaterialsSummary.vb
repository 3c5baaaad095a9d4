' Builds a two-column summary of a project's analysis: distinct titles of accepted recommendations
' in one box and of accepted warnings in the other. LoadData runs the analysis, then fills each
' box in turn. For each box it clears the shared moTitles set, lets AddRecommendations or
' AddWarnings gather titles from the water, cement, aggregate, SCM and admixture entries, sorts
' them and writes them as bullets.
Imports Compass.Common

Friend NotInheritable Class ucMaterialsSummary
    Inherits IContentControl
    ''' <summary>
    ''' Scratch set of titles shared by both passes; it is cleared before each pass so the lists
    ''' don't mix.
    ''' </summary>
    Private moTitles As New System.Collections.Specialized.StringCollection

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Overrides Sub LoadData()
        Dim asData() As String
        Dim lsItem As String
        Dim loAnalysis As Analysis

        moProject.Analyze()
        loAnalysis = moProject.Analysis
        moTitles.Clear()
        txtRecommendations.Clear()
        txtRecommendations.SelectionBullet = True
        Me.AddRecommendations(loAnalysis.WaterEntries)
        Me.AddRecommendations(loAnalysis.CementEntries)
        Me.AddRecommendations(loAnalysis.AggregateEntries)
        Me.AddRecommendations(loAnalysis.SCMEntries)
        Me.AddRecommendations(loAnalysis.AdmixtureEntries)
        If moTitles.Count > 0 Then
            ' StringCollection has no sort, so the titles are copied into an array and sorted
            ' alphabetically; three titles fill indices 0 to 2.
            ReDim asData(moTitles.Count - 1)
            moTitles.CopyTo(asData, 0)
            Array.Sort(asData)

            For Each lsItem In asData
                ' Assigning SelectedText inserts at the caret with the bullet formatting turned on
                ' above, so each title becomes one bulleted line.
                txtRecommendations.SelectedText = lsItem & Globals.gsNewLine
            Next
        End If
        txtRecommendations.SelectionBullet = False

        moTitles.Clear()
        txtWarnings.Clear()
        txtWarnings.SelectionBullet = True
        Me.AddWarnings(loAnalysis.WaterEntries)
        Me.AddWarnings(loAnalysis.CementEntries)
        Me.AddWarnings(loAnalysis.AggregateEntries)
        Me.AddWarnings(loAnalysis.SCMEntries)
        Me.AddWarnings(loAnalysis.AdmixtureEntries)
        If moTitles.Count > 0 Then
            ReDim asData(moTitles.Count - 1)
            moTitles.CopyTo(asData, 0)
            Array.Sort(asData)

            For Each lsItem In asData
                txtWarnings.SelectedText = lsItem & Globals.gsNewLine
            Next
        End If
        txtWarnings.SelectionBullet = False

        loAnalysis = Nothing
    End Sub
    Private Sub ucMaterialsSummary_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Uses integer division: a width of 603 with a 3-pixel splitter gives 300.
        txtRecommendations.Width = (Me.Width - Splitter1.Width) \ 2
    End Sub

    Private Sub AddRecommendations(ByVal aoEntries As MSKBEntries)
        Dim loEntry As MSKBEntry

        For Each loEntry In aoEntries.Items
            If loEntry.Accepted And Not loEntry.Warning Then
                With KnowledgeBase.Entries.Item(loEntry.ID.ToString)
                    ' Titles are deduplicated, so entries that share a record or a title are
                    ' listed once.
                    If Not moTitles.Contains(.Title) Then
                        moTitles.Add(.Title)
                    End If
                End With
            End If
        Next
    End Sub
    Private Sub AddWarnings(ByVal aoEntries As MSKBEntries)
        Dim loEntry As MSKBEntry

        For Each loEntry In aoEntries.Items
            ' Takes only accepted entries flagged as warnings; AddRecommendations takes the
            ' accepted non-warnings, so each accepted entry feeds exactly one list.
            If loEntry.Accepted And loEntry.Warning Then
                With KnowledgeBase.Entries.Item(loEntry.ID.ToString)
                    If Not moTitles.Contains(.Title) Then
                        moTitles.Add(.Title)
                    End If
                End With
            End If
        Next
    End Sub
End Class
