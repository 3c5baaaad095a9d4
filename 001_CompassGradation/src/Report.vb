' Builds a gradation report for a project as a PDF, saves it to a temporary file and opens that
' file. Print first writes a project property table, then one page per selected aggregate with its
' property table, its sieve table placed beside it and a gradation chart below. If the project has
' been analyzed, it adds proportion, voids, packing, coarseness, percent-retained and power-chart
' pages. The binary or ternary pages depend on whether exactly two or exactly three aggregates are
' selected. A single table object and a single chart object are reset and refilled for each
' section, so each must be fully added to the document before it is rebuilt.
Option Explicit On
Option Strict On

Imports LORDATIX

Module Report

	''' <summary>
	''' Returns False only when no temporary file path can be obtained; every other path that
	''' finishes returns True after opening the saved file.
	''' </summary>
	Public Function Print(ByVal aoProject As Project) As Boolean

		Dim i As Integer

		Dim loDocument As New PDF.PDFDocument(0.75)
		' Only serves as the counter of the later 0 to 24 loops, which assign it before reading
		' it.
		i = -1

		' Shared by the per-aggregate loop and the later proportion loop; each For Each reassigns
		' it.
		Dim loAgg As Aggregate = Nothing
		' One grid reused for every table in the report; Reset is called before each table after
		' the first, so each table must be added to the document before the grid is refilled.
		Dim loTable As New PDF.PDFTable

		Dim loChart As New ChartEx
		Dim loTernaryChart As New TernaryChart

		Dim lsTemp As String = Nothing
		' Nothing converts to False for a Boolean, so the early return below reports failure.
		Dim lbOK As Boolean = Nothing

		If PDF.PDFDocument.GetTempFile("Gradation", lsTemp) = False Then Return lbOK

		With loDocument

			.AddPage(False)

			.AddParagraph("COMPASS Gradation Report (" & Common.Globals.VersionNumber & ")", PDF.eStyle._1Heading)
			.MoveDown()

			.AddParagraph("Project Properties", PDF.eStyle._2Subtitle)

			With loTable.GridEx
				.SuspendRedraw()

				.SetWidth(7)

				' Cols.Fixed and Rows.Fixed make only the first row a header; column 0 holds
				' property names as ordinary cells.
				.Cols.Count = 2
				.Cols.Fixed = 0

				.Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
				.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

				' Top alignment is used because the comments row may wrap to several lines.
				.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightTop
				.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftTop

				.Rows.Count = 5
				.Rows.Fixed = 1

				.Item(0, 0) = "Property"
				.Item(0, 1) = "Value"

				.Item(1, 0) = aoProject.UserName.Name
				.Item(1, 1) = aoProject.UserName.ToString

				.Item(2, 0) = aoProject.ProjectName.Name
				.Item(2, 1) = aoProject.ProjectName.ToString

				.Item(3, 0) = aoProject.ProjectID.Name
				.Item(3, 1) = aoProject.ProjectID.ToString

				.Item(4, 0) = aoProject.Comments.Name
				.Item(4, 1) = aoProject.Comments.ToString

				.AutoSizeCol(0)
				' Column 1 takes all width left after the auto-sized name column, so the table
				' spans the full width set above.
				.Cols(1).Width = .Width - .Cols(0).Right

				' Only the comments row is auto-sized in height, since it is the one free-text
				' value that can wrap.
				.AutoSizeRow(4)

				.ResumeRedraw()
			End With

			.MoveDown()
			.AddTable(loTable.GridEx)

			For Each loAgg In aoProject.Aggregates.SelectedItems

				.AddPage()

				' Without a source the subtitle is the aggregate name alone, avoiding a trailing "
				' - ".
				If loAgg.Source.ToString.Length = 0 Then
					.AddParagraph(loAgg.ToString, PDF.eStyle._2Subtitle)
				Else
					.AddParagraph(loAgg.ToString & " - " & loAgg.Source.ToString(), PDF.eStyle._2Subtitle)
				End If

				loTable.Reset()
				With loTable.GridEx
					.SuspendRedraw()

					.Cols.Count = 3
					.Cols.Fixed = 0

					.Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
					.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
					.Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

					.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
					.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
					.Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

					.Rows.Count = 7
					.Rows.Fixed = 1

					.Item(0, 0) = "Property"
					.Item(0, 1) = "Value"
					.Item(0, 2) = "Unit"

					' Shape, specific gravity, packing density and voids ratio leave the unit
					' column empty; only the two unit weights carry a unit.
					.Item(1, 0) = loAgg.Shape.Name
					.Item(1, 1) = loAgg.Shape.ToString

					.Item(2, 0) = loAgg.SpecificGravity.Name
					.Item(2, 1) = loAgg.SpecificGravity.ToString

					.Item(3, 0) = loAgg.LooseUnitWeight.Name
					.Item(3, 1) = loAgg.LooseUnitWeight.ToString
					.Item(3, 2) = loAgg.LooseUnitWeight.Unit.ToString

					.Item(4, 0) = loAgg.CompactedUnitWeight.Name
					.Item(4, 1) = loAgg.CompactedUnitWeight.ToString
					.Item(4, 2) = loAgg.CompactedUnitWeight.Unit.ToString

					.Item(5, 0) = loAgg.PackingDensity.Name
					.Item(5, 1) = loAgg.PackingDensity.ToString

					.Item(6, 0) = loAgg.VoidsRatio.Name
					.Item(6, 1) = loAgg.VoidsRatio.ToString

					.AutoSizeCols()
					' Shrinks the grid to the right edge of its last column so the table is no
					' wider than its content.
					.Width = .Cols(.LastCol).Right

					.ResumeRedraw()
				End With

				.MoveDown()
				.AddTable(loTable.GridEx)

				loTable.Reset()
				With loTable.GridEx
					.SuspendRedraw()

					.Cols.Count = 3
					.Cols.Fixed = 0

					.Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
					.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
					.Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

					.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
					.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
					.Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

					' Header, one row per sieve, and a total row.
					.Rows.Count = 2 + loAgg.Sieves.Count
					.Rows.Fixed = 1

					.Item(0, 0) = "Sieve"
					.Item(0, 1) = "% Retained"
					.Item(0, 2) = "% Passing"

					Dim liRow As Integer = 1

					Dim loSieve As Sieve
					For Each loSieve In loAgg.Sieves
						' Each sieve label is its size converted to inches with three decimals,
						' followed by its name in parentheses.
						.Item(liRow, 0) = loSieve.Size.GetValue(Units.eUnit.in).ToString("0.000") & " (" & loSieve.Name.GetValue & ")"
						.Item(liRow, 1) = loSieve.Retained.ToString
						.Item(liRow, 2) = loSieve.Passing.ToString
						liRow += 1
					Next

					' The total row is the final row reserved by the row count above; its passing
					' cell is left blank.
					.Item(.LastRow, 0) = "Total"
					.Item(.LastRow, 1) = loAgg.RetainedTotal.ToString
					.Item((.LastRow), 2) = ""

					.AutoSizeCols()
					.Width = .Cols(.LastCol).Right

					.ResumeRedraw()
				End With

				' Shifts right past the property table plus a further 36 so the sieve table sits
				' beside it rather than below.
				.Move(.CurrentArea.Width + 36.0!, 0)

				.AddTable(loTable.GridEx)

				loChart.Reset()
				loChart.SetSize(7, 4)
				loAgg.DrawChart(loChart)

				' Moves back toward the left edge, at an offset of 54, and down past the current
				' area plus 12, so the chart goes under both tables.
				.Move(-.CurrentArea.Left + 54.0!, .CurrentArea.Height + 12.0!)

				.AddChart(loChart, True)
			Next


			' Analysis pages are written only when the project reports that it has been analyzed.
			If aoProject.Analyzed.GetValue Then

				.AddPage()

				.AddParagraph("Analysis - " & aoProject.Analysis.Model.ToString, PDF.eStyle._2Subtitle)
				.MoveDown()

				.AddParagraph("Proportions as Percentage of Mass", PDF.eStyle._3Subheading)

				loTable.Reset()
				With loTable.GridEx
					.SuspendRedraw()

					.Cols.Count = 3
					.Cols.Fixed = 0

					.Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
					.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
					.Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

					.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
					.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
					.Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

					' One row per selected aggregate plus a header and a total row; liRow is the
					' zero-based position in the selection and is also the index passed to the
					' mass values.
					.Rows.Count = 2 + aoProject.Aggregates.SelectedItems.Length
					.Rows.Fixed = 1

					.Item(0, 0) = "Aggregate"
					.Item(0, 1) = "Recommended"
					.Item(0, 2) = "Custom"

					Dim liRow As Integer = 0

					For Each loAgg In aoProject.Aggregates.SelectedItems
						.Item(1 + liRow, 0) = loAgg.ToString
						' A column whose proportions are switched off shows 0 for every aggregate,
						' so its total is 0 as well.
						If aoProject.Analysis.Recommended.GetValue = True Then
							.Item(1 + liRow, 1) = aoProject.Analysis.ModelMass.ToString(liRow)
						Else
							.Item(1 + liRow, 1) = "0"
						End If
						If aoProject.Analysis.UserDefinedProportions.GetValue = True Then
							.Item(1 + liRow, 2) = aoProject.Analysis.UserDefinedMass.ToString(liRow)
						Else
							.Item(1 + liRow, 2) = "0"
						End If
						liRow += 1
					Next

					.Item(.LastRow, 0) = "Total"
					' Sums the cells in rows 1 through LastRow - 1 of the column and rounds to a
					' whole number; for example, 62.4 and 37.6 give 100.
					.Item(.LastRow, 1) = .Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, 1, 1, .LastRow - 1, 1).ToString("0")
					.Item(.LastRow, 2) = .Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, 1, 2, .LastRow - 1, 2).ToString("0")

					.AutoSizeCols()
					.Width = .Cols(.LastCol).Right

					.ResumeRedraw()
				End With

				.MoveDown()
				.AddTable(loTable.GridEx)

				' Binary voids and packing pages are made only for exactly two aggregates and
				' ternary charts only for exactly three; any other count goes straight to the
				' coarseness page.
				If aoProject.Aggregates.SelectedItems.Length = 2 Then
					.AddPage(False)

					.AddParagraph("Voids Ratio", PDF.eStyle._3Subheading)
					.Move(0.0!, .CurrentArea.Height + 12.0!)
					.AddParagraph("Ideal Voids Ratio is " & aoProject.Analysis.IdealVoidsRatio.ToString, PDF.eStyle._5Note)

					loTable.Reset()
					With loTable.GridEx
						.SuspendRedraw()

						.Cols.Count = 3
						.Cols.Fixed = 0

						.Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
						.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
						.Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

						.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
						.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
						.Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

						.Rows.Count = 26
						.Rows.Fixed = 1

						.Item(0, 0) = aoProject.Aggregates.SelectedItems(0).ToString
						.Item(0, 1) = aoProject.Aggregates.SelectedItems(1).ToString
						.Item(0, 2) = "Voids Ratio"

						' Twenty-five steps of 4 percent: i = 0 gives 0 and 100, i = 24 gives 96
						' and 4, matching the 26 rows (header plus 25).
						For i = 0 To 24
							.Item(1 + i, 0) = (i * 4).ToString
							.Item(1 + i, 1) = (100 - (i * 4)).ToString
							' The voids value is looked up with the first aggregate's percentage
							' for that row.
							.Item(1 + i, 2) = aoProject.Analysis.BinaryVoids.GetValue(i * 4).ToString("0.000")
						Next

						.AutoSizeCols()
						.Width = .Cols(.LastCol).Right

						.ResumeRedraw()
					End With

					.MoveDown()
					.AddTable(loTable.GridEx)

					loChart.Reset()
					loChart.SetSize(7, 4)
					aoProject.Analysis.DrawBinaryVoids(loChart, aoProject.Aggregates.SelectedItems)

					.Move(0.0!, .CurrentArea.Height + 12.0!)
					.AddChart(loChart, True)

					.AddPage(False)

					.AddParagraph("Packing", PDF.eStyle._3Subheading)
					.Move(0, .CurrentArea.Height + 12.0!)
					.AddParagraph("Ideal Packing Density is " & aoProject.Analysis.IdealPackingDensity.ToString, PDF.eStyle._5Note)

					loTable.Reset()
					With loTable.GridEx
						.SuspendRedraw()

						.Cols.Count = 3
						.Cols.Fixed = 0

						.Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
						.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
						.Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

						.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
						.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
						.Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

						.Rows.Count = 26
						.Rows.Fixed = 1

						.Item(0, 0) = aoProject.Aggregates.SelectedItems(0).ToString
						.Item(0, 1) = aoProject.Aggregates.SelectedItems(1).ToString
						.Item(0, 2) = "Packing Density"

						For i = 0 To 24
							.Item(1 + i, 0) = (i * 4).ToString
							.Item(1 + i, 1) = (100 - (i * 4)).ToString
							' Same 25-step split as the voids table, with packing density looked
							' up by the first aggregate's percentage.
							.Item(1 + i, 2) = aoProject.Analysis.BinaryPacking.GetValue(i * 4).ToString("0.000")
						Next

						.AutoSizeCols()
						.Width = .Cols(.LastCol).Right

						.ResumeRedraw()
					End With

					.MoveDown()
					.AddTable(loTable.GridEx)

					loChart.Reset()
					loChart.SetSize(7, 4)
					aoProject.Analysis.DrawBinaryPacking(loChart, aoProject.Aggregates.SelectedItems)

					.Move(0.0!, .CurrentArea.Height + 12.0!)
					.AddChart(loChart, True)
				ElseIf aoProject.Aggregates.SelectedItems.Length = 3 Then
					.Move(0.0!, .CurrentArea.Height + 12.0!)
					.AddParagraph("Packing", PDF.eStyle._3Subheading)

					.Move(0.0!, .CurrentArea.Height + 12.0!)

					' The ternary chart is added to the document as a metafile image at the size
					' given here, so SetSize and the AddImage dimensions are kept equal.
					loTernaryChart.SetSize(7, 5)
					aoProject.Analysis.DrawTernaryPacking(loTernaryChart, aoProject.Aggregates.SelectedItems)

					Dim mf As Imaging.Metafile
					mf = loTernaryChart.GetMetafile()

					.AddImage(mf, False, 7.0!, 5.0!)
					' The metafile is disposed once AddImage has been called, and the variable is
					' then reused for the voids chart.
					mf.Dispose()
					mf = Nothing

					.AddPage(True)
					.AddParagraph("Voids Ratio", PDF.eStyle._3Subheading)
					.Move(0.0!, .CurrentArea.Height + 12.0!)

					loTernaryChart.SetSize(9, 6)
					' The ternary chart object is not reset, so clearing its points keeps the
					' packing points off the voids chart.
					loTernaryChart.Points.Clear()
					aoProject.Analysis.DrawTernaryVoids(loTernaryChart, aoProject.Aggregates.SelectedItems)

					mf = loTernaryChart.GetMetafile()

					.AddImage(mf, False, 9.0!, 6.0!)
					mf.Dispose()
					mf = Nothing
				End If

				' The coarseness and workability values are printed as notes above the chart drawn
				' from the same analysis.
				.AddPage(True)
				.AddParagraph("Coarseness Factor Chart (Based on ACI 302.1-R-04)", PDF.eStyle._3Subheading)
				.MoveDown()

				.AddParagraph("Coarseness: " & aoProject.Analysis.Coarseness.ToString & " %", PDF.eStyle._5Note)
				.MoveDown()

				.AddParagraph("Workability: " & aoProject.Analysis.Workability.ToString & " %", PDF.eStyle._5Note)

				loChart.Reset()
				loChart.SetSize(7, 4)
				aoProject.Analysis.DrawWorkabilityChart(loChart)

				.MoveDown()
				.AddChart(loChart, True)

				' Percent Retained

				.AddPage(True)

				.AddParagraph("Percent Retained", PDF.eStyle._3Subheading)

				loTable.Reset()
				With loTable.GridEx
					.SuspendRedraw()

					.Cols.Count = 2
					.Cols.Fixed = 0

					.Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
					.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

					.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
					.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

					' Starts with only the header row and adds a row per qualifying sieve;
					' Rows.Fixed is set once filling is done.
					.Rows.Count = 1

					.Item((0), 0) = "Sieve"
					.Item((0), 1) = "% Retained"

					For Each loSieve As Sieve In aoProject.Analysis.Sieves
						' Only sieves whose size, as returned by GetValue without a unit argument,
						' lies between 75 and 37500 inclusive are listed.
						If loSieve.Size.GetValue >= 75.0! And loSieve.Size.GetValue <= 37500.0! Then
							.Rows.Count += 1
							' Sieves without a name show the size in inches only, with no empty
							' parentheses.
							If loSieve.Name.GetValue.Length > 0 Then
								.Item(.LastRow, 0) = loSieve.Size.GetValue(Units.eUnit.in).ToString("0.000") & " (" & loSieve.Name.GetValue & ")"
							Else
								.Item(.LastRow, 0) = loSieve.Size.GetValue(Units.eUnit.in).ToString("0.000")
							End If
							.Item(.LastRow, 1) = loSieve.Retained.ToString
						End If
					Next

					.Rows.Fixed = 1

					.AutoSizeCols()
					.Width = .Cols(.LastCol).Right

					.ResumeRedraw()
				End With

				.MoveDown()
				.AddTable(loTable.GridEx)

				loChart.Reset()
				loChart.SetSize(7, 4)
				aoProject.Analysis.DrawPercentRetained(loChart)

				' Places the percent-retained chart to the right of its table, 36 beyond the
				' table's width.
				.Move(.CurrentArea.Width + 36.0!, 0.0!)

				.AddChart(loChart, True)

				'0.45 Power Chart

				.AddPage(True)
				.AddParagraph("0.45 Power Chart", PDF.eStyle._3Subheading)

				loTable.Reset()
				With loTable.GridEx
					.SuspendRedraw()

					.Cols.Count = 2
					.Cols.Fixed = 0

					.Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
					.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

					.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
					.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

					.Rows.Count = 1

					.Item((0), 0) = "Sieve"
					.Item((0), 1) = "% Passing"

					' Walks the sieves from last to first and inserts each listed one at row 1, so
					' the table keeps the collection's order. Sieves with zero passing are
					' skipped, and the walk stops after the first one found at about 100 percent.
					' For passing values 100, 100, 90, 50, 10, 0 at indexes 0 to 5, the rows
					' become 100, 90, 50, 10, and index 0 is never reached.
					For i = aoProject.Analysis.Sieves.Count - 1 To 0 Step -1
						Dim loSieve As Sieve = aoProject.Analysis.Sieves.Item(i)
						If loSieve.Passing.GetValue > 0.0! Then

							.Rows.Insert(1)
							If loSieve.Name.GetValue.Length > 0 Then
								.Item(1, 0) = loSieve.Size.GetValue(Units.eUnit.in).ToString("0.000") & " (" & loSieve.Name.GetValue & ")"
							Else
								.Item(1, 0) = loSieve.Size.GetValue(Units.eUnit.in).ToString("0.000")
							End If
							.Item(1, 1) = loSieve.Passing.ToString

							' Treats any value within 0.01 of 100 as fully passing, so rounding
							' noise still ends the walk.
							If Math.Abs(loSieve.Passing.GetValue - 100) < 0.01 Then Exit For
						End If
					Next

					.Rows.Fixed = 1

					.AutoSizeCols()
					.Width = .Cols(.LastCol).Right

					.ResumeRedraw()
				End With

				.MoveDown()
				.AddTable(loTable.GridEx)

				loChart.Reset()
				loChart.SetSize(7, 4)
				aoProject.Analysis.DrawPower(loChart)

				.Move(.CurrentArea.Width + 36.0!, 0.0!)

				.AddChart(loChart, True)

			End If

			' Everything is written to the temporary path obtained at the start.
			.Save(lsTemp)

		End With

		' The saved path is handed to the operating system to open; Print returns True without
		' waiting for it.
		Process.Start(lsTemp)

		Return True

	End Function

End Module
