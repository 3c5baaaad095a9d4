' Shows one row per batch and one column per selected optimization criterion, and charts the
' results of one criterion. LoadData rebuilds the grid from the project. The Run button calls
' LoadData again after a successful virtual batching run. Numeric cell edits are written back to
' the criterion's batch results. Choosing another column switches the charted criterion through
' SetCriterion, which also saves that criterion's key. Ready is False while LoadData runs, so the
' code's own grid and splitter changes are not treated as user edits.
Imports LORDATIX
Imports Compass.Common

Partial Friend NotInheritable Class ucBatching
	Inherits IContentControl

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

	Public Sub New(ByVal aoProject As Project)
		MyBase.New()

		InitializeComponent()

		moProject = aoProject
	End Sub

	Private moCriterion As Criterion

#Region " Event Handlers "

	Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
		If moProject.Optimization.RunVirtualBatching() Then
			LoadData()
		End If
	End Sub

	Private Sub grdResults_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdResults.CellChanged
		Dim loGrid As C1.Win.C1FlexGrid.C1FlexGrid
		Dim lsText As String
		Dim lrValue As Single

		loGrid = CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)

		' While LoadData fills cells, Ready is False, so its writes are not stored back as user
		' edits.
		If Ready Then
			lsText = loGrid(e.Row, e.Col).ToString
			If IsNumeric(lsText) Then
				LogTrace(Me.Name, loGrid.Name, e.Row.ToString & "," & e.Col.ToString & "," & lsText)

				'keep the changed value
				lrValue = grdResults(e.Row, e.Col)
				' Row 0 and column 0 are fixed headers, so cell (3,2) maps to SelectedItems(1) and
				' batch index 2.
				moProject.Optimization.Criteria.SelectedItems(e.Col - 1).BatchResults.SetValue(lrValue, e.Row - 1)

				'Load the results
				moCriterion.DrawResultsChart(chartResults)
				moProject.Optimization.ClearMixes()

			ElseIf e.Row > 0 Then
				' Non-numeric text is replaced with the stored value; the header row is left
				' untouched.
				loGrid(e.Row, e.Col) = moProject.Optimization.Criteria.SelectedItems(e.Col - 1).BatchResults.ToString(e.Row - 1)

			End If
		End If
	End Sub

	Private Sub grdResults_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdResults.KeyDown
		' VB evaluates And before Or, so this matches Ctrl+C or Ctrl+Insert; the next test matches
		' Ctrl+V or Shift+Insert.
		If e.Control And e.KeyCode = System.Windows.Forms.Keys.C Or e.Control And e.KeyCode = System.Windows.Forms.Keys.Insert Then
			CopyGridToClipboard(grdResults)
		ElseIf e.Control And e.KeyCode = System.Windows.Forms.Keys.V Or e.Shift And e.KeyCode = System.Windows.Forms.Keys.Insert Then
			PasteClipboardToGrid(CType(sender, C1.Win.C1FlexGrid.C1FlexGrid))
		End If
	End Sub

	Private Sub grdResults_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdResults.RowColChange
		If Ready Then
			'Load the results
			SetCriterion(grdResults.Col)
		End If
	End Sub

	Private Sub splitH_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splitH.SplitterMoved
		' Only heights set by the user are saved and flagged as changes; the height LoadData sets
		' while Ready is False is ignored.
		If Ready Then
			'Save the height
			moProject.BatchResultsSplitter.SetValue(grdResults.Height)
			goStatus.Changed = True
		End If
	End Sub

#End Region

#Region " Properties "

	Friend Overrides ReadOnly Property ActiveGrid() As Integer
		Get
			Return 1
		End Get
	End Property

#End Region

#Region " Methods "

	Friend Overrides Sub CopyGrid()
	End Sub

	Friend Overrides Sub LoadData()
		Dim liCol As Integer = 1
		Dim liRow As Integer
		Dim liBatch As Integer
		Dim loColumn As C1.Win.C1FlexGrid.Column

		' Matched by Ready = True below, which pops this entry.
		Ready = False

		'Set the grid dimensions
		grdResults.Height = moProject.BatchResultsSplitter.GetValue

		' Run is enabled only when trial batches exist, at least one criterion is selected and
		' virtual batches have not been created yet.
		If moProject.TrialBatchesCreated.GetValue _
		  AndAlso moProject.Optimization.Criteria.SelectedItems.Length > 0 _
		  AndAlso Not moProject.Optimization.VirtualBatchesCreated.GetValue Then
			btnRun.Enabled = True
		Else
			btnRun.Enabled = False
		End If

		chartResults.ChartGroups.Group0.ChartData.SeriesList.Clear()
		With grdResults
			.Redraw = False

			' Layout: row 0 holds captions, column 0 holds batch IDs, and column n holds
			' SelectedItems(n - 1).
			If moProject.Optimization.VirtualBatchesCreated.GetValue Then

				'Set up the rows and columns
				.Rows.Count = moProject.Batches.Length + 1
				.Rows.Fixed = 1
				.Cols.Count = 1 + moProject.Optimization.Criteria.SelectedItems.Length
				.Cols.Fixed = 1

				'Set up the column headings
				.Cols(0).Caption = "Batch ID"
				For liRow = 1 To moProject.Batches.Length
					.Item(liRow, 0) = moProject.Batches(liRow - 1).BatchID.GetValue
				Next liRow

				'Cycle through the criteria list
				For Each aoCriterion As Criterion In moProject.Optimization.Criteria.SelectedItems
					.Cols(liCol).Caption = aoCriterion.ToString
					If aoCriterion.BatchResults.HasUnits Then
						loColumn = .Cols(liCol)
						loColumn.Caption &= " " & aoCriterion.BatchResults.Unit.ToString(True)
						.Cols(liCol).Width = 150
					End If

					'Load each row
					For liBatch = 0 To aoCriterion.BatchResults.GetArraySize - 1
						.Item(1 + liBatch, liCol) = aoCriterion.BatchResults.ToString(liBatch, True)

					Next liBatch

					'Bump the column number
					liCol += 1
				Next aoCriterion

				'right justify everything
				.AutoSizeCols()
				For liCol = 0 To .Cols.Count - 1
					.Cols(liCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
					.Cols(liCol).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
				Next liCol

				'Get the criterion to print
				moCriterion = moProject.Optimization.Criteria.Item(moProject.CriterionToPlot.GetValue)

				'Load the results
				If Not moCriterion Is Nothing Then
					moCriterion.DrawResultsChart(chartResults)

				End If

			Else
				.Rows.Count = 0
				.Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
			End If

			.Redraw = True
		End With

		Ready = True

		' Ready is already True here. If moCriterion is not among the selected items, IndexOf
		' returns -1, giving 0, and Math.Max falls back to column 1; at index 2 it picks column 3.
		If moProject.Optimization.VirtualBatchesCreated.GetValue Then
			'Load the results
			SetCriterion(Math.Max(1, Array.IndexOf(moProject.Optimization.Criteria.SelectedItems, moCriterion) + 1))
		End If
	End Sub

	''' <summary>
	''' Column n maps to SelectedItems(n - 1). Saving the key lets the next LoadData chart the same
	''' criterion again.
	''' </summary>
	Private Sub SetCriterion(ByVal aiColumn As Integer)
		'Get the criterion
		moCriterion = moProject.Optimization.Criteria.SelectedItems(aiColumn - 1)

		'Save the criterion to print
		moProject.CriterionToPlot.SetValue(moCriterion.Key)
		moCriterion.DrawResultsChart(chartResults)
	End Sub

#End Region

End Class
