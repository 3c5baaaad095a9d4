''' <summary>
''' Represents one batch: a property set addressed by enum ID (run and batch IDs, total cost, total
''' gravimetric, desirability) plus its mix components and output factors. It is built either from
''' an XML node's Property children and its MixComponents and OutputFactors subnodes, or, when a
''' positive component count is passed, as an empty batch of that size whose properties take the
''' current unit system. Digit-grouping and unit-system changes go to the properties, to each
''' component and to each output factor. Save fills a copy of the Blank/Batch template and appends
''' it to the given node. InitChart sets up a 3D pie once. DrawChart then adds one slice per
''' non-admixture component, sized by its volumetric value.
''' </summary>
Friend NotInheritable Class Batch

#Region "Privates"
	Private moProperties As Common.Properties
	Private moMixComponents As MixComponents
	Private moOutputFactors As OutputFactors
#End Region

#Region "Property Enumerations"

	Private Enum eProperty
		RunID = 1
		BatchID = 2
		TotalCost = 3
		TotalGravimetric = 4
		Desirability = 5
	End Enum
#End Region

	Private ReadOnly Property Item(ByVal aiID As eProperty) As Common.IProperty
		Get
			Return moProperties.Item(aiID)
		End Get
	End Property

	Friend ReadOnly Property RunID() As Common.TGInt32
		Get
			Return Me.Item(eProperty.RunID)
		End Get
	End Property
	Friend ReadOnly Property BatchID() As Common.TGInt32
		Get
			Return Me.Item(eProperty.BatchID)
		End Get
	End Property
	Friend ReadOnly Property TotalCost() As Common.TGSingle
		Get
			Return Me.Item(eProperty.TotalCost)
		End Get
	End Property
	Friend ReadOnly Property TotalGravimetric() As Common.TGSingle
		Get
			Return Me.Item(eProperty.TotalGravimetric)
		End Get
	End Property
	Friend ReadOnly Property Desirability() As Common.TGInt32
		Get
			Return Me.Item(eProperty.Desirability)
		End Get
	End Property

	Friend ReadOnly Property MixComponents() As MixComponents
		Get
			Return moMixComponents
		End Get
	End Property

	Friend ReadOnly Property OutputFactors() As OutputFactors
		Get
			Return moOutputFactors
		End Get
	End Property

	Friend Sub New(ByVal aoNode As Xml.XmlNode, Optional ByVal aiNumComponents As Integer = 0)
		moProperties = New Common.Properties(aoNode.SelectNodes("Property"))

		If aiNumComponents > 0 Then
			moMixComponents = New MixComponents(aiNumComponents)
			moProperties.SetUnitSystem(gbMetric)
			moOutputFactors = New OutputFactors
		Else
			moMixComponents = New MixComponents(aoNode.SelectSingleNode("MixComponents"))
			moOutputFactors = New OutputFactors(aoNode.SelectSingleNode("OutputFactors"))
		End If
	End Sub

	Friend WriteOnly Property DigitGrouping() As Boolean
		Set(ByVal Value As Boolean)
			moProperties.DigitGrouping = Value

			For Each loComp As MixComponent In moMixComponents.Items
				loComp.DigitGrouping = Value
			Next
			For Each loOutputFact As OutputFactor In moOutputFactors.Items
				loOutputFact.DigitGrouping = Value
			Next
		End Set
	End Property

	Private Function AddChartLabel(ByVal aoChart As C1.Win.C1Chart.C1Chart) As C1.Win.C1Chart.Label
		' ==========================================================================================
		' Setup Labels
		Dim loLabel As C1.Win.C1Chart.Label = aoChart.ChartLabels.LabelsCollection.AddNewLabel
		With loLabel
			.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex
			.AttachMethodData.GroupIndex = 0
			.Compass = C1.Win.C1Chart.LabelCompassEnum.East
			.Connected = True
			.Offset = 20
			.Visible = True
		End With
		Return loLabel
	End Function
	Friend Shared Sub InitChart(ByVal aoChart As C1.Win.C1Chart.C1Chart)
		' ==========================================================================================
		' Setup Chart Appearance
		With aoChart
			.Repaint = False
			.BackColor = Color.White

			.Footer.Style.Font = New Font(.Font.FontFamily.Name, .Font.Size + 2, FontStyle.Bold)
			.Footer.Text = ""
			.Footer.Visible = True

			.Legend.Text = "Volumetric (%)"
			.Legend.Visible = True

			.UseAntiAliasedGraphics = True

			.ChartGroups.Group0.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Pie
			.ChartGroups.Group0.LegendReversed = True
			.ChartGroups.Group0.Pie.Start = 90
			.ChartGroups.Group0.ShowOutline = True
			.ChartGroups.Group0.Use3D = True

			.ChartGroups.Group0.ChartData.SeriesList.Clear()

			.ChartArea.Margins.SetMargins(0, 0, 0, 0)
			.ChartArea.PlotArea.ForeColor = Color.DarkGray
			.ChartArea.PlotArea.View3D.Depth = 12
			.ChartArea.PlotArea.View3D.Elevation = 50
			.ChartArea.PlotArea.Boxed = False

			.ChartArea.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Sunken
			.ChartArea.Style.Border.Rounding.All = 0

			.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Inset
			.Style.Border.Color = Color.DarkGray
			.Style.Border.Rounding.All = 10
			.Style.Border.Thickness = 2
			.Repaint = True
		End With

	End Sub

	Friend Sub DrawChart(ByVal aoChart As C1.Win.C1Chart.C1Chart, ByVal asFooterText As String)

		Dim liAggCount As Integer
		Dim liFibCount As Integer
		Dim liSCMCount As Integer
		Dim loSeries As C1.Win.C1Chart.ChartDataSeries
		With aoChart
			.Repaint = False
			.Footer.Text = asFooterText & " " & Me.BatchID.ToString


			' ==========================================================================================
			' Setup Data Series

			Dim loSeriesList As C1.Win.C1Chart.ChartDataSeriesCollection
			loSeriesList = .ChartGroups.Group0.ChartData.SeriesList
			loSeriesList.Clear()

			For Each loMixComponent As MixComponent In Me.MixComponents.Items
				If loMixComponent.MixComponentType <> eMixComponentType.Admixture Then
					loSeries = loSeriesList.AddNewSeries
					With loSeries
						.FillStyle.Color1 = Color.OldLace
						.FillStyle.FillType = C1.Win.C1Chart.FillTypeEnum.MultiColor
						.FillStyle.GradientStyle = C1.Win.C1Chart.GradientStyleEnum.Vertical
						.Label = loMixComponent.Name.GetValue
						.Offset = 15
						.X.Length = 1
						.X.Item(0) = 1
						.Y.Length = 1
						.Y.Item(0) = loMixComponent.Volumetric.GetValue
						Select Case loMixComponent.MixComponentType
							Case eMixComponentType.Water
								.FillStyle.Color2 = Color.Blue
							Case eMixComponentType.Cement
								.FillStyle.Color2 = Color.Gray
							Case eMixComponentType.AirContent
								.FillStyle.Color2 = Color.White
							Case eMixComponentType.Aggregate
								Select Case liAggCount
									Case 0
										.FillStyle.Color2 = Color.Brown
									Case 1
										.FillStyle.Color2 = Color.Tan
									Case 2
										.FillStyle.Color2 = Color.DarkOrange
									Case 3
										.FillStyle.Color2 = Color.Goldenrod
									Case 4
										.FillStyle.Color2 = Color.Gold
								End Select
								liAggCount = liAggCount + 1
							Case eMixComponentType.Fiber
								Select Case liFibCount
									Case 0
										.FillStyle.Color2 = Color.Indigo
									Case 1
										.FillStyle.Color2 = Color.Purple
									Case 2
										.FillStyle.Color2 = Color.DarkViolet
									Case 3
										.FillStyle.Color2 = Color.Violet
									Case 4
										.FillStyle.Color2 = Color.Magenta
								End Select
								liFibCount = liFibCount + 1
							Case eMixComponentType.SCM
								Select Case liSCMCount
									Case 0
										.FillStyle.Color2 = Color.DarkGreen
									Case 1
										.FillStyle.Color2 = Color.SeaGreen
									Case 2
										.FillStyle.Color2 = Color.LimeGreen
									Case 3
										.FillStyle.Color2 = Color.Lime
									Case 4
										.FillStyle.Color2 = Color.LightGreen
								End Select
								liSCMCount = liSCMCount + 1
						End Select
					End With
				End If
			Next
			.Repaint = True
		End With
	End Sub

#Region "Save"

	Friend Sub Save(ByVal aoNode As Xml.XmlNode)

		Dim loNode As Xml.XmlNode

		loNode = aoNode.OwnerDocument.ImportNode(goXMLBlank.SelectSingleNode("Blank/Batch"), True)

		moProperties.Save(loNode)
		moMixComponents.Save(loNode.SelectSingleNode("MixComponents"))
		moOutputFactors.Save(loNode.SelectSingleNode("OutputFactors"))

		aoNode.AppendChild(loNode)

	End Sub

	Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
		moProperties.SetUnitSystem(abMetric)
		moMixComponents.SetUnitSystem(abMetric)
		moOutputFactors.SetUnitSystem(abMetric)
	End Sub

#End Region

End Class
