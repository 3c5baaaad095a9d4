' Shows a project's trial batches in three linked views: a results grid with one row per batch, a
' factor grid for the selected batch, and a chart of that batch. The run button asks the project
' to create batches and then reloads every view. The project's zero-based CurrentBatch links the
' views: selecting grid row r sets it to r - 1 and redraws the factor grid and chart, and
' rebuilding the results grid selects row CurrentBatch + 1. Ready is cleared while grids and the
' combo are rebuilt, so events raised during loading are ignored. Before batches exist, the grids
' hold only headers and blank rows.
Imports System.ComponentModel
Imports Compass.Common
Imports Compass.Common.Enumerations
Imports LORDATIX
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid

Partial Friend NotInheritable Class ucTrialBatchesAnalysis
    Inherits IContentControl

    ''' <summary>
    ''' Leaves moProject unassigned, so the loading methods and handlers below need a project
    ''' supplied through the other constructor.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Every loading method and handler reads and writes its state through this project.
    ''' </summary>
    Public Sub New(ByVal aoProject As Project)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        moProject = aoProject

    End Sub


#Region " Event Handlers "

    Private Sub btnRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnRun.Click

        ' Resets the selection to the first batch, so that after creation LoadBatchGrid selects
        ' grid row 1 and LoadChart draws Batches(0).
        moProject.CurrentBatch.SetValue(0)
        ' Only a successful creation triggers LoadData. On failure the existing views stay as they
        ' were and only the warning is shown.
        If moProject.CreateBatches() Then
            LoadData()
        Else
            MessageBox.Show("Trial Batches could not be created.", "COMPASS", MessageBoxButtons.OK, _
             MessageBoxIcon.Warning)
        End If

    End Sub
    Private Sub cboView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboView.SelectedIndexChanged

        Dim loCombo As ComboBox

        ' Skips changes raised while InitDropDown fills the combo, when Ready is False, and skips
        ' them before batches exist. Both conditions are evaluated because And does not
        ' short-circuit.
        If Me.Ready And moProject.TrialBatchesCreated.GetValue Then
            loCombo = CType(sender, ComboBox)

            LogTrace(Me.Name, loCombo.Name, loCombo.SelectedItem.ToString)

            ' Stores the selected item's value as the view that LoadBatchGrid switches on, and
            ' flags the project as unsaved.
            moProject.TrialBatchesView.SetValue(CType(loCombo.SelectedItem, DefinitionItem).Value)
            goStatus.NotSaved = True
            LoadBatchGrid()
        End If

    End Sub
    Private Sub grdResults_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles grdResults.KeyDown
        ' Ctrl+C and Ctrl+Insert both copy the grid that raised the event.
        If (e.Control And (e.KeyCode = Keys.C Or e.KeyCode = Keys.Insert)) Then
            CopyGridToClipboard(CType(sender, C1FlexGrid))
        End If
    End Sub
    Private Sub grdResults_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles grdResults.RowColChange

        If Ready Then
            ' Row 0 is the header, so grid row 3 selects CurrentBatch 2. Row changes fired while a
            ' loader has Ready cleared do not touch the batch.
            moProject.CurrentBatch.SetValue(grdResults.Row - 1)
            LoadFactorGrid()
            LoadChart()
        End If
    End Sub
    Private Sub grdFactors_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles grdFactors.KeyDown
        If (e.Control And (e.KeyCode = Keys.C Or e.KeyCode = Keys.Insert)) Then
            CopyGridToClipboard(CType(sender, C1FlexGrid))
        End If
    End Sub

#End Region

#Region " Private Procedures "

    Friend Overrides Sub LoadData()

        ' Ready stays False while the combo is filled, so cboView_SelectedIndexChanged cannot
        ' rebuild the grid mid-load.
        Me.Ready = False

        InitDropDown(cboView, moProject.TrialBatchesView)

        Batch.InitChart(chartBatch)
        LoadBatchGrid()
        LoadFactorGrid()


        ' LoadChart indexes Batches, so it runs only once batches exist. The run button is
        ' disabled then, because batches are already created.
        If moProject.TrialBatchesCreated.GetValue Then
            LoadChart()
            btnRun.Enabled = False
            txtMessage.Visible = False
        Else
            ' A non-empty status means the input factors are not ready. That text is shown and the
            ' run button stays disabled.
            Dim lcMsg As String = moProject.InputFactors.Status
            If lcMsg.Length = 0 Then
                btnRun.Enabled = True
                txtMessage.Visible = False
            Else
                btnRun.Enabled = False
                txtMessage.Text = lcMsg
                txtMessage.Visible = True
            End If
        End If

        Me.Ready = True

    End Sub

    Private Sub LoadBatchGrid()

        ' The stored view value is cast to the enum. Any other value leaves grdResults unchanged.
        Select Case CType(moProject.TrialBatchesView.GetValue, eBatchesView)
            Case eBatchesView.Gravimetric
                LoadGravimetric()
            Case eBatchesView.Volumetric
                LoadVolumetric()
        End Select

        If moProject.TrialBatchesCreated.GetValue Then
            ' LoadGravimetric and LoadVolumetric set Ready back to True before returning. This
            ' assignment can therefore raise RowColChange and refresh the factor grid and chart.
            grdResults.Row = moProject.CurrentBatch.GetValue + 1
        End If

    End Sub
    Private Sub LoadChart()

        ' CurrentBatch indexes Batches directly, so it must lie between 0 and Batches.Length - 1.
        moProject.Batches(moProject.CurrentBatch.GetValue).DrawChart(chartBatch, "Batch ID")

    End Sub
    Private Sub LoadFactorGrid()

        Dim loBatch As Batch
        Dim lcUnit As String

        With Me.grdFactors
            .Redraw = False

            ' Uses one header row plus one row per selected input factor. Names come from
            ' SelectedItems and values from the batch's OutputFactors at the same index, so both
            ' lists must keep the same order.
            .Rows.Count = 1 + moProject.InputFactors.SelectedItems.Length

            ' Clears the content but keeps the row count, so before batches exist the factor rows
            ' stay blank.
            .Clear(ClearFlags.Content)
            .Item(0, 0) = "Factor"
            .Item(0, 1) = "Value"
            .Item(0, 2) = "Unit"

            If moProject.TrialBatchesCreated.GetValue Then
                For lrow As Integer = 1 To .Rows.Count - 1
                    loBatch = moProject.Batches(moProject.CurrentBatch.GetValue)
                    .Item(lrow, 0) = moProject.InputFactors.SelectedItems(lrow - 1).Name.ToString

                    .Item(lrow, 1) = loBatch.OutputFactors.Item(lrow - 1).Value.ToString

                    lcUnit = ""
                    ' Admixture units come from the value itself. Aggregate and fiber units come
                    ' from the input factor, SCM uses fixed text, and the water ratios are
                    ' unitless. Any other type leaves the unit blank.
                    Select Case loBatch.OutputFactors.Item(lrow - 1).Type.GetValue
                        Case eFactorType.Admixture
                            .Item(lrow, 1) = CStr(.Item(lrow, 1))
                            lcUnit = CType(loBatch.OutputFactors.Item(lrow - 1).Value, IPropertyUnits).Unit.ToString
                        Case eFactorType.Aggregate, eFactorType.Fiber
                            .Item(lrow, 1) = CStr(.Item(lrow, 1))
                            lcUnit = moProject.InputFactors.SelectedItems(lrow - 1).AggregateUnit.ToString
                        Case eFactorType.SCM
                            .Item(lrow, 1) = CStr(.Item(lrow, 1))
                            lcUnit = "Percent Cement Mass Replacement"
                        Case eFactorType.WaterCementRatio, eFactorType.WaterCementitousRatio
                            lcUnit = ""
                    End Select

                    .Item(lrow, 2) = lcUnit
                Next
            End If

            .AutoSizeCol(2)

            .AutoSizeWidth()

            .Redraw = True
        End With
    End Sub
    Private Sub LoadGravimetric()

        Me.Ready = False

        With grdResults
            .Redraw = False

            ' Uses one row per batch below the header row.
            .Rows.Count = moProject.Batches.Length + 1
            .Rows.Fixed = 1
            ' Resets to the Batch ID column only, so reloading or switching views does not pile up
            ' columns.
            .Cols.Count = 1
            .Cols.Fixed = 1

            .ShowSort = False
            .Styles.Fixed.TextAlign = TextAlignEnum.RightCenter
            .Styles.Normal.TextAlign = TextAlignEnum.RightCenter
            .Styles.SelectedRowHeader.BackColor = System.Drawing.Color.Orange

            .Cols(0).DataType = GetType(Integer)
            If moProject.TrialBatchesCreated.GetValue Then
                ' Headers come from the first batch. Values are later written by position, so
                ' every batch must list its components in the same order.
                Dim loBatch As Batch = moProject.Batches(0)
                Dim leMix As MixComponent
                Dim lrow, lcol As Integer

                lrow = 1

                .Cols(0).Caption = "Batch ID"
                For Each leMix In loBatch.MixComponents.Items
                    Select Case leMix.MixComponentType
                        Case eMixComponentType.Admixture
                            .Cols.Add()
                            .Cols(.LastCol).Caption = leMix.Name.GetValue & _
                            " " & CType(leMix.Dosage, IPropertyUnits).Unit.ToString(True)
                        ' Air content has no column here because it is shown only in the
                        ' volumetric view.
                        Case eMixComponentType.AirContent 'skip volumetric values
                        Case Else
                            .Cols.Add()
                            .Cols(.LastCol).Caption = leMix.Name.GetValue & " " & _
                                CType(leMix.Gravimetric, IPropertyUnits).Unit.ToString(True)
                    End Select
                Next

                .Cols.Add()
                .Cols(.LastCol).Caption = "Total " & _
                CType(loBatch.TotalGravimetric, IPropertyUnits).Unit.ToString(True)

                .Cols.Add()
                .Cols(.LastCol).Caption = "Total Cost " & _
                CType(loBatch.TotalCost, IPropertyUnits).Unit.ToString(True)
                ' Example: components Cement, Water, Air, Admixture give columns ID, Cement,
                ' Water, Admixture, Total and Total Cost. Each row then fills columns 1 to 3.
                lrow = 1
                For Each loBatch In moProject.Batches.Items
                    .Item(lrow, 0) = loBatch.BatchID.GetValue
                    lcol = 1
                    For Each leMix In loBatch.MixComponents.Items
                        If leMix.MixComponentType = eMixComponentType.Admixture Then
                            .Item(lrow, lcol) = leMix.Dosage.ToString
                            lcol = lcol + 1
                        ElseIf leMix.MixComponentType = eMixComponentType.AirContent Then
                            'Skip volumetric values
                        Else
                            .Item(lrow, lcol) = leMix.Gravimetric.ToString
                            lcol = lcol + 1
                        End If
                    Next
                    ' The totals go into the two columns added last. With 6 columns these are
                    ' indexes 4 and 5.
                    .Item(lrow, .Cols.Count - 2) = loBatch.TotalGravimetric.ToString
                    .Item(lrow, .Cols.Count - 1) = loBatch.TotalCost.ToString

                    lrow = lrow + 1
                Next

            End If


            .AutoSizeCols()

            .Redraw = True
        End With

        Me.Ready = True

    End Sub
    Private Sub LoadVolumetric()

        Me.Ready = False

        With grdResults
            ' Redraw is suspended here, while LoadGravimetric uses the Redraw property instead.
            .SuspendRedraw()

            .Rows.Count = moProject.Batches.Length + 1
            .Rows.Fixed = 1
            .Cols.Count = 1
            .Cols.Fixed = 1

            .ShowSort = False
            .Styles.Fixed.TextAlign = TextAlignEnum.RightCenter
            .Styles.Normal.TextAlign = TextAlignEnum.RightCenter
            ' Unlike the gravimetric view, the selected column header is also highlighted.
            .Styles.SelectedColumnHeader.BackColor = System.Drawing.Color.Orange
            .Styles.SelectedRowHeader.BackColor = System.Drawing.Color.Orange

            .Cols(0).DataType = GetType(Integer)
            If moProject.TrialBatchesCreated.GetValue Then

                Dim loBatch As Batch
                Dim leMix As MixComponent
                Dim lrow, lcol As Integer

                lcol = 1

                .Cols(0).Caption = "Batch ID"
                loBatch = moProject.Batches(0)
                For Each leMix In loBatch.MixComponents.Items
                    ' Every component except admixtures gets a percentage column, including air
                    ' content. There are no total columns in this view.
                    If leMix.MixComponentType <> eMixComponentType.Admixture Then
                        .Cols.Add()
                        ' lcol counts the columns added after Batch ID, so Cols(lcol) is the
                        ' column just added.
                        .Cols(lcol).Caption = leMix.Name.GetValue & " (%)"

                        lcol = lcol + 1
                    End If
                Next

                lrow = 1

                For Each loBatch In moProject.Batches.Items
                    .Item(lrow, 0) = loBatch.BatchID.GetValue
                    lcol = 1
                    For Each leMix In loBatch.MixComponents.Items
                        If leMix.MixComponentType <> eMixComponentType.Admixture Then
                            ' Values are placed by the same non-admixture position as the headers,
                            ' so component order must match Batches(0).
                            .Item(lrow, lcol) = leMix.Volumetric.ToString
                            lcol = lcol + 1
                        End If
                    Next

                    lrow = lrow + 1
                Next

            End If

            .AutoSizeCols()

            .ResumeRedraw()
        End With

        Me.Ready = True

    End Sub
#End Region

End Class
