''' <summary>
''' Holds one mix analysis read from an XML node. It has a set of requirements and four property
''' collections keyed by ePropMixProportion: each ingredient's proportion by mass, by volume, and as
''' mass and volume percentages. The constructor reads each collection from a named child path, and
''' Save writes it back to a child node of the same name, so the XML layout must match in both
''' directions. Unit-system and digit-grouping changes are passed down to the contained collections.
''' DrawVolumeChart shows the volume percentages as a 3-D pie chart.
''' </summary>
Public Class Analysis
  Private moRequirements As MixRequirements
  Private moProportionsByMass As Common.Properties
  Private moProportionsByVolume As Common.Properties
  Private moProportionsByMassPercent As Common.Properties
  Private moProportionsByVolumePercent As Common.Properties

#Region "Private Methods"
  ''' <summary>
  ''' Default property, so analysis(id) returns the mass proportion. DirectCast throws
  ''' InvalidCastException if the stored property is not a TGSingle, and the same holds for every
  ''' accessor below.
  ''' </summary>
  Default Friend ReadOnly Property ProportionByMass(ByVal aiID As ePropMixProportion) As Common.TGSingle
    Get
      Return DirectCast(moProportionsByMass(aiID), Common.TGSingle)
    End Get
  End Property

  ''' <summary>
  ''' Returns the same value as the default property, for callers that name the member.
  ''' </summary>
  Friend ReadOnly Property Item(ByVal aiID As ePropMixProportion) As Common.TGSingle
    Get
      Return ProportionByMass(aiID)
    End Get
  End Property

  Public ReadOnly Property ProportionByVolume(ByVal aiID As ePropMixProportion) As Common.TGSingle
    Get
      Return DirectCast(moProportionsByVolume(aiID), Common.TGSingle)
    End Get
  End Property
#End Region

#Region "Properties"
  Friend ReadOnly Property Requirements() As MixRequirements
    Get
      Return moRequirements
    End Get
  End Property

  Public ReadOnly Property ProportionByMassPercent(ByVal aiID As ePropMixProportion) As Common.TGSingle
    Get
      Return DirectCast(moProportionsByMassPercent(aiID), Common.TGSingle)
    End Get
  End Property

  Public ReadOnly Property ProportionByVolumePercent(ByVal aiID As ePropMixProportion) As Common.TGSingle
    Get
      Return DirectCast(moProportionsByVolumePercent(aiID), Common.TGSingle)
    End Get
  End Property
#End Region

#Region "Private Methods"
  ''' <summary>
  ''' Rebuilds the chart completely. Styles are set with Repaint off so the control does not redraw
  ''' after each change. Then nine single-point series are created, one per ingredient, and Repaint
  ''' is turned back on at the end.
  ''' </summary>
  Friend Sub DrawVolumeChart(ByVal aoChart As C1.Win.C1Chart.C1Chart, ByVal aoProject As Project)
    Dim liIndex As Int32
    With aoChart
      .Repaint = False
      .UseAntiAliasedGraphics = True
      .BackColor = Color.White

      .ChartGroups.Group0.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Pie
      .ChartGroups.Group0.LegendReversed = True
      ' Start angle of the first slice, in degrees.
      .ChartGroups.Group0.Pie.Start = 90
      .ChartGroups.Group0.ShowOutline = True
      .ChartGroups.Group0.Use3D = True

      .ChartArea.Margins.SetMargins(0, 0, 0, 0)
      .ChartArea.PlotArea.ForeColor = Color.DarkGray
      .ChartArea.PlotArea.View3D.Depth = 12
      .ChartArea.PlotArea.View3D.Elevation = 50
      .ChartArea.PlotArea.Boxed = False

      .ChartArea.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Double
      .ChartArea.Style.Border.Rounding.All = 0

      .Legend.Text = "Volumetric (%)"
      .Legend.Visible = True

      .Style.Border.Color = Color.DarkGray
      .Style.Border.Thickness = 2
      .Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Solid
    End With

    With aoChart.ChartGroups.Group0.ChartData.SeriesList
      ' Clearing first keeps repeated calls from piling up extra series.
      .Clear()

      ' Each series holds one point at X = 1. In a pie chart every series becomes one slice, whose
      ' size is the Y value assigned further down.
      For liIndex = 0 To 8	' add 9 chart data series
        .AddNewSeries()

        .Item(liIndex).X.Length = 1
        .Item(liIndex).X(0) = 1
        .Item(liIndex).Y.Length = 1

        .Item(liIndex).FillStyle.FillType = C1.Win.C1Chart.FillTypeEnum.Gradient
        .Item(liIndex).FillStyle.GradientStyle = C1.Win.C1Chart.GradientStyleEnum.FromCenter

        ' Pulls every slice out from the centre by the same amount.
        .Item(liIndex).Offset = 15

        .Item(liIndex).FillStyle.Color1 = Color.OldLace
      Next

      ' The series index fixes the ingredient: 0 air, 1 SCM2, 2 SCM1, 3 Aggregate4, 4 Aggregate3,
      ' 5 fine, 6 coarse, 7 cement, 8 water. The colour, label and value lines for an index must
      ' stay in step.
      .Item(0).FillStyle.Color2 = Color.White
      .Item(1).FillStyle.Color2 = Color.Violet
      .Item(2).FillStyle.Color2 = Color.Indigo
      .Item(3).FillStyle.Color2 = Color.Green
      .Item(4).FillStyle.Color2 = Color.Orange
      .Item(5).FillStyle.Color2 = Color.Red
      .Item(6).FillStyle.Color2 = Color.Gold
      .Item(7).FillStyle.Color2 = Color.Gray
      .Item(8).FillStyle.Color2 = Color.Blue

      ' Air, cement and water take their label from the property name. The other slices use the
      ' material names held by the project.
      .Item(0).Label = ProportionByVolumePercent(ePropMixProportion.Air).Name
      .Item(1).Label = aoProject.SCM2.Name.GetValue
      .Item(2).Label = aoProject.SCM1.Name.GetValue
      .Item(3).Label = aoProject.Aggregate4.Name.GetValue
      .Item(4).Label = aoProject.Aggregate3.Name.GetValue
      .Item(5).Label = aoProject.FineAggregate.Name.GetValue
      .Item(6).Label = aoProject.CoarseAggregate.Name.GetValue
      .Item(7).Label = ProportionByVolumePercent(ePropMixProportion.Cement).Name
      .Item(8).Label = ProportionByVolumePercent(ePropMixProportion.Water).Name
      .Item(0).Y(0) = ProportionByVolumePercent(ePropMixProportion.Air).GetValue
      .Item(1).Y(0) = ProportionByVolumePercent(ePropMixProportion.SCM2).GetValue
      .Item(2).Y(0) = ProportionByVolumePercent(ePropMixProportion.SCM1).GetValue
      .Item(3).Y(0) = ProportionByVolumePercent(ePropMixProportion.Aggregate4).GetValue
      .Item(4).Y(0) = ProportionByVolumePercent(ePropMixProportion.Aggregate3).GetValue
      .Item(5).Y(0) = ProportionByVolumePercent(ePropMixProportion.FineAggregate).GetValue
      .Item(6).Y(0) = ProportionByVolumePercent(ePropMixProportion.CoarseAggregate).GetValue
      .Item(7).Y(0) = ProportionByVolumePercent(ePropMixProportion.Cement).GetValue
      .Item(8).Y(0) = ProportionByVolumePercent(ePropMixProportion.Water).GetValue

      ' do not draw series if not required based on proportions
      If ProportionByMassPercent(ePropMixProportion.Aggregate3).GetValue = 0 And _
        ProportionByVolume(ePropMixProportion.Aggregate3).GetValue = 0 Then
        ' A slice is hidden only when both the mass percentage and the volume proportion are zero;
        ' VB's And evaluates both sides. Aggregate3 maps to series 4, Aggregate4 to series 3, SCM1
        ' to series 2 and SCM2 to series 1.
        .Item(4).Display = C1.Win.C1Chart.SeriesDisplayEnum.Hide
      End If

      If ProportionByMassPercent(ePropMixProportion.Aggregate4).GetValue = 0 And _
        ProportionByVolume(ePropMixProportion.Aggregate4).GetValue = 0 Then
        .Item(3).Display = C1.Win.C1Chart.SeriesDisplayEnum.Hide
      End If

      If ProportionByMassPercent(ePropMixProportion.SCM1).GetValue = 0 And _
        ProportionByVolume(ePropMixProportion.SCM1).GetValue = 0 Then
        .Item(2).Display = C1.Win.C1Chart.SeriesDisplayEnum.Hide
      End If

      If ProportionByMassPercent(ePropMixProportion.SCM2).GetValue = 0 And _
        ProportionByVolume(ePropMixProportion.SCM2).GetValue = 0 Then
        .Item(1).Display = C1.Win.C1Chart.SeriesDisplayEnum.Hide
      End If
    End With

    aoChart.Repaint = True
  End Sub
#End Region

#Region "Constructor"
  ''' <summary>
  ''' Each collection is built from the Property children under its named element. Requirements is
  ''' built from a single child node.
  ''' </summary>
  Friend Sub New(ByVal aoNode As Xml.XmlNode)
    moRequirements = New MixRequirements(aoNode.SelectSingleNode("Requirements"))
    moProportionsByMass = New Common.Properties(aoNode.SelectNodes("ProportionsByMass/Property"))
    moProportionsByVolume = New Common.Properties(aoNode.SelectNodes("ProportionsByVolume/Property"))
    moProportionsByMassPercent = New Common.Properties(aoNode.SelectNodes("ProportionsByMassPercent/Property"))
    moProportionsByVolumePercent = New Common.Properties(aoNode.SelectNodes("ProportionsByVolumePercent/Property"))
  End Sub
#End Region

#Region "Properties"
  ''' <summary>
  ''' Forwards the flag to the requirements and to all four proportion collections.
  ''' </summary>
  Friend WriteOnly Property DigitGrouping() As Boolean
    Set(ByVal Value As Boolean)
      moRequirements.DigitGrouping = Value
      moProportionsByMass.DigitGrouping = Value
      moProportionsByVolume.DigitGrouping = Value
      moProportionsByMassPercent.DigitGrouping = Value
      moProportionsByVolumePercent.DigitGrouping = Value
    End Set
  End Property
#End Region

#Region "Public Methods"
  ''' <summary>
  ''' Writes each part into an existing child node of the same name, so aoAnalysisNode must already
  ''' contain all five elements.
  ''' </summary>
  Friend Overridable Sub Save(ByVal aoAnalysisNode As Xml.XmlNode)
    moRequirements.Save(aoAnalysisNode.SelectSingleNode("Requirements"))
    moProportionsByMass.Save(aoAnalysisNode.SelectSingleNode("ProportionsByMass"))
    moProportionsByVolume.Save(aoAnalysisNode.SelectSingleNode("ProportionsByVolume"))
    moProportionsByMassPercent.Save(aoAnalysisNode.SelectSingleNode("ProportionsByMassPercent"))
    moProportionsByVolumePercent.Save(aoAnalysisNode.SelectSingleNode("ProportionsByVolumePercent"))
  End Sub

  ''' <summary>
  ''' Only the requirements and the mass and volume collections are switched. The two percentage
  ''' collections are not given the unit flag.
  ''' </summary>
  Friend Overridable Sub SetUnitSystem(ByVal abMetric As Boolean)
    moRequirements.SetUnitSystem(abMetric)
    moProportionsByMass.SetUnitSystem(abMetric)
    moProportionsByVolume.SetUnitSystem(abMetric)
  End Sub
#End Region
End Class
