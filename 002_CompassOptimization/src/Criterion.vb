''' <summary>
''' Wraps one optimization criterion: a string key plus a property set read from an XML node's
''' Property children, with typed accessors for the weight, the selection flag, the type, a
''' desirability curve, per-batch results with mix IDs, model-fit data and strength settings. Save
''' writes the key into the node's Key attribute before saving the properties. Each Draw method
''' resets the given chart and fills it with one of three plots. The first shows a bar per batch
''' result labelled by mix ID, the second shows the desirability curve on a 0–100 scale, and the
''' third plots predicted against actual values, with a red line from the origin to (m, m), where m
''' is the larger of the maximum X and Y. ToString supplies the axis captions.
''' </summary>
Friend NotInheritable Class Criterion

#Region "Privates"
	Private msKey As String
	Private moProperties As Common.Properties
#End Region

#Region "Property Enumerations"

	Private Enum ePropCriterion
		Weight = 1
		UserDefinedName = 2
		Selected = 3
		Source = 4
		DesirabilityNumPoints = 5
		DesirabilityX = 6
		DesirabilityY = 7
		Type = 8
		BatchResults = 9
		MixID = 10
		ModelFitPredicted = 11
		ModelFitActual = 12
		ModelFitR2 = 13
		ModelFitStandardError = 14
		Optimized = 15
		StrengthType = 16
		StrengthAge = 17
		StrengthTestBatchID = 18
		StrengthTestValue = 19
		SlumpMaxAggSize = 20
	End Enum
#End Region

	Private ReadOnly Property Item(ByVal aiID As ePropCriterion) As Common.IProperty
		Get
			Return moProperties.Item(aiID)
		End Get
	End Property

	Friend ReadOnly Property SlumpMaxAggSize() As Common.TGInt32
		Get
			Return Me.Item(ePropCriterion.SlumpMaxAggSize)
		End Get
	End Property
	Friend ReadOnly Property StrengthTestBatchID() As Common.TGInt32
		Get
			Return Me.Item(ePropCriterion.StrengthTestBatchID)
		End Get
	End Property
	Friend ReadOnly Property StrengthTestValue() As Common.TGSingle
		Get
			Return Me.Item(ePropCriterion.StrengthTestValue)
		End Get
	End Property
	Friend ReadOnly Property Weight() As Common.TGSingle
		Get
			Return Me.Item(ePropCriterion.Weight)
		End Get
	End Property
	Friend ReadOnly Property UserDefinedName() As Common.TGString
		Get
			Return Me.Item(ePropCriterion.UserDefinedName)
		End Get
	End Property
	Friend ReadOnly Property Selected() As Common.TGBoolean
		Get
			Return Me.Item(ePropCriterion.Selected)
		End Get
	End Property
	Friend ReadOnly Property Source() As Common.TGInt32
		Get
			Return Me.Item(ePropCriterion.Source)
		End Get
	End Property
	Friend ReadOnly Property DesirabilityNumPoints() As Common.TGInt32
		Get
			Return Me.Item(ePropCriterion.DesirabilityNumPoints)
		End Get
	End Property
	Friend ReadOnly Property DesirabilityX() As Common.TGSingleArray
		Get
			Return Me.Item(ePropCriterion.DesirabilityX)
		End Get
	End Property
	Friend ReadOnly Property DesirabilityY() As Common.TGInt32Array

		Get
			Return Me.Item(ePropCriterion.DesirabilityY)
		End Get
	End Property
	Friend ReadOnly Property Type() As Common.TGInt32

		Get
			Return Me.Item(ePropCriterion.Type)
		End Get
	End Property
	Friend ReadOnly Property BatchResults() As Common.TGSingleArray
		Get
			Return Me.Item(ePropCriterion.BatchResults)
		End Get
	End Property
	Friend ReadOnly Property MixID() As Common.TGInt32Array
		Get
			Return Me.Item(ePropCriterion.MixID)
		End Get
	End Property
	Friend ReadOnly Property ModelFitPredicted() As Common.TGSingleArray
		Get
			Return Me.Item(ePropCriterion.ModelFitPredicted)
		End Get
	End Property
	Friend ReadOnly Property ModelFitActual() As Common.TGSingleArray
		Get
			Return Me.Item(ePropCriterion.ModelFitActual)
		End Get
	End Property
	Friend ReadOnly Property ModelFitR2() As Common.TGSingle
		Get
			Return Me.Item(ePropCriterion.ModelFitR2)
		End Get
	End Property
	Friend ReadOnly Property ModelFitStandardError() As Common.TGSingle
		Get
			Return Me.Item(ePropCriterion.ModelFitStandardError)
		End Get
	End Property
	Friend ReadOnly Property Optimized() As Common.TGSingleArray
		Get
			Return Me.Item(ePropCriterion.Optimized)
		End Get
	End Property
	Friend ReadOnly Property StrengthType() As Common.TGInt32
		Get
			Return Me.Item(ePropCriterion.StrengthType)
		End Get
	End Property
	Friend ReadOnly Property StrengthAge() As Common.TGInt32
		Get
			Return Me.Item(ePropCriterion.StrengthAge)
		End Get
	End Property


	Friend Sub New(ByVal asKey As String, ByVal aoNode As Xml.XmlNode)
		moProperties = New Common.Properties(aoNode.SelectNodes("Property"))
		msKey = asKey
	End Sub

	Friend WriteOnly Property DigitGrouping() As Boolean

		Set(ByVal Value As Boolean)
			moProperties.DigitGrouping = Value
		End Set
	End Property


	Friend ReadOnly Property Key() As String

		Get
			Return msKey
		End Get
	End Property


	Friend ReadOnly Property CriterionType() As eCriterionType

		Get
			Return CType(Type.GetValue(), eCriterionType)
		End Get
	End Property
	Friend Sub Save(ByVal aoNode As Xml.XmlNode)

		'update key
		aoNode.SelectSingleNode("@Key").InnerText = msKey
		moProperties.Save(aoNode)
	End Sub

	Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
		moProperties.SetUnitSystem(abMetric)
	End Sub

	Friend Sub DrawResultsChart(ByVal aoChart As C1.Win.C1Chart.C1Chart)
		Dim liCount As Integer = Me.BatchResults.GetArraySize
		Dim loSeries As C1.Win.C1Chart.ChartDataSeries
		Dim i, liMixID As Integer
		With aoChart
			' Initialize Chart
			.Repaint = False
			.UseAntiAliasedText = True
			.UseAntiAliasedGraphics = False
			.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.None
			.Style.Border.Thickness = 2
			.ChartArea.Margins.Top = 0
			.ChartArea.Margins.Left = 0
			.ChartArea.Margins.Right = 0
			.ChartArea.Margins.Bottom = 0
			.ChartArea.PlotArea.Boxed = True
			.BackColor = Color.White
			.Legend.Visible = False
			' ==========================================================================================
			' Setup Data Series

			.ChartGroups.Group0.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
			.ChartGroups.Group0.ChartData.SeriesList.Clear()
			.ChartGroups.Group0.ChartData.Layout = C1.Win.C1Chart.Chart2DLayoutEnum.Overlapped
			loSeries = .ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
			With loSeries
				.LineStyle.Thickness = 2
				.LineStyle.Color = Color.LightSteelBlue
				.PointData.Length = liCount
			End With

			For i = 0 To liCount - 1
				loSeries.X(i) = i + 1
			Next
			loSeries.Y.CopyDataIn(Me.BatchResults.GetValues)

			' ==========================================================================================
			' Setup X Axis

			With .ChartArea.AxisX
				.Font = New Font(.Font.FontFamily, 10)
				.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
				.GridMajor.Thickness = 1
				.GridMajor.Visible = True
				.Min = 0
				.Text = "Batch ID"
				.Thickness = 1


				.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
				.ValueLabels.Clear()
				For i = 0 To liCount - 1
					liMixID = Me.MixID.GetValue(i)
					.ValueLabels.Add((i + 1), liMixID.ToString)
				Next

			End With

			' ==========================================================================================
			' Setup Y Axis

			With .ChartArea.AxisY


				If aoChart.ChartGroups.Group0.ChartData.MaxY < 10 Then
					.AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericManual
					.AnnoFormatString = "#,0.##"
				Else
					.AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
					.AnnoFormatString = "#,0"
				End If

				.Font = New Font(.Font.FontFamily, 10)
				.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
					.GridMajor.Thickness = 1
					.GridMajor.Visible = True
					.Min = 0
				If Me.BatchResults.HasUnits Then
					.Text = ToString() & " " & Me.BatchResults.Unit.ToString(True)
				Else
					.Text = ToString()
				End If
				.Thickness = 1
			End With
			' ==========================================================================================
			.Repaint = True
		End With
	End Sub

	Friend Sub DrawDesirabilityChart(ByVal aoChart As C1.Win.C1Chart.C1Chart)
		Dim liCount As Integer
		Dim loSeries As C1.Win.C1Chart.ChartDataSeries
		With aoChart
			' Initialize Chart
			.Repaint = False
			.UseAntiAliasedText = True
			.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.None
			.Style.Border.Thickness = 2
			.ChartArea.Margins.Top = 0
			.ChartArea.Margins.Left = 0
			.ChartArea.Margins.Right = 0
			.ChartArea.Margins.Bottom = 0
			.ChartArea.PlotArea.Boxed = True
			.BackColor = Color.White
			.Legend.Visible = False
			' ==========================================================================================
			' Setup X Axis

			With .ChartArea.AxisX
				.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
				.AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
				.AnnoFormatString = "#,#"
				.Font = New Font(.Font.FontFamily, 10)
				.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
				.GridMajor.Thickness = 1
				.GridMajor.Visible = True
				.Min = 0
				If Me.DesirabilityX.HasUnits Then
					.Text = ToString() & " " & Me.DesirabilityX.Unit.ToString(True)
				Else
					.Text = ToString()
				End If
				.Thickness = 1
			End With
			' ==========================================================================================
			' Setup Y Axis

			With .ChartArea.AxisY
				.Font = New Font(.Font.FontFamily, 10)
				.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
					.GridMajor.Thickness = 1
					.GridMajor.Visible = True
				.Min = 0
				.Max = 100
				.Text = "Desirability"
				.Thickness = 1
			End With
			' ==========================================================================================
			'setup data series
			.ChartGroups.Group0.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
			.ChartGroups.Group0.ChartData.SeriesList.Clear()
			.ChartGroups.Group0.ChartData.Layout = C1.Win.C1Chart.Chart2DLayoutEnum.Overlapped

			loSeries = .ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
			liCount = Me.DesirabilityNumPoints.GetValue
			With loSeries
				.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Dot
				.SymbolStyle.Color = Color.Blue
				.LineStyle.Thickness = 2
				.LineStyle.Color = Color.Blue
				.PointData.Length = liCount
			End With
			For i As Integer = 0 To liCount - 1
				loSeries.X(i) = Me.DesirabilityX.GetValue(i)
				loSeries.Y(i) = Me.DesirabilityY.GetValue(i)
			Next

			' ==========================================================================================

			.Repaint = True
		End With
	End Sub

	Friend Sub DrawModelFitChart(ByVal aoChart As C1.Win.C1Chart.C1Chart)
		Dim liCount As Integer
		Dim loSeries As C1.Win.C1Chart.ChartDataSeries
		Dim loSeries2 As C1.Win.C1Chart.ChartDataSeries
		With aoChart
			' Initialize Chart
			.Repaint = False
			.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.None
			.Style.Border.Thickness = 2
			.ChartArea.Margins.Top = 0
			.ChartArea.Margins.Left = 0
			.ChartArea.Margins.Right = 0
			.ChartArea.Margins.Bottom = 0
			.ChartArea.PlotArea.Boxed = True
			.BackColor = Color.White
			.Legend.Visible = False
			' ==========================================================================================
			'setup data series
			.ChartGroups.Group0.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
			.ChartGroups.Group0.ChartData.SeriesList.Clear()
			.ChartGroups.Group0.ChartData.Layout = C1.Win.C1Chart.Chart2DLayoutEnum.Overlapped

			loSeries2 = .ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
			liCount = 2
			With loSeries2
				.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
				.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
				.LineStyle.Thickness = 2
				.LineStyle.Color = Color.Red
				.PointData.Length = liCount
			End With
			loSeries2.X(0) = 0
			loSeries2.Y(0) = 0

			loSeries = .ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
			liCount = Me.ModelFitActual.GetArraySize
			With loSeries
				.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.None
				.SymbolStyle.Color = Color.Blue
				.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Box
				.SymbolStyle.Size = 6
				.PointData.Length = liCount

			End With

			For i As Integer = 0 To liCount - 1
				loSeries.X(i) = Me.ModelFitActual.GetValue(i)
				loSeries.Y(i) = Me.ModelFitPredicted.GetValue(i)
			Next

			' ==========================================================================================
			' Setup X Axis

			With .ChartArea.AxisX
				.AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
				.AnnoFormatString = "#,#"
				.Font = New Font(.Font.FontFamily, 10)
				.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
				.GridMajor.Thickness = 1
				.GridMajor.Visible = True
				.Min = 0
				.AutoMax = True
				If Me.ModelFitActual.HasUnits Then
					.Text = "Actual " & Me.ModelFitActual.Unit.ToString(True)
				Else
					.Text = "Actual"
				End If
				.Thickness = 1
			End With
			' ==========================================================================================
			' Setup Y Axis

			With .ChartArea.AxisY
				.AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
				.AnnoFormatString = "#,#"
				.Font = New Font(.Font.FontFamily, 10)
				.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
				.GridMajor.Thickness = 1
				.GridMajor.Visible = True
				.Min = 0
				.AutoMax = True
				If Me.ModelFitPredicted.HasUnits Then
					.Text = "Predicted " & Me.ModelFitPredicted.Unit.ToString(True)
				Else
					.Text = "Predicted"
				End If
				.Thickness = 1
			End With
			' ==========================================================================================

			If loSeries.MaxX > loSeries.MaxY Then
				loSeries2.X(1) = loSeries.MaxX
				loSeries2.Y(1) = loSeries.MaxX
			Else
				loSeries2.X(1) = loSeries.MaxY
				loSeries2.Y(1) = loSeries.MaxY
			End If

			.Repaint = True
		End With
	End Sub

	Public Overrides Function ToString() As String
		If Me.Type.GetValue = eCriterionType.UserDefined Then
			Return Me.UserDefinedName.ToString
		ElseIf Me.CriterionType() = eCriterionType.Strength Then
			Return Me.StrengthAge.ToString() & "-day " & Me.StrengthType.ToString & " Strength"
		Else
			Return Me.Type.ToString
		End If
	End Function
End Class
