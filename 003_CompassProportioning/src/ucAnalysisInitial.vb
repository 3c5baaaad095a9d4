' Shows a project's initial mix analysis as a requirements grid, a mix proportions grid and a
' volume chart. LoadData is the entry point: InitGrids first writes the headers and row labels and
' hides optional rows, then, only when the project is marked analyzed, LoadGrids fills the value
' cells and the initial analysis draws the chart. Both grid methods read the project held in
' moProject, which only the constructor taking a Project sets. Row and column indexes in InitGrids
' and LoadGrids must stay in step, since one writes labels and the other writes values into the
' same cells.
Imports Compass.Common

Friend NotInheritable Class ucAnalysisInitial

    Inherits IContentControl


#Region " Code used to Support Form/Page Interactions "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Stores the project whose initial analysis this control displays; LoadData relies on it being
    ''' set here.
    ''' </summary>
    Public Sub New(ByVal aoProject As Project)
        MyBase.New()
        InitializeComponent()
        moProject = aoProject
    End Sub

#End Region

#Region " Code used to Drive the Form/Page "


    ''' <summary>
    ''' Ctrl+C or Ctrl+Insert copies the focused grid through the shared base-class routine, with
    ''' the sender passed as the grid to copy.
    ''' </summary>
    Private Sub grdProportions_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdProportions.KeyDown
        If e.Control And (e.KeyCode = Keys.C Or e.KeyCode = Keys.Insert) Then
            Me.CopyGridToClipboard(sender)
        End If
    End Sub
    ''' <summary>
    ''' Same copy shortcut as the proportions grid, so both grids behave alike.
    ''' </summary>
    Private Sub grdRequirements_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdRequirements.KeyDown
        If e.Control And (e.KeyCode = Keys.C Or e.KeyCode = Keys.Insert) Then
            Me.CopyGridToClipboard(sender)
        End If
    End Sub

    ''' <summary>
    ''' Labels are always rebuilt, so an unanalyzed project shows an empty but labelled layout
    ''' rather than stale values.
    ''' </summary>
    Friend Overrides Sub LoadData()
        InitGrids()
        If moProject.Analyzed.GetValue() Then
            LoadGrids()
            moProject.InitialAnalysis.DrawVolumeChart(chartVolume, moProject)
        End If
    End Sub

    ''' <summary>
    ''' Clearing only content keeps the grid's styles and layout while removing old labels and
    ''' values before they are rewritten.
    ''' </summary>
    Private Sub InitGrids()

        ' init mix proportion requirements grid
        With grdRequirements
            ' Redraw is turned off during the bulk writes so the grid repaints once when it is
            ' turned back on.
            .Redraw = False
            .Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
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
            .Redraw = False

            ' Eleven rows give a header row plus ten component rows, ending with Total at index
            ' 10, matching the indexes LoadGrids writes to.
            .Rows.Count = 11
            .Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
            .Item(0, 0) = "Mix Component"
            ' Mass and volume headers take their units from the Total properties, so the column
            ' headers follow the project's unit settings.
            .Item(0, 1) = "Mass " & CType(moProject.InitialAnalysis(ePropMixProportion.Total), IPropertyUnits).Unit.ToString(True)
            .Item(0, 2) = "Volume " & CType(moProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.Total), IPropertyUnits).Unit.ToString(True)
            .Item(0, 3) = "Volume (%)"
            ' Water, cement and air labels come from the analysis properties' own names, while
            ' aggregate and SCM labels come from the project's material names.
            .Item(1, 0) = CType(moProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.Water), IProperty).Name
            .Item(2, 0) = CType(moProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.Cement), IProperty).Name
            .Item(3, 0) = moProject.CoarseAggregate.Name.GetValue()
            .Item(4, 0) = moProject.FineAggregate.Name.GetValue()
            .Item(5, 0) = moProject.Aggregate3.Name.GetValue()
            .Item(6, 0) = moProject.Aggregate4.Name.GetValue()
            .Item(7, 0) = CType(moProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.Air), IProperty).Name
            .Item(8, 0) = moProject.SCM1.Name.ToString()
            .Item(9, 0) = moProject.SCM2.Name.ToString()
            .Item(10, 0) = "Total"

            ' Optional rows are hidden rather than removed so indexes stay fixed; for example with
            ' an aggregate count of 3, row 5 is shown and row 6 is hidden.
            .Rows(5).Visible = moProject.AggregateCount.GetValue() > 2
            .Rows(6).Visible = moProject.AggregateCount.GetValue() > 3
            ' SCM rows are shown only when that supplementary material is enabled in the project.
            .Rows(8).Visible = moProject.SCM1.Enabled.GetValue()
            .Rows(9).Visible = moProject.SCM2.Enabled.GetValue()

            .Redraw = True
        End With
    End Sub
    ''' <summary>
    ''' Writes values into the cells labelled by InitGrids; it is only called once the project has
    ''' been analyzed.
    ''' </summary>
    Private Sub LoadGrids()
        With moProject.InitialAnalysis
            ' load mix requirements
            grdRequirements.Redraw = False
            ' Column 1 holds each requirement's value as text and column 2 its unit.
            grdRequirements.Item(1, 1) = .Requirements.CompressiveStrength.ToString()
            grdRequirements.Item(2, 1) = .Requirements.Air.ToString()
            grdRequirements.Item(3, 1) = .Requirements.SlumpDefinitionItem.ToString()
            grdRequirements.Item(4, 1) = .Requirements.AggregateSize.ToString()
            grdRequirements.Item(5, 1) = .Requirements.WaterCementRatio.ToString()
            grdRequirements.Item(6, 1) = .Requirements.WaterCementitiousRatio.ToString()
            grdRequirements.Item(7, 1) = .Requirements.Paste.ToString()
            grdRequirements.Item(8, 1) = .Requirements.Mortar.ToString()
            grdRequirements.Item(9, 1) = .Requirements.FineCoarseRatio.ToString()
            grdRequirements.Item(10, 1) = .Requirements.DesignYield.ToString()

            grdRequirements.Item(1, 2) = CType(.Requirements.CompressiveStrength, IPropertyUnits).Unit.ToString()
            grdRequirements.Item(2, 2) = CType(.Requirements.Air, IPropertyUnits).Unit.ToString()
            grdRequirements.Item(3, 2) = CType(.Requirements.Slump, IPropertyUnits).Unit.ToString()
            ' Aggregate size and the ratio rows are shown without a unit.
            grdRequirements.Item(4, 2) = "" ' aggregate size
            grdRequirements.Item(5, 2) = "" ' water/cement
            grdRequirements.Item(6, 2) = "" ' water/cementitious
            grdRequirements.Item(7, 2) = CType(.Requirements.Paste, IPropertyUnits).Unit.ToString()
            grdRequirements.Item(8, 2) = CType(.Requirements.Mortar, IPropertyUnits).Unit.ToString()
            grdRequirements.Item(9, 2) = "" ' fine/coarse
            grdRequirements.Item(10, 2) = CType(.Requirements.DesignYield, IPropertyUnits).Unit.ToString()

            grdRequirements.Redraw = True
        End With

        With moProject.InitialAnalysis
            ' load mix proportions
            grdProportions.Redraw = False

            ' Column 1 takes the mass from the analysis's default indexer, column 2 the volume and
            ' column 3 the volume percentage, matching the headers set in InitGrids.
            grdProportions.Item(1, 1) = moProject.InitialAnalysis(ePropMixProportion.Water).ToString()
            grdProportions.Item(1, 2) = .ProportionByVolume(ePropMixProportion.Water).ToString()
            grdProportions.Item(1, 3) = .ProportionByVolumePercent(ePropMixProportion.Water).ToString()
            grdProportions.Item(2, 1) = moProject.InitialAnalysis(ePropMixProportion.Cement).ToString()
            grdProportions.Item(2, 2) = .ProportionByVolume(ePropMixProportion.Cement).ToString()
            grdProportions.Item(2, 3) = .ProportionByVolumePercent(ePropMixProportion.Cement).ToString()
            grdProportions.Item(3, 1) = moProject.InitialAnalysis(ePropMixProportion.CoarseAggregate).ToString()
            grdProportions.Item(3, 2) = .ProportionByVolume(ePropMixProportion.CoarseAggregate).ToString()
            grdProportions.Item(3, 3) = .ProportionByVolumePercent(ePropMixProportion.CoarseAggregate).ToString()
            grdProportions.Item(4, 1) = moProject.InitialAnalysis(ePropMixProportion.FineAggregate).ToString()
            grdProportions.Item(4, 2) = .ProportionByVolume(ePropMixProportion.FineAggregate).ToString()
            grdProportions.Item(4, 3) = .ProportionByVolumePercent(ePropMixProportion.FineAggregate).ToString()
            ' Values are written only for rows that InitGrids made visible; skipped rows stay
            ' blank after the earlier content clear.
            If moProject.AggregateCount.GetValue() > 2 Then
                grdProportions.Item(5, 1) = moProject.InitialAnalysis(ePropMixProportion.Aggregate3).ToString()
                grdProportions.Item(5, 2) = .ProportionByVolume(ePropMixProportion.Aggregate3).ToString()
                grdProportions.Item(5, 3) = .ProportionByVolumePercent(ePropMixProportion.Aggregate3).ToString()
            End If
            If moProject.AggregateCount.GetValue() > 3 Then
                grdProportions.Item(6, 1) = moProject.InitialAnalysis(ePropMixProportion.Aggregate4).ToString()
                grdProportions.Item(6, 2) = .ProportionByVolume(ePropMixProportion.Aggregate4).ToString()
                grdProportions.Item(6, 3) = .ProportionByVolumePercent(ePropMixProportion.Aggregate4).ToString()
            End If
            ' Air is given volume figures only, so its mass cell shows N/A.
            grdProportions.Item(7, 1) = "N/A"
            grdProportions.Item(7, 2) = .ProportionByVolume(ePropMixProportion.Air).ToString()
            grdProportions.Item(7, 3) = .ProportionByVolumePercent(ePropMixProportion.Air).ToString()
            ' SCM values are filled under the same enabled checks that control the rows'
            ' visibility.
            If moProject.SCM1.Enabled.GetValue() Then
                grdProportions.Item(8, 1) = moProject.InitialAnalysis(ePropMixProportion.SCM1).ToString()
                grdProportions.Item(8, 2) = .ProportionByVolume(ePropMixProportion.SCM1).ToString()
                grdProportions.Item(8, 3) = .ProportionByVolumePercent(ePropMixProportion.SCM1).ToString()
            End If
            If moProject.SCM2.Enabled.GetValue() Then
                grdProportions.Item(9, 1) = moProject.InitialAnalysis(ePropMixProportion.SCM2).ToString()
                grdProportions.Item(9, 2) = .ProportionByVolume(ePropMixProportion.SCM2).ToString()
                grdProportions.Item(9, 3) = .ProportionByVolumePercent(ePropMixProportion.SCM2).ToString()
            End If
            grdProportions.Item(10, 1) = moProject.InitialAnalysis(ePropMixProportion.Total).ToString()
            grdProportions.Item(10, 2) = .ProportionByVolume(ePropMixProportion.Total).ToString()
            ' The total percentage is written as fixed text rather than read from the analysis.
            grdProportions.Item(10, 3) = "100.0"

            ' Row heights are resized to fit the new values before drawing is turned back on.
            grdProportions.AutoSizeHeight()

            grdProportions.Redraw = True
        End With
    End Sub

#End Region

End Class
