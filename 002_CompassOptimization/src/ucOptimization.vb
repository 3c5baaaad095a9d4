' A user control that runs the project's mix optimization and shows the results on several tabs:
' gravimetric and volumetric proportions, predicted responses, input factor settings, and the
' model fit for one chosen criterion. LoadData is the entry point. It fills the criterion list and
' resets the charts. If the optimization has run, it calls each Load routine; if not, it disables
' the results tab. A Ready flag is cleared while grids and the combo box are rebuilt, so their
' change events do nothing during the rebuild. The two row-change handlers use the same flag to
' keep the gravimetric and volumetric grids on the same mix without triggering each other.
Imports LORDATIX.File
Imports LORDATIX.ErrorCatcher
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports System.ComponentModel
Imports System.Globalization
Imports LORDATIX.Measurement
Imports Compass.Common

Friend NotInheritable Class ucOptimization
    Inherits IContentControl

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' All handlers and loaders read the project through moProject, so it must be set before
    ''' LoadData or any event runs; the parameterless constructor does not assign it.
    ''' </summary>
    Public Sub New(ByVal aoProject As Project)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        moProject = aoProject

    End Sub


#End Region

#Region "  Code Scope: Private  "

#End Region ' Code Scope: Private

#Region "  Code Scope: Public   "

    ''' <summary>
    ''' Runs the optimization. On success it enables the results tab and calls LoadData to rebuild
    ''' every grid, chart and the criterion list. On failure it shows a warning and leaves the
    ''' current display as it was.
    ''' </summary>
    Private Sub btnAnalyze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnalyze.Click

        LogTrace(Name, "btnAnalyze_Click", "")

        ' Optimize
        If moProject.Optimization.Optimize() Then
            ' Show results
            tabAnalysis.Enabled = True
            LoadData()
        Else
            MessageBox.Show("Optimization failed.", "COMPASS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ''' <summary>
    ''' Ready is False while LoadData clears and refills the combo box, so the selection changes
    ''' made there do not store a criterion or reload grids partway through.
    ''' </summary>
    Private Sub cboCriterion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCriterion.SelectedIndexChanged
        If Not Me.Ready Then
            Exit Sub
        End If

        With CType(sender, ComboBox)
            LogTrace(Name, .Name, .SelectedItem.ToString)

            ' The criterion's key is stored rather than the object, because LoadData looks the
            ' criterion up again with Criteria.Item(key) when it reselects it.
            moProject.Optimization.ModelFitCriterion.SetValue(CType(cboCriterion.SelectedItem, Criterion).Key)

            ' Only the model fit and the two proportion grids are reloaded here. The responses and
            ' factors grids do not depend on the chosen criterion.
            LoadModelFit()
            LoadVolumetric()
            LoadGravimetric()

        End With

        ' Marks the project as modified, because the chosen criterion is saved in the project's
        ' optimization settings.
        goStatus.Changed = True

    End Sub


    ''' <summary>
    ''' Ctrl+C and Ctrl+Insert both copy the grid to the clipboard; the same check is repeated for
    ''' the gravimetric and volumetric grids.
    ''' </summary>
    Private Sub grdModelFit_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdModelFit.KeyDown

        If e.Control And (e.KeyCode = Keys.C Or e.KeyCode = Keys.Insert) Then
            CopyGridToClipboard(CType(sender, C1FlexGrid))
        End If

    End Sub

    Private Sub grdGravimetric_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdGravimetric.KeyDown

        If e.Control And (e.KeyCode = Keys.C Or e.KeyCode = Keys.Insert) Then
            CopyGridToClipboard(CType(sender, C1FlexGrid))
        End If

    End Sub

#Region " Usual Object Structure "

    '---------------------------------------------------------------------------------------------
    ' procedure : LoadData()
    ' purpose   : Load the grid with values from the project
    '---------------------------------------------------------------------------------------------

#End Region


    ''' <summary>
    ''' Only numeric cells in columns whose UserData holds a NumberFormatInfo are reformatted. The
    ''' header row, Mix ID and Desirability columns have no UserData, so they keep their default
    ''' text. The value is converted to Single and formatted with "n" and the column's format. For
    ''' example, 1234.56 with two decimal digits and "," as the group separator is drawn as
    ''' "1,234.56".
    ''' </summary>
    Private Sub grdGravimetric_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles grdGravimetric.OwnerDrawCell
        Dim oFormatInfo As NumberFormatInfo

        If IsNumeric(grdGravimetric.Item(e.Row, e.Col)) Then
            If Not CType(grdGravimetric.Cols(e.Col), RowCol).UserData Is Nothing Then
                oFormatInfo = CType(CType(grdGravimetric.Cols(e.Col), RowCol).UserData, NumberFormatInfo)
                e.Text = CSng(grdGravimetric.Item(e.Row, e.Col)).ToString("n", oFormatInfo)
            End If
        End If

    End Sub

    Private Sub grdVolumetric_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdVolumetric.KeyDown

        If e.Control And (e.KeyCode = Keys.C Or e.KeyCode = Keys.Insert) Then
            CopyGridToClipboard(CType(sender, C1FlexGrid))
        End If

    End Sub

    ''' <summary>
    ''' Ready is cleared before the other grid's Row is set, because that assignment raises the
    ''' other grid's RowColChange. Without this, that handler would copy the row back and redraw the
    ''' charts a second time. The guard also ignores row changes while the Load routines resize the
    ''' grid.
    ''' </summary>
    Private Sub grdGravimetric_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGravimetric.RowColChange

        If Not Me.Ready Then
            Exit Sub
        Else
            Me.Ready = False
        End If

        grdVolumetric.Row = grdGravimetric.Row

        ' Row 0 is the header, so grid row 3 selects mix index 2. Both grids list the mixes in the
        ' same order, so one index serves both charts.
        moProject.Optimization.CurrentMix.SetValue(grdGravimetric.Row - 1)
        moProject.Optimization.Mixes(moProject.Optimization.CurrentMix.GetValue).DrawChart(chartGravimetric, "Mix ID")
        moProject.Optimization.Mixes(moProject.Optimization.CurrentMix.GetValue).DrawChart(chartVolumetric, "Mix ID")

        Me.Ready = True

    End Sub

    Private Sub grdVolumetric_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles grdVolumetric.OwnerDrawCell
        Dim oFormatInfo As NumberFormatInfo

        If IsNumeric(grdVolumetric.Item(e.Row, e.Col)) Then
            If Not CType(grdVolumetric.Cols(e.Col), RowCol).UserData Is Nothing Then
                oFormatInfo = CType(CType(grdVolumetric.Cols(e.Col), RowCol).UserData, NumberFormatInfo)
                e.Text = CSng(grdVolumetric.Item(e.Row, e.Col)).ToString("n", oFormatInfo)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the gravimetric handler: it moves the gravimetric grid to the same row and redraws
    ''' both charts for the selected mix.
    ''' </summary>
    Private Sub grdVolumetric_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdVolumetric.RowColChange

        If Not Me.Ready Then
            Exit Sub
        Else
            Me.Ready = False
        End If

        grdGravimetric.Row = grdVolumetric.Row

        moProject.Optimization.CurrentMix.SetValue(grdVolumetric.Row - 1)
        moProject.Optimization.Mixes(moProject.Optimization.CurrentMix.GetValue).DrawChart(chartGravimetric, "Mix ID")
        moProject.Optimization.Mixes(moProject.Optimization.CurrentMix.GetValue).DrawChart(chartVolumetric, "Mix ID")

        Me.Ready = True
    End Sub

    ''' <summary>
    ''' Ready stays False for the whole rebuild so the handlers above ignore the combo and row
    ''' changes made here. The combo lists only the selected criteria and is filled first, because
    ''' LoadModelFit reads its SelectedItem.
    ''' </summary>
    Friend Overrides Sub LoadData()
        Dim oCriterion As Criterion

        Me.Ready = False

        With moProject.Optimization

            Me.cboCriterion.Items.Clear()
            For Each oCriterion In .Criteria.SelectedItems
                Me.cboCriterion.Items.Add(oCriterion)
            Next
            Me.cboCriterion.SelectedItem = .Criteria.Item(.ModelFitCriterion.GetValue)

            ' The charts are reset before the loaders run. LoadGravimetric and LoadVolumetric then
            ' draw the current mix onto them, or clear their series if there are no mixes.
            Batch.InitChart(chartGravimetric)
            Batch.InitChart(chartVolumetric)

            Me.txtMessage.Visible = False

            ' Runs only when the Optimized flag is set; otherwise the results grids are left
            ' unbuilt and their tab is disabled.
            If .Optimized.GetValue Then

                LoadGravimetric()
                LoadVolumetric()
                LoadResponses()
                LoadModelFit()
                LoadFactors()

                ' Show results
                Me.tabAnalysis.Enabled = True

                ' An optimization can succeed with no qualifying mixes. In that case each grid has
                ' only its header row, the charts are cleared, and this message explains the empty
                ' results.
                If .Mixes.Length = 0 Then
                    Me.txtMessage.Text = "No desirable mixes were found."
                    Me.txtMessage.Visible = True
                Else
                    Me.txtMessage.Visible = False
                End If

            Else

                ' Disable results
                Me.grdGravimetric.Clear()
                Me.txtMessage.Visible = False
                Me.tabAnalysis.Enabled = False

            End If

        End With

        ' The Analyze button is tied to whether virtual batches exist, not to whether an
        ' optimization has already run, so the optimization can be run again.
        Me.btnAnalyze.Enabled = moProject.Optimization.VirtualBatchesCreated.GetValue

        Me.Ready = True
    End Sub

#End Region

#Region " Private "

    ''' <summary>
    ''' Builds one row per mix. Column 0 is a narrow row header, column 1 is Mix ID, and then there
    ''' is one column per selected input factor. Each mix's OutputFactors are read at the same index
    ''' as the selected input factor, so both lists must have the same order and length. For
    ''' example, 3 mixes and 4 factors give 4 rows and 6 columns.
    ''' </summary>
    Private Sub LoadFactors()
        Dim nCol As Integer
        Dim sUnits As String
        Dim nMix As Integer
        Dim i As Integer
        Dim k As Integer

        With grdFactors
            .Redraw = False

            ' Grid formatting
            .Styles.Fixed.TextAlign = TextAlignEnum.RightCenter

            ' Set the rows and columns
            .Rows.Count = moProject.Optimization.Mixes.Length + 1                                           ' add one for column header
            ' The 2 extra columns are the row-header column and the Mix ID column.
            .Cols.Count = 2 + moProject.InputFactors.SelectedItems.Length
            .Cols.Fixed = 1

            ' Form the row header
            .Cols(0).Width = 20

            ' Mix ID column
            .Cols(1).Caption = "Mix ID"

            ' Populate the mix ID column
            For i = 1 To moProject.Optimization.Mixes.Length
                .Item(i, 1) = moProject.Optimization.Mixes.Item(i - 1).BatchID.ToString()
            Next

            ' Output factors
            For nCol = 2 To .Cols.Count - 1

                ' Set the column header
                For i = 1 To .Rows.Count - 1
                    sUnits = ""
                    ' The unit suffix depends on the factor type: admixtures show their dosage
                    ' unit, aggregates and fibers their aggregate unit, and SCMs a fixed
                    ' replacement description. Ratio factors, and any type not listed, get no
                    ' suffix, so the caption is the name alone.
                    Select Case moProject.InputFactors.SelectedItems(nCol - 2).Type.GetValue
                        Case eFactorType.Admixture
                            sUnits = moProject.InputFactors.SelectedItems(nCol - 2).DosageUnit.ToString()
                        Case eFactorType.Aggregate, eFactorType.Fiber
                            sUnits = moProject.InputFactors.SelectedItems(nCol - 2).AggregateUnit.ToString
                        Case eFactorType.SCM
                            sUnits = "Percent Cement Mass Replacement"
                        Case eFactorType.WaterCementRatio, eFactorType.WaterCementitousRatio
                            sUnits = ""
                    End Select
                    If sUnits.Length > 0 Then
                        .Item(0, nCol) = moProject.InputFactors.SelectedItems(nCol - 2).Name().ToString() & " (" & sUnits & ")"
                    Else
                        .Item(0, nCol) = moProject.InputFactors.SelectedItems(nCol - 2).Name().ToString()
                    End If
                    ' The header caption is set inside the row loop, so when there are no mixes
                    ' the factor columns get no caption.
                    .Item(i, nCol) = moProject.Optimization.Mixes(i - 1).OutputFactors.Item(nCol - 2).Value.ToString()

                Next
            Next

            .AutoSizeCols()
            .Redraw = True
        End With


    End Sub

    ''' <summary>
    ''' The columns are taken from the first mix's components, so every mix must list the same
    ''' components in the same order. Admixtures show their dosage, air content is skipped, and all
    ''' other components show their gravimetric value. A total column and a cost column always come
    ''' last.
    ''' </summary>
    Private Sub LoadGravimetric()
        Dim nCol As Integer
        Dim nMix As Integer = 1
        Dim oColumn As C1.Win.C1FlexGrid.Column
        Dim oBatch As Batch
        Dim oMixComponent As MixComponent

        With grdGravimetric
            .SuspendRedraw()

            ' Set the rows and columns
            .Cols.Count = 2
            ' Resetting to two columns removes the columns added by an earlier load before they
            ' are added again.
            .Cols.Fixed = 1
            .Rows.Count = 1 + moProject.Optimization.Mixes.Length

            ' Grid formatting
            .Styles.Fixed.TextAlign = TextAlignEnum.RightCenter

            ' Set the column header captions
            .Cols(0).Caption = "Mix ID"
            .Cols(1).Caption = "Desirability"

            If moProject.Optimization.Mixes.Length > 0 Then
                oBatch = moProject.Optimization.Mixes(0)
                For Each oMixComponent In oBatch.MixComponents.Items
                    Select Case oMixComponent.MixComponentType
                        Case eMixComponentType.Admixture
                            oColumn = .Cols.Add
                            oColumn.DataType = GetType(System.Single)
                            ' Each added column stores its property's display format in UserData,
                            ' which grdGravimetric_OwnerDrawCell uses to format that column's
                            ' numbers.
                            oColumn.Caption = oMixComponent.Name.GetValue & " " & CType(oMixComponent.Dosage, IPropertyUnits).Unit.ToString(True)
                            oColumn.UserData = oMixComponent.Dosage.DisplayFormat
                        Case eMixComponentType.AirContent
                            ' Do nothing
                        Case Else
                            oColumn = .Cols.Add
                            oColumn.DataType = GetType(System.Single)
                            oColumn.Caption = oMixComponent.Name.GetValue & " " & CType(oMixComponent.Gravimetric, IPropertyUnits).Unit.ToString(True)
                            oColumn.UserData = oMixComponent.Gravimetric.DisplayFormat
                    End Select
                Next
                oColumn = .Cols.Add
                oColumn.DataType = GetType(System.Single)
                oColumn.Caption = "Total " & CType(oBatch.TotalGravimetric, IPropertyUnits).Unit.ToString(True)
                oColumn.UserData = oBatch.TotalGravimetric.DisplayFormat
                oColumn = .Cols.Add
                oColumn.DataType = GetType(System.Single)
                oColumn.Caption = "Total Cost " & CType(oBatch.TotalCost, IPropertyUnits).Unit.ToString(True)
                oColumn.UserData = oBatch.TotalCost.DisplayFormat

                ' Populate the grid
                For Each oBatch In moProject.Optimization.Mixes.Items
                    .Item(nMix, 0) = oBatch.BatchID.ToString
                    .Item(nMix, 1) = oBatch.Desirability.GetValue
                    ' The fill loop uses the same type checks as the column setup, so nCol stays
                    ' in line with the headers. For example, cement, water, sand, one admixture
                    ' and air fill columns 2 to 5; air adds no column.
                    nCol = 2
                    For Each oMixComponent In oBatch.MixComponents.Items
                        Select Case oMixComponent.MixComponentType
                            Case eMixComponentType.Admixture
                                .Item(nMix, nCol) = oMixComponent.Dosage.GetValue
                                nCol += 1
                            Case eMixComponentType.AirContent
                                ' Do nothing
                            Case Else
                                .Item(nMix, nCol) = oMixComponent.Gravimetric.GetValue
                                nCol += 1
                        End Select
                    Next
                    ' The two total columns were added last, so they sit at LastCol - 1 and
                    ' LastCol. Continuing that example, there are 8 columns, so the totals go in
                    ' columns 6 and 7.
                    .Item(nMix, .LastCol - 1) = oBatch.TotalGravimetric.GetValue
                    .Item(nMix, .LastCol) = oBatch.TotalCost.GetValue
                    nMix += 1
                Next

                ' Set the chart to the current batch
                moProject.Optimization.Mixes(moProject.Optimization.CurrentMix.GetValue).DrawChart(chartGravimetric, "Mix ID")

            Else
                ' There are no QualifiedBatches
                Me.chartGravimetric.ChartGroups.Group0.ChartData.SeriesList.Clear()

            End If

            ' Show the grid
            .AutoSizeRow(0)         ' autosize only the column header
            .AutoSizeCols()
            .ResumeRedraw()

        End With

    End Sub

    ''' <summary>
    ''' Uses the criterion selected in the combo box, so it must run after the combo is filled. It
    ''' lists every project batch, not just the optimized mixes, showing the actual and predicted
    ''' values at each batch's index. Columns 0 to 2 are used here without setting the column count.
    ''' </summary>
    Private Sub LoadModelFit()
        Dim i As Integer
        Dim oCriterion As Criterion = CType(Me.cboCriterion.SelectedItem, Criterion)

        Me.txtR2.Text = oCriterion.ModelFitR2.ToString
        Me.txtError.Text = oCriterion.ModelFitStandardError.ToString

        oCriterion.DrawModelFitChart(chartModelFit)

        ' setting up grid dimension
        With grdModelFit
            .SuspendRedraw()
            .Rows.Count = 1 + moProject.Batches.Length

            ' assigning property captions and number of rows
            .Styles.Fixed.TextAlign = TextAlignEnum.RightCenter

            ' Units are appended only when the actual values have them, and the predicted values
            ' are given the unit of their own property in that case.
            If oCriterion.ModelFitActual.HasUnits Then
                .Cols(1).Caption = "Actual " & CType(oCriterion.ModelFitActual, IPropertyUnits).Unit.ToString(True)
                .Cols(2).Caption = "Predicted " & CType(oCriterion.ModelFitPredicted, IPropertyUnits).Unit.ToString(True)
            Else
                .Cols(1).Caption = "Actual"
                .Cols(2).Caption = "Predicted"
            End If

            For i = 1 To moProject.Batches.Length
                .Item(i, 0) = moProject.Batches(i - 1).BatchID.ToString
                .Item(i, 1) = oCriterion.ModelFitActual.ToString(i - 1)
                .Item(i, 2) = oCriterion.ModelFitPredicted.ToString(i - 1)
            Next
            .ResumeRedraw()
        End With

    End Sub

    ''' <summary>
    ''' Adds one column per selected criterion after the row-header and Mix ID columns, with the
    ''' unit added to the caption when the batch results have units. The criterion's Optimized array
    ''' is indexed by mix, so element m goes in grid row m + 1.
    ''' </summary>
    Private Sub LoadResponses()
        Dim nCol As Integer
        Dim nMix As Integer
        Dim i As Integer
        Dim m As Integer
        Dim oCriterion As Criterion
        Dim oColumn As C1.Win.C1FlexGrid.Column

        With grdResponses
            .Redraw = False

            ' Grid formatting
            .Styles.Fixed.TextAlign = TextAlignEnum.RightCenter

            ' Set the rows and columns
            .Rows.Count = 1 + moProject.Optimization.Mixes.Length
            .Cols.Count = 2 + moProject.Optimization.Criteria.SelectedItems.Length
            .Cols.Fixed = 1

            ' Form the row header
            .Cols(0).Width = 20

            ' Mix ID column
            .Cols(1).Caption = "Mix ID"

            ' Populate the mix ID column
            For nMix = 1 To moProject.Optimization.Mixes.Length
                .Item(nMix, 1) = moProject.Optimization.Mixes.Item(nMix - 1).BatchID.ToString()
            Next

            ' Form the column header
            nCol = 2
            For Each oCriterion In moProject.Optimization.Criteria.SelectedItems
                .Cols(nCol).Caption = oCriterion.ToString
                If oCriterion.BatchResults.HasUnits Then
                    oColumn = .Cols(nCol)
                    oColumn.Caption &= " " & CType(oCriterion.BatchResults, IPropertyUnits).Unit.ToString(True)
                End If

                ' Populate the response values
                For m = 0 To oCriterion.Optimized.GetArraySize - 1
                    .Item(1 + m, nCol) = oCriterion.Optimized.ToString(m)
                Next

                ' Next column
                nCol += 1
            Next

            ' Final grid formatting
            .AutoSizeCols()
            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Same layout as LoadGravimetric, but it shows volumetric percentages. Admixtures are skipped
    ''' here while air content is kept, and there are no total columns. The rows follow the same mix
    ''' order, which the row-change handlers rely on to keep the two grids in step.
    ''' </summary>
    Private Sub LoadVolumetric()
        Dim nCol As Integer
        Dim nMix As Integer = 1
        Dim oColumn As C1.Win.C1FlexGrid.Column
        Dim oBatch As Batch
        Dim oMixComponent As MixComponent

        With grdVolumetric
            .SuspendRedraw()

            ' Set the rows and columns
            .Cols.Count = 2
            .Cols.Fixed = 1
            .Rows.Count = 1 + moProject.Optimization.Mixes.Length

            ' Grid formatting
            .Styles.Fixed.TextAlign = TextAlignEnum.RightCenter

            ' Set the column header captions
            .Cols(0).Caption = "Mix ID"
            .Cols(1).Caption = "Desirability"

            ' With no mixes, only the header row remains and the chart series are cleared, so the
            ' chart does not keep showing an earlier result.
            If moProject.Optimization.Mixes.Length > 0 Then
                oBatch = moProject.Optimization.Mixes(0)

                For Each oMixComponent In oBatch.MixComponents.Items
                    Select Case oMixComponent.MixComponentType
                        Case eMixComponentType.Admixture
                            ' Do nothing
                        Case Else
                            oColumn = .Cols.Add
                            oColumn.DataType = GetType(System.Single)
                            ' The fill loop below skips the same admixture components, so each
                            ' value lands under the header made for it here.
                            oColumn.Caption = oMixComponent.Name.GetValue & " (%)"
                            oColumn.UserData = oMixComponent.Volumetric.DisplayFormat
                    End Select
                Next

                ' Populate the grid
                For Each oBatch In moProject.Optimization.Mixes.Items
                    .Item(nMix, 0) = oBatch.BatchID.ToString
                    .Item(nMix, 1) = oBatch.Desirability.GetValue
                    nCol = 2
                    For Each oMixComponent In oBatch.MixComponents.Items
                        Select Case oMixComponent.MixComponentType
                            Case eMixComponentType.Admixture
                                ' Do nothing
                            Case Else
                                .Item(nMix, nCol) = oMixComponent.Volumetric.GetValue
                                nCol += 1
                        End Select
                    Next
                    nMix += 1
                Next

                ' Set the chart to the current batch
                moProject.Optimization.Mixes(moProject.Optimization.CurrentMix.GetValue).DrawChart(chartVolumetric, "Mix ID")

            Else
                ' There are no QualifiedBatches
                Me.chartVolumetric.ChartGroups.Group0.ChartData.SeriesList.Clear()

            End If

            ' Show the grid
            .AutoSizeCols()
            .ResumeRedraw()

        End With

    End Sub

#End Region

End Class
