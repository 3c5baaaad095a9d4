' Lets the user choose a packing model and aggregate proportions for the project's selected
' aggregates, then shows the packing, workability, retained and power results. Edits from the
' model combo, the user-defined check box, the binary gauge, the ternary chart and the proportions
' grid are written into moProject.Analysis. The project is then usually marked unanalyzed and its
' results cleared, and Analyze validates the proportions, runs moProject.Analyze and fills the
' result views through LoadResults. A shared Ready flag makes the event handlers ignore changes
' while code is filling controls, so each handler lowers it before touching other controls. The
' layout depends on the number of selected aggregates: two shows a gauge, three shows a ternary
' chart, and more than three offers only model 3 and only in user-defined mode.
#Region " Imports "

Imports Compass.Common
Imports LORDATIX.Units
Imports LORDATIX.Utility

#End Region 'Imports

''' <summary>
''' Content page bound to one Project held in moProject, which every handler and loader reads;
''' LoadData is the entry that fills it.
''' </summary>
Friend NotInheritable Class ucAnalysis
    Inherits IContentControl 'UserControl

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' This constructor does not assign moProject.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal aoProject As Project)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        moProject = aoProject

    End Sub

#End Region

#Region " Control Code "

    ''' <summary>
    ''' Only logs the click and flags the project as unsaved; nothing here runs the analysis.
    ''' </summary>
    Private Sub btnAnalyze_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnalyze.Click
        Globals.LogTrace(Me.Name, "btnAnalyze_Click", "")
        Globals.goStatus.NotSaved = True
    End Sub

    ''' <summary>
    ''' Acts only when the chosen model differs from the stored one, so reselecting the same item
    ''' does nothing. The order matters: store the model, invalidate the analysis, recompute
    ''' recommendations, reload the grid, then SetView, whose tab set depends on the model.
    ''' </summary>
    Private Sub cboModel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboModel.SelectedIndexChanged
        If Ready Then
            Dim liModel As Integer
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            liModel = loCombo.CurrentItem.Value
            If liModel <> moProject.Analysis.Model.GetValue() Then
                Globals.LogTrace(Me.Name, loCombo.Name, loCombo.CurrentItem.Text)
                moProject.Analysis.Model.SetValue(liModel)
                moProject.Analyzed.SetValue(False)
                moProject.Analysis.RecommendProportions(moProject.Aggregates.SelectedItems)
                Globals.goStatus.NotSaved = True
                ClearResults()
                LoadProportions()
                SetView()
                cboModel.Focus()
                SetModelTooltip()
                Analyze()
            End If
        End If
    End Sub

    ''' <summary>
    ''' UserPoint holds fractions that are scaled to percent and stored at aggregate indices 0 to 2.
    ''' For example, a point of (0.5, 0.3, 0.2) stores 50, 30 and 20. Ready stays False while the
    ''' grid is rewritten so the grid's CellChanged handler ignores those writes.
    ''' </summary>
    Private Sub chartTernaryCustom_ValueChanged() Handles chartTernaryCustom.ValueChanged
        If Ready Then
            Ready = False
            Globals.LogTrace(Me.Name, "chartTernaryCustom", _
                (100 * chartTernaryCustom.UserPoint.A).ToString() & "," & _
                (100 * chartTernaryCustom.UserPoint.B).ToString() & "," & _
                (100 * chartTernaryCustom.UserPoint.C).ToString() & ",")
            moProject.Analysis.UserDefinedMass.SetValue(100 * chartTernaryCustom.UserPoint.A, 0)
            moProject.Analysis.UserDefinedMass.SetValue(100 * chartTernaryCustom.UserPoint.B, 1)
            moProject.Analysis.UserDefinedMass.SetValue(100 * chartTernaryCustom.UserPoint.C, 2)
            ' Results are invalidated only when user-defined proportions are in use; otherwise the
            ' custom masses are stored without clearing anything.
            If moProject.Analysis.UserDefinedProportions.GetValue() Then
                moProject.Analyzed.SetValue(False)
                ClearResults()
            End If
            Globals.goStatus.NotSaved = True
            ' The row arguments are only starting guesses, because UpdateCustomProportions looks
            ' the row up by aggregate index after sorting.
            UpdateCustomProportions(1, 0)
            UpdateCustomProportions(2, 1)
            UpdateCustomProportions(3, 2)
            ' Ready is restored before Analyze, whose grid reload lowers and raises it again
            ' itself.
            Ready = True
            Analyze()
        End If
    End Sub

    ''' <summary>
    ''' LoadModels is rerun because, with more than three aggregates, the model list depends on this
    ''' flag. EnableControls then switches the grid column and the gauge or chart between editable
    ''' and read-only.
    ''' </summary>
    Private Sub chkUserDefined_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUserDefined.CheckedChanged
        If Ready Then
            Dim loCheck As System.Windows.Forms.CheckBox = CType(sender, System.Windows.Forms.CheckBox)
            Globals.LogTrace(Me.Name, loCheck.Name, loCheck.Checked.ToString())
            moProject.Analysis.UserDefinedProportions.SetValue(loCheck.Checked)
            moProject.Analyzed.SetValue(False)
            Globals.goStatus.NotSaved = True
            ClearResults()
            LoadModels()
            Analyze()
            EnableControls()
        End If
    End Sub

    ''' <summary>
    ''' The gauge value is the percentage of the second aggregate, and the first takes the
    ''' remainder. For example, a value of 35 stores 65 at index 0 and 35 at index 1.
    ''' </summary>
    Private Sub gcBinary_ValueChanged(ByVal sender As Object, ByVal e As Dundas.Gauges.WinControl.ValueChangedEventArgs) Handles gcBinary.ValueChanged
        If Ready Then
            Ready = False
            Globals.LogTrace(Me.Name, "gcBinary", e.Value.ToString())
            moProject.Analysis.UserDefinedMass.SetValue(CSng(100 - e.Value), 0)
            moProject.Analysis.UserDefinedMass.SetValue(CSng(e.Value), 1)
            If moProject.Analysis.UserDefinedProportions.GetValue() Then
                moProject.Analyzed.SetValue(False)
                ClearResults()
            End If
            Globals.goStatus.NotSaved = True
            UpdateCustomProportions(1, 0)
            UpdateCustomProportions(2, 1)
            Ready = True
            Analyze()
        End If
    End Sub

    Private Sub grdProportions_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdProportions.BeforeEdit
        ' Blocks edits on the last row, which holds the totals, and on column 1, which holds the
        ' model proportions.
        e.Cancel = (e.Row = grdProportions.Rows.Count - 1) Or (e.Col = 1)
    End Sub

    ''' <summary>
    ''' Handles typed custom masses. The aggregate index comes from the row's UserData, not the row
    ''' number, because LoadProportions sorts rows by name.
    ''' </summary>
    Private Sub grdProportions_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdProportions.CellChanged
        Dim liAggIndex As Integer
        Dim loGrid As LORDATIX.GridEx = CType(sender, LORDATIX.GridEx)
        If Ready Then
            Ready = False
            Dim lsValue As String = CStr(loGrid.Item(loGrid.Row, loGrid.Col))
            liAggIndex = CInt(loGrid.Rows(loGrid.Row).UserData)
            ' Non-numeric text is not stored, but UpdateCustomProportions still rewrites the cell
            ' from the stored mass, which puts back the previous value.
            If IsNumeric(lsValue) Then
                Globals.LogTrace(Me.Name, loGrid.Name, lsValue)
                moProject.Analysis.UserDefinedMass.SetValue(CSng(lsValue), liAggIndex)
                If moProject.Analysis.UserDefinedProportions.GetValue() Then
                    moProject.Analyzed.SetValue(False)
                    ClearResults()
                End If
                Globals.goStatus.NotSaved = True
            End If
            UpdateCustomProportions(e.Row, liAggIndex)
            ' Keeps the gauge (index 1 mass) or the ternary chart in step with the grid, depending
            ' on how many aggregates are selected.
            If moProject.Aggregates.SelectedItems.Length = 2 Then
                gcBinary.LinearGauges(0).Pointers(0).Value = moProject.Analysis.UserDefinedMass.GetValue(1)
            ElseIf moProject.Aggregates.SelectedItems.Length = 3 Then
                moProject.Analysis.DrawTernaryCustom(chartTernaryCustom, moProject.Aggregates.SelectedItems)
            End If
            Ready = True
            ' The analysis is rerun only in user-defined mode, because only then does a custom
            ' mass feed the result.
            If moProject.Analysis.UserDefinedProportions.GetValue() Then
                Analyze()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when the proportions fail validation. A failed analysis clears the result views
    ''' and warns the user.
    ''' </summary>
    Private Sub Analyze()
        If CheckProportions() Then
            If moProject.Analyze() Then
                LoadResults()
            Else
                ClearResults()
                MessageBox.Show("Analysis failed.", "COMPASS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False for zero or one aggregate. In recommended mode it first refreshes the
    ''' recommendations for two or three aggregates. With more than three in recommended mode it
    ''' returns True without recommending anything.
    ''' </summary>
    Private Function CheckProportions() As Boolean
        Dim lbSuccess As Boolean = True
        Dim liCount As Integer = moProject.Aggregates.SelectedItems.Length

        If liCount = 0 OrElse liCount = 1 Then
            Return False
        End If

        If Not moProject.Analysis.UserDefinedProportions.GetValue() Then
            If liCount = 2 OrElse liCount = 3 Then
                lbSuccess = moProject.Analysis.RecommendProportions(moProject.Aggregates.SelectedItems)
                If lbSuccess Then
                    LoadProportions()
                End If
            End If
        End If

        ' When user-defined masses fall outside the accepted total, control reaches End Function
        ' and the Boolean default, False, is returned.
        If lbSuccess Then
            If moProject.Analysis.UserDefinedProportions.GetValue() Then
                ' The sum covers the stored custom mass of each selected aggregate.
                Dim ldTotal As Double = 0
                For liIndex As Integer = 0 To liCount - 1
                    ldTotal += moProject.Analysis.UserDefinedMass.GetValue(liIndex)
                Next
                ' Both bounds are exclusive. For example, a ternary point of one third each
                ' stores 33.33 per aggregate, which sums to 99.99 and is accepted.
                If ldTotal > 99 AndAlso ldTotal < 101 Then
                    Return True
                End If
            Else
                Return True
            End If
        Else
            ' A failed recommendation also ends with the default False.
            MessageBox.Show("Error occured while creating proportion recommendations.", "COMPASS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Function

    ''' <summary>
    ''' Empties every result chart, text box and table so stale numbers never sit beside a changed
    ''' input.
    ''' </summary>
    Private Sub ClearResults()
        chartBinaryPacking.ChartGroups.Group0.ChartData.SeriesList.Clear()
        chartBinaryVoids.ChartGroups.Group0.ChartData.SeriesList.Clear()
        chartRetained.ChartGroups.Group0.ChartData.SeriesList.Clear()
        chartCW.ChartGroups.Group0.ChartData.SeriesList.Clear()
        chartPower.ChartGroups.Group0.ChartData.SeriesList.Clear()
        chartTernaryPacking.Points.Clear()
        chartTernaryPacking.Invalidate()
        chartTernaryVoids.Points.Clear()
        chartTernaryVoids.Invalidate()
        txtBinaryVoids.Text = ""
        txtBinaryPacking.Text = ""
        txtTernaryVoids.Text = ""
        txtTernaryPacking.Text = ""
        ' One row leaves only the header, which LoadRetained and LoadPower later refill beneath.
        grdRetained.Rows.Count = 1
        txtCoarseness.Text = ""
        txtWorkability.Text = ""
        grdPower.Rows.Count = 1
    End Sub

    ''' <summary>
    ''' Shows the gauge for two aggregates and the ternary chart for three. Column 2 and the active
    ''' control are editable only in user-defined mode, and read-only mode is shown in Silver. For
    ''' any other count the column's editable state is left as it was.
    ''' </summary>
    Private Sub EnableControls()
        Select Case moProject.Aggregates.SelectedItems.Length
            Case 2
                gcBinary.Visible = True
                chartTernaryCustom.Visible = False
                chartTernaryCustom.Enabled = False
                If moProject.Analysis.UserDefinedProportions.GetValue() Then
                    grdProportions.Cols(2).AllowEditing = True
                    gcBinary.LinearGauges(0).Pointers(0).Cursor = Cursors.Hand
                    gcBinary.LinearGauges(0).Pointers(0).Interactive = True
                    gcBinary.LinearGauges(0).BackFrame.BackColor = Color.FromKnownColor(KnownColor.Window)
                Else
                    grdProportions.Cols(2).AllowEditing = False
                    gcBinary.LinearGauges(0).Pointers(0).Cursor = Cursors.Default
                    gcBinary.LinearGauges(0).Pointers(0).Interactive = False
                    gcBinary.LinearGauges(0).BackFrame.BackColor = Color.FromKnownColor(KnownColor.Silver)
                End If
            Case 3
                gcBinary.Visible = False
                chartTernaryCustom.Visible = True
                If moProject.Analysis.UserDefinedProportions.GetValue() Then
                    grdProportions.Cols(2).AllowEditing = True
                    chartTernaryCustom.Enabled = True
                    chartTernaryCustom.BackColor = Color.FromKnownColor(KnownColor.Window)
                Else
                    grdProportions.Cols(2).AllowEditing = False
                    chartTernaryCustom.Enabled = False
                    chartTernaryCustom.BackColor = Color.FromKnownColor(KnownColor.Silver)
                End If
            Case Else
                gcBinary.Visible = False
                chartTernaryCustom.Visible = False
        End Select

        ' Covers rows 1 to LastRow - 1 of column 2, so the header and the total row keep their own
        ' style.
        Dim loRange As C1.Win.C1FlexGrid.CellRange = grdProportions.GetCellRange(1, 2, grdProportions.LastRow - 1, 2)
        If grdProportions.Cols(2).AllowEditing Then
            loRange.StyleDisplay.BackColor = Color.FromKnownColor(KnownColor.Window)
        Else
            loRange.StyleDisplay.BackColor = Color.FromKnownColor(KnownColor.Control)
        End If
    End Sub

    ''' <summary>
    ''' Builds the page from the project. Models and check box come first, recommendations if none
    ''' exist yet, then tabs and proportions. Stored results are shown if the project is already
    ''' analyzed, otherwise the analysis is run.
    ''' </summary>
    Friend Overrides Sub LoadData()
        Dim liCount As Integer = moProject.Aggregates.SelectedItems.Length
        Ready = False
        ClearResults()
        LoadModels()
        chkUserDefined.Checked = moProject.Analysis.UserDefinedProportions.GetValue()
        ' With more than three aggregates in user-defined mode the box is locked, since LoadModels
        ' offers a model for that count only in user-defined mode.
        chkUserDefined.Enabled = Not (moProject.Analysis.UserDefinedProportions.GetValue() And liCount > 3)
        If Not moProject.Analysis.Recommended.GetValue() AndAlso (liCount = 2 Or liCount = 3) Then
            moProject.Analysis.RecommendProportions(moProject.Aggregates.SelectedItems)
        End If
        SetView()
        LoadProportions()
        Ready = True
        If moProject.Analyzed.GetValue() Then
            LoadResults()
        Else
            Analyze()
        End If
    End Sub

    ''' <summary>
    ''' Two or three aggregates get models 1 to 3. More than three in user-defined mode get only
    ''' model 3, which is also forced into the project. Any other case leaves the list empty. Ready
    ''' is lowered so SetCurrentItem does not fire the model handler, and it is raised on exit
    ''' regardless of its earlier value.
    ''' </summary>
    Private Sub LoadModels()
        Ready = False
        cboModel.Items.Clear()
        Dim loDefinition As Definition = Definitions.Item(Enumerations.eDefinitions.AggregateModel)
        If moProject.Aggregates.SelectedItems.Length = 2 OrElse moProject.Aggregates.SelectedItems.Length = 3 Then
            cboModel.AddItem(loDefinition.GetItem(1).Name, 1)
            cboModel.AddItem(loDefinition.GetItem(2).Name, 2)
            cboModel.AddItem(loDefinition.GetItem(3).Name, 3)
        ElseIf moProject.Aggregates.SelectedItems.Length > 3 AndAlso moProject.Analysis.UserDefinedProportions.GetValue() Then
            cboModel.AddItem(loDefinition.GetItem(3).Name, 3)
            moProject.Analysis.Model.SetValue(3)
        End If
        cboModel.SetCurrentItem(moProject.Analysis.Model.GetValue())
        SetModelTooltip()
        Ready = True
    End Sub

    ''' <summary>
    ''' Only two or three aggregates have packing and voids charts; other counts draw nothing here.
    ''' </summary>
    Private Sub LoadPacking()
        If moProject.Aggregates.SelectedItems.Length = 2 Then
            moProject.Analysis.DrawBinaryPacking(chartBinaryPacking, moProject.Aggregates.SelectedItems)
            moProject.Analysis.DrawBinaryVoids(chartBinaryVoids, moProject.Aggregates.SelectedItems)
        ElseIf moProject.Aggregates.SelectedItems.Length = 3 Then
            moProject.Analysis.DrawTernaryPacking(chartTernaryPacking, moProject.Aggregates.SelectedItems)
            moProject.Analysis.DrawTernaryVoids(chartTernaryVoids, moProject.Aggregates.SelectedItems)
        End If
    End Sub

    ''' <summary>
    ''' Walks the sieves from the last index to the first and inserts each one at row 1, so the
    ''' table ends up in index order. Sieves with no passing value are skipped, and the walk stops
    ''' at the first one whose passing is within 0.01 of 100. For example, passing values [100, 100,
    ''' 80, 40, 0] list indices 1, 2 and 3, and index 0 is never reached.
    ''' </summary>
    Private Sub LoadPower()
        moProject.Analysis.DrawPower(chartPower)
        Dim loSieve As Sieve
        Dim liIndex As Integer
        With grdPower
            .SuspendRedraw()
            .Rows.Count = 1
            .Item(0, 0) = "Sieve"
            .Item(0, 1) = "% Passing"
            If moProject.Analyzed.GetValue() Then
                For liIndex = moProject.Analysis.Sieves.Count - 1 To 0 Step -1
                    loSieve = moProject.Analysis.Sieves(liIndex)
                    If loSieve.Passing.GetValue() > 0 Then
                        .Rows.Insert(1)
                        If loSieve.Name.GetValue().Length > 0 Then
                            .Item(1, 0) = loSieve.Size.GetValue(eUnit.Millimeter).ToString("0.000") & " (" & loSieve.Name.GetValue() & ")"
                        Else
                            .Item(1, 0) = loSieve.Size.GetValue(eUnit.Millimeter).ToString("0.000")
                        End If
                        .Item(1, 1) = loSieve.Passing.ToString()
                        If Math.Abs(loSieve.Passing.GetValue() - 100) < 0.01 Then
                            Exit For
                        End If
                    End If
                Next
            End If
            .SetCopyRange()
            .AutoSizeCols()
            .ResumeRedraw()
        End With
    End Sub

    ''' <summary>
    ''' The grid has a header row, one row per selected aggregate and a total row. UserData keeps
    ''' each row's aggregate index so lookups still work after the name sort. The model column shows
    ''' 0 for every aggregate until recommendations exist.
    ''' </summary>
    Private Sub LoadProportions()
        Dim liRow As Integer = 1
        Dim laAggregates As Aggregate() = moProject.Aggregates.SelectedItems
        Ready = False
        Dim loAggregate As Aggregate
        With grdProportions
            .SuspendRedraw()
            .Rows.Count = 2 + laAggregates.Length
            For Each loAggregate In laAggregates
                .Rows(liRow).UserData = liRow - 1
                .Item(liRow, 0) = loAggregate.ToString()
                If moProject.Analysis.Recommended.GetValue() Then
                    .Item(liRow, 1) = moProject.Analysis.ModelMass.GetValue(liRow - 1).ToString("0")
                Else
                    .Item(liRow, 1) = "0"
                End If
                .Item(liRow, 2) = moProject.Analysis.UserDefinedMass.GetValue(liRow - 1).ToString("0")
                liRow += 1
            Next
            .Item(liRow, 0) = "Total"
            ' Totals are summed over the aggregate rows before the sort, and the sort range leaves
            ' the total row last.
            .Item(liRow, 1) = .Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, 1, 1, liRow - 1, 1).ToString("0")
            .Item(liRow, 2) = .Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, 1, 2, liRow - 1, 2).ToString("0")
            ' Only rows 1 to liRow - 1 are sorted, which keeps the total row as LastRow for
            ' BeforeEdit and UpdateCustomProportions.
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, .GetCellRange(1, 0, liRow - 1, 0))
            .SetCopyRange()
            .AutoSizeCols()
            .AutoSizeHeight()
            .AutoSizeWidth()
            .ResumeRedraw()
        End With

        If laAggregates.Length = 2 Then
            gcBinary.Labels("lblTop").Text = laAggregates(0).ToString()
            gcBinary.Labels("lblBottom").Text = laAggregates(1).ToString()
            If moProject.Analysis.UserDefinedProportions.GetValue() Then
                gcBinary.LinearGauges(0).Pointers(0).Value = moProject.Analysis.UserDefinedMass.GetValue(1)
            Else
                gcBinary.LinearGauges(0).Pointers(0).Value = moProject.Analysis.ModelMass.GetValue(1)
            End If
            ' The tabs start 10 pixels below whichever is lower, the grid or the gauge, and then
            ' fill the rest of the control's height.
            tabAnalysis.Top = 10 + Math.Max(grdProportions.Top + grdProportions.Height, gcBinary.Top + gcBinary.Height)
        ElseIf laAggregates.Length = 3 Then
            moProject.Analysis.DrawTernaryCustom(chartTernaryCustom, moProject.Aggregates.SelectedItems)
            tabAnalysis.Top = 10 + Math.Max(grdProportions.Top + grdProportions.Height, chartTernaryCustom.Top + chartTernaryCustom.Height)
        End If
        tabAnalysis.Height = Me.Height - tabAnalysis.Top
        Ready = True
    End Sub

    ''' <summary>
    ''' Voids and packing text go to the binary or ternary boxes by aggregate count, then every
    ''' chart and table is refilled from the analysis.
    ''' </summary>
    Private Sub LoadResults()
        If moProject.Aggregates.SelectedItems.Length = 2 Then
            txtBinaryVoids.Text = moProject.Analysis.IdealVoidsRatio.ToString()
            txtBinaryPacking.Text = moProject.Analysis.IdealPackingDensity.ToString()
        ElseIf moProject.Aggregates.SelectedItems.Length = 3 Then
            txtTernaryVoids.Text = moProject.Analysis.IdealVoidsRatio.ToString()
            txtTernaryPacking.Text = moProject.Analysis.IdealPackingDensity.ToString()
        End If
        LoadPacking()
        LoadPower()
        LoadRetained()
        LoadWorkability()
    End Sub

    ''' <summary>
    ''' Lists, in stored order, each sieve whose size in its default unit lies between 75 and 37500
    ''' inclusive. liRow tracks the row just added, because Rows.Add appends after the header.
    ''' </summary>
    Private Sub LoadRetained()
        Dim liRow As Integer = 1
        moProject.Analysis.DrawPercentRetained(chartRetained)
        Dim loSieve As Sieve
        With grdRetained
            .SuspendRedraw()
            .Rows.Count = 1
            .Item(0, 0) = "Sieve"
            .Item(0, 1) = "% Retained"
            If moProject.Analyzed.GetValue() Then
                For Each loSieve In moProject.Analysis.Sieves
                    If loSieve.Size.GetValue() >= 75 And loSieve.Size.GetValue() <= 37500 Then
                        .Rows.Add()
                        If loSieve.Name.GetValue().Length > 0 Then
                            .Item(liRow, 0) = loSieve.Size.GetValue(eUnit.Millimeter).ToString("0.000") & " (" & loSieve.Name.GetValue() & ")"
                        Else
                            .Item(liRow, 0) = loSieve.Size.GetValue(eUnit.Millimeter).ToString("0.000")
                        End If
                        .Item(liRow, 1) = loSieve.Retained.ToString()
                        liRow += 1
                    End If
                Next
            End If
            .SetCopyRange()
            .AutoSizeCols()
            .ResumeRedraw()
        End With
    End Sub

    ''' <summary>
    ''' Shows the analysis's coarseness and workability values and draws their chart.
    ''' </summary>
    Private Sub LoadWorkability()
        txtCoarseness.Text = moProject.Analysis.Coarseness.ToString()
        txtWorkability.Text = moProject.Analysis.Workability.ToString()
        moProject.Analysis.DrawWorkabilityChart(chartCW)
    End Sub

    ''' <summary>
    ''' Shows the citation for model 1, 2 or 3; any other value leaves the tooltip as it was.
    ''' </summary>
    Private Sub SetModelTooltip()
        Select Case moProject.Analysis.Model.GetValue()
            Case 3
                ttModel.SetToolTip(cboModel, "De Larrard, F. and Sedran, Thierry. Mixture-Proportioning of High-Performance Concrete. Cement and Concrete Research, No. 32, 2002, pp. 1699-1704.")
            Case 2
                ttModel.SetToolTip(cboModel, "Dewar, J.D. Computer Modelling of Concrete Mixtures. E & FN Spon, New York, 1999.")
            Case 1
                ttModel.SetToolTip(cboModel, "Toufar, W., Born, M. and Klose, E. Berechunug der Packungsduchte von Korngemischen. Aufbereitung-Technik, V. 11, 1977, pp. 603-608.")
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the tab pages for the current count and model. The ternary voids and packing tabs
    ''' are left out under model 2, and the workability, retained and power tabs are always added.
    ''' EnableControls runs last, so editability matches the new view.
    ''' </summary>
    Private Sub SetView()
        Dim liCount As Integer = moProject.Aggregates.SelectedItems.Length
        pnlBinaryMix.Visible = (liCount = 2)
        chartTernaryCustom.Visible = (liCount = 3)
        tabAnalysis.Visible = False
        tabAnalysis.TabPages.Clear()
        If liCount = 2 Then
            tabAnalysis.TabPages.Add(tbpBinaryVoids)
            tabAnalysis.TabPages.Add(tbpBinaryPacking)
        ElseIf liCount = 3 AndAlso moProject.Analysis.Model.GetValue() <> 2 Then
            tabAnalysis.TabPages.Add(tbpTernaryVoids)
            tabAnalysis.TabPages.Add(tbpTernaryPacking)
        End If
        tabAnalysis.TabPages.Add(tbpWorkability)
        tabAnalysis.TabPages.Add(tbpPercentRetained)
        tabAnalysis.TabPages.Add(tbpPowerChart)
        tabAnalysis.Visible = True
        EnableControls()
    End Sub

    ''' <summary>
    ''' Rows 1 to Rows.Count - 2 are searched, skipping the header and the total row. If no row
    ''' matches, the passed aiRow is used. The total is then recomputed from the aggregate rows.
    ''' </summary>
    Private Sub UpdateCustomProportions(ByVal aiRow As Integer, ByVal aiAggIndex As Integer)
        With grdProportions
            .SuspendRedraw()
            ' Rows are sorted by name, so the row is found from the aggregate index in UserData.
            For liRow As Integer = 1 To .Rows.Count - 2
                If CInt(.Rows(liRow).UserData) = aiAggIndex Then aiRow = liRow
            Next
            .Item(aiRow, 2) = moProject.Analysis.UserDefinedMass.GetValue(aiAggIndex).ToString("0")
            .Item(.LastRow, 2) = .Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, 1, 2, .LastRow - 1, 2).ToString("0")
            .ResumeRedraw()
        End With
    End Sub

#End Region 'Control Code

End Class
