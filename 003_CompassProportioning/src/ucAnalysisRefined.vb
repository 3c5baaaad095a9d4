' Shows the refined mix analysis of a project in a WinForms user control. Design requirements and
' recommended proportions appear in two grids, with a volume chart beside them, and the user can
' edit the adjustment type, water-cementitious ratio, cement, batch size and its unit, and the
' moisture correction. LoadData clears Ready, builds the grid labels, fills the inputs from
' moProject.RefinedAnalysis, calls LoadResults, sets which inputs are editable, and only then sets
' Ready again. Every handler checks Ready, so values pushed into controls during loading are not
' written back to the project. A user edit stores its value on RefinedAnalysis, sets a goStatus
' flag and usually calls LoadResults to redraw the grids and chart.
Imports Compass.ProjectDataProvider
Imports Compass.Common
Imports LORDATIX
Imports LORDATIX.Units

Friend NotInheritable Class ucAnalysisRefined

#Region "Constructors"

  ''' <summary>
  ''' Leaves moProject unassigned, while LoadData, LoadResults and every Ready-gated handler read
  ''' it, so those calls need the constructor that takes a project.
  ''' </summary>
  Public Sub New()
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' The project passed here is the one object that all reads and edits on this control go through.
  ''' </summary>
  Public Sub New(ByVal aoProject As Project)
    Me.InitializeComponent()
    moProject = aoProject
  End Sub
#End Region

#Region "Event Handlers"

  ''' <summary>
  ''' Copies the initial analysis's ratio and cement into the textboxes. When Ready is set and the
  ''' text differs, their TextChanged handlers fire, which stores these values as the refined
  ''' adjustments and refreshes the results.
  ''' </summary>
  Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
    txtWCRatio.Text = moProject.InitialAnalysis.Requirements.WaterCementitiousRatio.ToString()
    txtCement.Text = moProject.InitialAnalysis.Item(ePropMixProportion.Cement).ToString()
  End Sub

  Private Sub chkMoisture_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMoisture.CheckedChanged
    ' False while LoadData is pushing saved values into the controls, so setting
    ' chkMoisture.Checked there does not count as a user change.
    If Me.Ready Then
      ''Save the event src control
      Dim loSender As System.Windows.Forms.CheckBox = sender

      'log the action
      Globals.LogTrace(Me.Name, loSender.Name, loSender.Text)

      '-- update 
      moProject.RefinedAnalysis.Moisture.SetValue(loSender.Checked)

      '-- flag project as changed and continue
      goStatus.Changed = True

      '-- update 
      LoadResults()
    End If
  End Sub

  Private Sub grdRequirements_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdRequirements.KeyDown
    ' Ctrl+C and Ctrl+Insert both copy the grid. The same test is used for grdProportions below.
    If e.Control And (e.KeyCode = Keys.C Or e.KeyCode = Keys.Insert) Then CopyGridToClipboard(sender)
  End Sub

  Private Sub grdProportions_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdProportions.KeyDown
    If e.Control And (e.KeyCode = Keys.C Or e.KeyCode = Keys.Insert) Then CopyGridToClipboard(sender)
  End Sub

  Private Sub cboAdjustment_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAdjustment.SelectionChangeCommitted
    ' The combo is filled by InitDropDown during LoadData while Ready is False, so only a user
    ' commit gets past this check.
    If Me.Ready Then
      Dim loSender As ComboBox = sender

      'log it
      Globals.LogTrace(Me.Name, loSender.Name, loSender.SelectedItem.ToString())
      ' The item is expected to be a DefinitionItem. Its Value, not its display text, is what is
      ' stored as the adjustment type.
      moProject.RefinedAnalysis.AdjustmentType.SetValue(DirectCast(loSender.SelectedItem, Compass.Common.DefinitionItem).Value)

      ' mark dirty
      goStatus.Changed = True

      '-- update selection
      EnableAdjustments()
      ' EnableAdjustments runs first so the editable inputs match the new type before the results
      ' are redrawn. For example, choosing Cementitious enables txtCement and Reset and disables
      ' txtWCRatio.
      LoadResults()
    End If
  End Sub

  ''' <summary>
  ''' TextChanged fires on every keystroke. Each partial text is parsed with Globals.StringToSingle,
  ''' stored, and the results are reloaded, so typing a value stores every intermediate string's
  ''' parsed number in turn.
  ''' </summary>
  Private Sub txtWCRatio_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWCRatio.TextChanged
    If Me.Ready Then
      Dim loSender As TextBox = sender

      'log it
      Globals.LogTrace(Me.Name, loSender.Name, loSender.Text)

      moProject.RefinedAnalysis.Adjustment(ePropMixAdjustment.WaterCementitiousRatio).SetValue(Globals.StringToSingle(loSender.Text))
      goStatus.Changed = True
      LoadResults()
    End If

  End Sub

  Private Sub txtCement_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCement.TextChanged
    If Me.Ready Then
      Dim loSender As TextBox = sender

      'log it
      Globals.LogTrace(Me.Name, loSender.Name, loSender.Text)
      ' Same pattern as the ratio box, but the value goes into the Cement adjustment slot.
      moProject.RefinedAnalysis.Adjustment(ePropMixAdjustment.Cement).SetValue(Globals.StringToSingle(loSender.Text))
      goStatus.Changed = True
      LoadResults()
    End If
  End Sub

  Private Sub txtBatchSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBatchSize.TextChanged
    If Me.Ready Then
      Dim loSender As TextBox = sender

      'log it
      Globals.LogTrace(Me.Name, loSender.Name, loSender.Text)
      ' The number is stored in whatever unit BatchSize currently has. The unit control changes
      ' that unit separately.
      moProject.RefinedAnalysis.BatchSize.SetValue(Globals.StringToSingle(loSender.Text))
      goStatus.Changed = True
      LoadResults()
    End If

  End Sub

  ''' <summary>
  ''' Changing the unit converts or relabels the stored batch size, depending on e.Convert, and then
  ''' redisplays it. This sets NotSaved rather than Changed and does not call LoadResults.
  ''' </summary>
  Private Sub unitBatchSize_UnitChanged(ByVal sender As Object, ByVal e As LORDATIX.Units.UnitChangedArgs) Handles unitBatchSize.UnitChanged
    If Me.Ready Then
      Dim loSender As LORDATIX.Units.UnitControl = sender

      'log it
      Globals.LogTrace(Me.Name, loSender.Name, loSender.SelectedItem.ToString())
      moProject.RefinedAnalysis.BatchSize.SetUnit(e.NewUnit, e.Convert)
      goStatus.NotSaved = True
      ' Ready is cleared around the text assignment so txtBatchSize_TextChanged does not parse the
      ' redisplayed text back into BatchSize or log it as a user edit.
      Me.Ready = False
      Me.txtBatchSize.Text = moProject.RefinedAnalysis.BatchSize.ToString()
      Me.Ready = True

    End If
  End Sub

#End Region

#Region "Helper Methods"
  ''' <summary>
  ''' Maps the stored adjustment type onto which inputs are enabled. Only the matching textbox and
  ''' its label are enabled, and Reset is enabled whenever an adjustment is active.
  ''' </summary>
  Private Sub EnableAdjustments()

    Dim lbWC As Boolean                  'modify W:C adjustment flag
    Dim lbCement As Boolean              'modify Mass adjustment flag
    Dim lbWCRatio As Boolean             'modify Paste adjustment flag
    Dim lbReset As Boolean              'reset button adjustment flag

    '-- which adjustment turned on
    Select Case moProject.RefinedAnalysis.AdjustmentType.GetValue
      ' There is no Case Else, so any other value leaves every flag at its Boolean default of
      ' False, which disables all inputs.
      Case Enumerations.eMixAdjustment.None
        lbWC = False
        lbCement = False
        lbWCRatio = False
        lbReset = False
      Case Enumerations.eMixAdjustment.WaterToCementitiousRatio
        lbWC = True
        lbCement = False
        lbWCRatio = False
        lbReset = True
      Case Enumerations.eMixAdjustment.Cementitious
        lbWC = False
        lbCement = True
        lbWCRatio = False
        lbReset = True
    End Select

    '-- now enable/disable
    lblWCRatio.Enabled = lbWC
    txtWCRatio.Enabled = lbWC
    lblCement.Enabled = lbCement
    txtCement.Enabled = lbCement
    btnReset.Enabled = lbReset

  End Sub

  ''' <summary>
  ''' Sets up the two grids' headers and row labels and clears their cell contents. LoadResults
  ''' calls it again to blank the grids when no refined analysis exists.
  ''' </summary>
  Private Sub InitGrids()

    With grdRequirements
      'turn off redraw, clear, create column headers
      .Redraw = False
      ' grdRequirements gets no row count here, so it must already have at least 11 rows (header
      ' plus rows 1 to 10) for the label assignments below.
      .Clear(C1.Win.C1FlexGrid.ClearFlags.Content)

      'column headers
      .Item(0, 0) = "Requirement"
      .Item(0, 1) = "Value"
      .Item(0, 2) = "Unit"


      .Item(1, 0) = "Design 28-day Compressive Strength"
      .Item(2, 0) = "Design Air Content"
      .Item(3, 0) = "Design Slump"
      .Item(4, 0) = "Maximum Aggregate Size"
      .Item(5, 0) = "Water to Cement Ratio"
      .Item(6, 0) = "Water to Cementitious Ratio"
      .Item(7, 0) = "Paste Content"
      .Item(8, 0) = "Mortar Content"
      .Item(9, 0) = "Fine to Coarse Aggregate Ratio"
      .Item(10, 0) = "Design Yield"
      .Redraw = True

    End With

    With grdProportions
      'turn off redraw, clear, create column headers
      .Redraw = False

      'set number of rows
      .Rows.Count = 11

      'clear and then set headers
      .Clear(C1.Win.C1FlexGrid.ClearFlags.Content)

      'column headers
      .Item(0, 0) = "Mix Component"
      ' The column headers take their unit text from the Total entries, so the units are fixed
      ' each time InitGrids runs.
      .Item(0, 1) = "Mass " & moProject.RefinedAnalysis.Item(ePropMixProportion.Total).Unit.ToString(True)
      .Item(0, 2) = "Volume " & moProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.Total).Unit.ToString(True)
      .Item(0, 3) = "Volume (%)"

      'initialize labels
      .Item(1, 0) = moProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.Water).Name
      .Item(2, 0) = moProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.Cement).Name
      .Item(3, 0) = moProject.CoarseAggregate.Name.GetValue
      .Item(4, 0) = moProject.FineAggregate.Name.GetValue
      .Item(5, 0) = moProject.Aggregate3.Name.GetValue
      .Item(6, 0) = moProject.Aggregate4.Name.GetValue
      .Item(7, 0) = moProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.Air).Name
      .Item(8, 0) = moProject.SCM1.Name.ToString
      .Item(9, 0) = moProject.SCM2.Name.ToString
      '10 is the total
      .Item(10, 0) = "Total"

      'set visibility
      .Rows(5).Visible = moProject.AggregateCount.GetValue > 2
      ' These visibility rules match the If tests in LoadResults. Rows 5 and 6 show the third and
      ' fourth aggregates only when AggregateCount is above 2 or 3, and rows 8 and 9 show only
      ' enabled SCMs.
      .Rows(6).Visible = moProject.AggregateCount.GetValue > 3
      .Rows(8).Visible = moProject.SCM1.Enabled.GetValue
      .Rows(9).Visible = moProject.SCM2.Enabled.GetValue

      'turn on redraw
      .Redraw = True

    End With
  End Sub

#End Region

#Region "Subclassed Methods"

  Friend Overrides Sub LoadData()

    ' Ready stays False until the end so every control assignment below skips the write-back
    ' handlers.
    Me.Ready = False

    'initialize and clear grids
    InitGrids()

    'initialize controls
    InitDropDown(cboAdjustment, moProject.RefinedAnalysis.AdjustmentType)
    ' The & in the label text gives it a keyboard access key, which in WinForms moves focus to the
    ' next control in tab order.
    lblCement.Text = "&Cement " & moProject.RefinedAnalysis.Adjustment(ePropMixAdjustment.Cement).Unit.ToString(True)
    lblBatchSize.Text = "&Batch Size " & moProject.RefinedAnalysis.BatchSize.Unit.ToString(True)
    InitUnitControl(unitBatchSize, moProject.RefinedAnalysis.BatchSize)

    'load the results
    LoadResults()

    'initialize textboxes
    txtWCRatio.Text = moProject.RefinedAnalysis.Adjustment(ePropMixAdjustment.WaterCementitiousRatio).ToString()
    ' These assignments happen after LoadResults and while Ready is False, so they only display
    ' the stored values.
    txtCement.Text = moProject.RefinedAnalysis.Adjustment(ePropMixAdjustment.Cement).ToString()
    txtBatchSize.Text = moProject.RefinedAnalysis.BatchSize.ToString()
    chkMoisture.Checked = moProject.RefinedAnalysis.Moisture.GetValue

    'choose which adjustment values are editable
    EnableAdjustments()

    ' Setting Ready last means handlers react only to later user edits.
    Me.Ready = True

  End Sub

  ''' <summary>
  ''' Fills both grids and the chart when the project's AnalyzedRefined flag is set. Otherwise it
  ''' calls InitGrids to wipe the cell contents and clears the chart's series. It does not change
  ''' Ready, so during LoadData the handlers stay suppressed.
  ''' </summary>
  Private Sub LoadResults()
    'NOTE: this method should not change the ready state

    If moProject.AnalyzedRefined.GetValue Then

      'load requirements
      With moProject.RefinedAnalysis
        grdRequirements.Redraw = False
        'values
        grdRequirements.Item(1, 1) = .Requirements.CompressiveStrength.ToString()
        grdRequirements.Item(2, 1) = .Requirements.Air.ToString()
        ' The slump value shows the definition item's text, while its unit cell below comes from
        ' the Slump quantity.
        grdRequirements.Item(3, 1) = .Requirements.SlumpDefinitionItem.ToString()
        grdRequirements.Item(4, 1) = .Requirements.AggregateSize.ToString()
        grdRequirements.Item(5, 1) = .Requirements.WaterCementRatio.ToString()
        grdRequirements.Item(6, 1) = .Requirements.WaterCementitiousRatio.ToString()
        grdRequirements.Item(7, 1) = .Requirements.Paste.ToString()
        grdRequirements.Item(8, 1) = .Requirements.Mortar.ToString()
        grdRequirements.Item(9, 1) = .Requirements.FineCoarseRatio.ToString()
        grdRequirements.Item(10, 1) = .Requirements.DesignYield.ToString()

        'units
        grdRequirements.Item(1, 2) = .Requirements.CompressiveStrength.Unit.ToString()
        grdRequirements.Item(2, 2) = .Requirements.Air.Unit.ToString()
        grdRequirements.Item(3, 2) = .Requirements.Slump.Unit.ToString()
        ' Rows 4, 5, 6 and 9 get empty unit cells.
        grdRequirements.Item(4, 2) = ""
        grdRequirements.Item(5, 2) = ""
        grdRequirements.Item(6, 2) = ""
        grdRequirements.Item(7, 2) = .Requirements.Paste.Unit.ToString()
        grdRequirements.Item(8, 2) = .Requirements.Mortar.Unit.ToString()
        grdRequirements.Item(9, 2) = ""
        grdRequirements.Item(10, 2) = .Requirements.DesignYield.Unit.ToString()

        grdRequirements.Redraw = True
      End With

      ' Each component row shows mass, absolute volume and volume percentage, in columns 1, 2 and
      ' 3.
      With moProject.RefinedAnalysis

        'change the recommended mix proportions title
        If .Moisture.GetValue Then
          ' The heading shows whether the proportions are corrected for aggregate moisture or
          ' given at SSD.
          lblRecommended.Text = "Recommended Mix Proportions (Corrected for Aggregate Moisture)"
        Else
          lblRecommended.Text = "Recommended Mix Proportions (SSD)"
        End If

        'load proportions mass
        grdProportions.Redraw = False

        grdProportions.Item(1, 1) = .Item(ePropMixProportion.Water).ToString
        grdProportions.Item(1, 2) = .ProportionByVolume(ePropMixProportion.Water).ToString
        grdProportions.Item(1, 3) = .ProportionByVolumePercent(ePropMixProportion.Water).ToString

        grdProportions.Item(2, 1) = .Item(ePropMixProportion.Cement).ToString
        grdProportions.Item(2, 2) = .ProportionByVolume(ePropMixProportion.Cement).ToString
        grdProportions.Item(2, 3) = .ProportionByVolumePercent(ePropMixProportion.Cement).ToString

        grdProportions.Item(3, 1) = .Item(ePropMixProportion.CoarseAggregate).ToString
        grdProportions.Item(3, 2) = .ProportionByVolume(ePropMixProportion.CoarseAggregate).ToString
        grdProportions.Item(3, 3) = .ProportionByVolumePercent(ePropMixProportion.CoarseAggregate).ToString

        grdProportions.Item(4, 1) = .Item(ePropMixProportion.FineAggregate).ToString
        grdProportions.Item(4, 2) = .ProportionByVolume(ePropMixProportion.FineAggregate).ToString
        grdProportions.Item(4, 3) = .ProportionByVolumePercent(ePropMixProportion.FineAggregate).ToString

        ' Optional rows are filled under the same conditions that set their visibility in
        ' InitGrids. Skipped rows keep the contents InitGrids cleared.
        If moProject.AggregateCount.GetValue > 2 Then
          grdProportions.Item(5, 1) = .Item(ePropMixProportion.Aggregate3).ToString
          grdProportions.Item(5, 2) = .ProportionByVolume(ePropMixProportion.Aggregate3).ToString
          grdProportions.Item(5, 3) = .ProportionByVolumePercent(ePropMixProportion.Aggregate3).ToString
        End If

        If moProject.AggregateCount.GetValue > 3 Then
          grdProportions.Item(6, 1) = .Item(ePropMixProportion.Aggregate4).ToString
          grdProportions.Item(6, 2) = .ProportionByVolume(ePropMixProportion.Aggregate4).ToString
          grdProportions.Item(6, 3) = .ProportionByVolumePercent(ePropMixProportion.Aggregate4).ToString
        End If

        ' Air has a volume but no mass, so its mass cell is fixed text.
        grdProportions.Item(7, 1) = "N/A"
        grdProportions.Item(7, 2) = .ProportionByVolume(ePropMixProportion.Air).ToString
        grdProportions.Item(7, 3) = .ProportionByVolumePercent(ePropMixProportion.Air).ToString

        If moProject.SCM1.Enabled.GetValue Then
          grdProportions.Item(8, 1) = .Item(ePropMixProportion.SCM1).ToString
          grdProportions.Item(8, 2) = .ProportionByVolume(ePropMixProportion.SCM1).ToString
          grdProportions.Item(8, 3) = .ProportionByVolumePercent(ePropMixProportion.SCM1).ToString
        End If

        If moProject.SCM2.Enabled.GetValue Then
          grdProportions.Item(9, 1) = .Item(ePropMixProportion.SCM2).ToString
          grdProportions.Item(9, 2) = .ProportionByVolume(ePropMixProportion.SCM2).ToString
          grdProportions.Item(9, 3) = .ProportionByVolumePercent(ePropMixProportion.SCM2).ToString
        End If

        grdProportions.Item(10, 1) = .Item(ePropMixProportion.Total).ToString
        grdProportions.Item(10, 2) = .ProportionByVolume(ePropMixProportion.Total).ToString
        ' The total percentage is a constant string and is not computed from the component
        ' percentages.
        grdProportions.Item(10, 3) = "100.0"

        ' Redraw is turned back on once every cell is written, so the grid repaints once. The
        ' volume chart is drawn from the same analysis after this.
        grdProportions.Redraw = True

      End With

      '-- draw the volume chart
      moProject.RefinedAnalysis.DrawVolumeChart(chartVolume, moProject)

    Else

      'clear grids
      InitGrids()

      'clear chart
      chartVolume.ChartGroups.Group0.ChartData.SeriesList.Clear()
    End If

  End Sub
#End Region

End Class
