' Holds the results of an aggregate blend analysis, computes them through native routines in a
' separate DLL, and draws them on charts. Results are typed items in a property collection reached
' by eProperty, plus a sieve list; both are loaded from and saved to an XML node.
' RecommendProportions fills the model masses and the binary or ternary case arrays, and Analyze
' fills the combined gradation, coarseness and workability. The Draw methods only read these
' stored values, so they show whatever the last load or calculation left. miCasesCount is the row
' count shared between the case arrays and the drawing loops.
Imports System.Runtime.InteropServices
Imports C1.Win.C1Chart
Imports LORDATIX.EventLog
Imports LORDATIX.Units
Imports Compass.Common

Friend NotInheritable Class Analysis
	''' <summary>
	''' Values passed to moProperties.Item; numbering starts at 1 and follows declaration order, so
	''' inserting a member changes every later value.
	''' </summary>
	Private Enum eProperty
		Model = 1
		UserDefinedProportions
		Coarseness
		Workability
		ModelMass
		UserDefinedMass
		ModelVolume
		UserDefinedVolume
		BinaryPacking
		BinaryVoids
		TernaryPacking
		TernaryVoids
		AggA
		AggB
		AggC
		BinaryMeanSize
		IdealVoidsRatio
		IdealPackingDensity
		Recommended
	End Enum
	Private Enum eDiagramType
		Binary = 1
		Ternary = 2
	End Enum
	Private moProperties As Properties
	Private moSieves As Sieves
	''' <summary>
	''' Number of valid rows in AggA, AggB, AggC and the packing and voids arrays; the constructor
	''' takes it from AggA's stored size, AggDiagram overwrites it, and the draw loops use it as
	''' their bound.
	''' </summary>
	Private miCasesCount As Integer
	''' <summary>
	''' Capacity of the buffers handed to AggDiagram, which writes back how many rows it used; the
	''' buffers are trimmed to that count before they are stored.
	''' </summary>
	Private Const ciCasesMax As Integer = 200
	''' <summary>
	''' Per-pile record marshalled field by field to the DLL, so field order and types must match
	''' what the native routines read.
	''' </summary>
	Private Structure AggregatePile
		Public AggType As Integer
		Public AggShape As Integer
		Public SpecificGravity As Single
		Public LooseUnitWeight As Single
		Public RoddedUnitWeight As Single
		Public MeanSize As Single
		Public VoidsRatio As Single
		Public PackingDensity As Single
		''' <summary>
		''' Gradation is copied as a fixed block of 30 floats, so callers size it with ReDim ...(29)
		''' before each native call.
		''' </summary>
		<MarshalAs(UnmanagedType.ByValArray, ArraySubType:=UnmanagedType.R4, SizeConst:=30)> _
		Public Gradation() As Single
	End Structure
	''' <summary>
	''' Shared by Analyze and RecommendProportions; callers treat a return of 1 as success and
	''' otherwise log aoFortranEvent. With 1 as the first argument Analyze supplies its own
	''' fractions in PercentWeight; with 2 the callers pass zeroed fractions and read back the
	''' fractions the routine writes. The piles are marshalled in and out, so values such as
	''' MeanSize come back from the native side.
	''' </summary>
	Private Declare Ansi Function AggGrdOpt Lib "TGF_PCCMixopt.dll" ( _
		ByVal UserDefined As Integer, _
		ByVal OptimizationMethod As Integer, _
		ByVal PileCount As Integer, _
		ByVal SieveCount As Integer, _
		ByVal SieveSizes() As Single, _
		<[In](), Out()> ByVal AggregatePiles() As AggregatePile, _
		ByVal PercentWeight() As Single, _
		ByVal PercentRetained() As Single, _
		ByRef afPackingDensity As Single, _
		ByRef afVoidsRatio As Single, _
		ByRef aoFortranEvent As FortranEvent) As Integer
	''' <summary>
	''' Fills caller-sized buffers with one row per case, holding each pile's proportion and the
	''' packing density and voids ratio, and returns the number of rows through aiCasesCount.
	''' </summary>
	Private Declare Ansi Function AggDiagram Lib "TGF_PCCMixopt.dll" ( _
		ByVal iMethod As eAggregateModel, _
		ByVal aiPileCount As Integer, _
		ByVal aiSieveCount As Integer, _
		ByVal SieveSizes() As Single, _
		ByVal AggregatePiles() As AggregatePile, _
		ByRef aiCasesCount As Integer, _
		ByVal afAgg1Pro() As Single, _
		ByVal afAgg2Pro() As Single, _
		ByVal afAgg3Pro() As Single, _
		ByVal afPackingDensity() As Single, _
		ByVal afVoidsRatio() As Single, _
		ByRef aoFortranEvent As FortranEvent) As Integer
	''' <summary>
	''' Used by Analyze for user-defined proportions when the pile count is neither 2 nor 3; it
	''' reports no packing density or voids ratio, so those stay at zero on that path.
	''' </summary>
	Private Declare Ansi Function SimpAggBlend Lib "TGF_PCCMixopt.dll" ( _
		ByVal PileCount As Integer, _
		ByVal SieveCount As Integer, _
		<[In](), Out()> ByVal AggregatePiles() As AggregatePile, _
		ByVal PercentWeight() As Single, _
		ByVal PercentRetained() As Single, _
		ByRef aoFortranEvent As FortranEvent) As Integer
#Region " Properties "
	''' <summary>
	''' Every result getter except Sieves goes through here, and each getter converts the returned
	''' IProperty to its own declared type.
	''' </summary>
	Private ReadOnly Property Item(ByVal aiID As eProperty) As IProperty
		Get
			Return moProperties.Item(aiID)
		End Get
	End Property
	''' <summary>
	''' Forwards the setting to both the property collection and the sieve list.
	''' </summary>
	Friend WriteOnly Property DigitGrouping() As Boolean
		Set(ByVal value As Boolean)
			moProperties.DigitGrouping = value
			moSieves.DigitGrouping = value
		End Set
	End Property
	Friend ReadOnly Property BinaryPacking() As TGSingleArray
		Get
			Return Item(eProperty.BinaryPacking)
		End Get
	End Property
	Friend ReadOnly Property BinaryVoids() As TGSingleArray
		Get
			Return Item(eProperty.BinaryVoids)
		End Get
	End Property
	''' <summary>
	''' Two entries, holding the MeanSize that the native routine wrote for the first two selected
	''' piles; the binary charts compare them to decide which pile goes on the x axis.
	''' </summary>
	Friend ReadOnly Property BinaryMeanSize() As TGSingleArray
		Get
			Return Item(eProperty.BinaryMeanSize)
		End Get
	End Property
	Friend ReadOnly Property IdealPackingDensity() As TGSingle
		Get
			Return Item(eProperty.IdealPackingDensity)
		End Get
	End Property
	Friend ReadOnly Property IdealVoidsRatio() As TGSingle
		Get
			Return Item(eProperty.IdealVoidsRatio)
		End Get
	End Property
	''' <summary>
	''' Sent as the method selector to every native call; RecommendProportions skips the ternary
	''' diagram when it is 2.
	''' </summary>
	Friend ReadOnly Property Model() As TGInt32
		Get
			Return Item(eProperty.Model)
		End Get
	End Property
	Friend ReadOnly Property Recommended() As TGBoolean
		Get
			Return Item(eProperty.Recommended)
		End Get
	End Property
	''' <summary>
	''' Selects UserDefinedMass or ModelMass wherever the blend is computed or marked on a chart.
	''' </summary>
	Friend ReadOnly Property UserDefinedProportions() As TGBoolean
		Get
			Return Item(eProperty.UserDefinedProportions)
		End Get
	End Property
	Friend ReadOnly Property Coarseness() As TGSingle
		Get
			Return Item(eProperty.Coarseness)
		End Get
	End Property
	Friend ReadOnly Property Workability() As TGSingle
		Get
			Return Item(eProperty.Workability)
		End Get
	End Property
	''' <summary>
	''' Percent by mass per pile, written by RecommendProportions as 100 times the fractions
	''' returned by AggGrdOpt.
	''' </summary>
	Friend ReadOnly Property ModelMass() As TGSingleArray
		Get
			Return Item(eProperty.ModelMass)
		End Get
	End Property
	Friend ReadOnly Property ModelVolume() As TGSingleArray
		Get
			Return Item(eProperty.ModelVolume)
		End Get
	End Property
	Friend ReadOnly Property Sieves() As Sieves
		Get
			Return moSieves
		End Get
	End Property
	Friend ReadOnly Property AggA() As TGSingleArray
		Get
			Return Item(eProperty.AggA)
		End Get
	End Property
	Friend ReadOnly Property AggB() As TGSingleArray
		Get
			Return Item(eProperty.AggB)
		End Get
	End Property
	Friend ReadOnly Property AggC() As TGSingleArray
		Get
			Return Item(eProperty.AggC)
		End Get
	End Property
	Friend ReadOnly Property TernaryPacking() As TGSingleArray
		Get
			Return Item(eProperty.TernaryPacking)
		End Get
	End Property
	Friend ReadOnly Property TernaryVoids() As TGSingleArray
		Get
			Return Item(eProperty.TernaryVoids)
		End Get
	End Property
	''' <summary>
	''' Percent by mass per pile; Analyze and the ternary charts multiply by 0.01, so 60 becomes
	''' 0.6.
	''' </summary>
	Friend ReadOnly Property UserDefinedMass() As TGSingleArray
		Get
			Return Item(eProperty.UserDefinedMass)
		End Get
	End Property
	Friend ReadOnly Property UserDefinedVolume() As TGSingleArray
		Get
			Return Item(eProperty.UserDefinedVolume)
		End Get
	End Property
#End Region
#Region " Methods "
	''' <summary>
	''' Plots packing density against the percentage of the finer pile: each case row's x is 100
	''' times that pile's proportion from AggA or AggB, and its y is the matching BinaryPacking
	''' value. A red diamond marks the chosen blend at IdealPackingDensity. BinaryMeanSize must hold
	''' two values and the case arrays must hold at least miCasesCount rows.
	''' </summary>
	Friend Sub DrawBinaryPacking(ByVal aoChart As C1Chart, ByVal aoAggregates() As Aggregate)
		Dim loChart As C1Chart
		Dim lfMeanSize() As Single
		Dim lfPacking() As Single
		lfMeanSize = BinaryMeanSize.GetValues()
		' The marker takes the mass of the x axis's aggregate, the one of smaller mean size.
		Dim liAxis As Integer = 0
		' Example: mean sizes of 19.0 and 4.75 give liAxis = 1, so the second pile supplies both
		' the marker's mass and the curve's x values.
		If lfMeanSize(1) < lfMeanSize(0) Then liAxis = 1
		lfPacking = BinaryPacking.GetValues()
		loChart = aoChart
		' Repaint is off while the axes, series and labels are rebuilt and is switched back on at
		' the end, so the chart is drawn once.
		loChart.Repaint = False
		loChart.BackColor = Color.White
		loChart.ChartArea.Margins.SetMargins(0, 25, 0, 0)
		loChart.ChartArea.PlotArea.Boxed = True
		loChart.ChartArea.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Solid
		loChart.ChartArea.Style.Border.Rounding.All = 0
		loChart.ChartGroups.Group0.ChartType = Chart2DTypeEnum.XYPlot
		' Clearing first makes repeated calls replace the series instead of stacking new ones.
		loChart.ChartGroups.Group0.ChartData.SeriesList.Clear()
		loChart.Header.Visible = False
		loChart.Legend.Visible = False
		loChart.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Raised
		loChart.Style.Border.Rounding.All = 10
		With loChart.ChartArea.AxisX
			.Font = New Font(.Font.FontFamily, 10)
			.ForeColor = Color.Black
			.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			CType(.GridMajor, C1.Win.C1Chart.ChartLineStyle).Thickness = 1
			.GridMajor.Visible = True
			.IsLogarithmic = False
			.Reversed = False
			.Min = 0
			.Max = 100
			' The axis title names the finer pile, using the same test that set liAxis.
			If lfMeanSize(1) < lfMeanSize(0) Then
				.Text = aoAggregates(1).ToString()
			Else
				.Text = aoAggregates(0).ToString()
			End If
			.Thickness = 1
		End With
		With loChart.ChartArea.AxisY
			.Font = New Font(.Font.FontFamily, 10)
			.ForeColor = Color.Black
			.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			CType(.GridMajor, C1.Win.C1Chart.ChartLineStyle).Thickness = 1
			.GridMajor.Visible = True
			.AnnoFormat = FormatEnum.NumericManual
			.AnnoFormatString = "0.0"
			.Min = 0
			.Max = 1
			.Text = "Packing Density"
			.Thickness = 1
		End With
		With loChart.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
			.SymbolStyle.Shape = SymbolShapeEnum.None
			.LineStyle.Color = Color.Blue
			.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			.LineStyle.Thickness = 2
			' One point per case row; the series is drawn as a plain blue line with no symbols.
			.PointData.Length = miCasesCount
			Dim liRow As Integer
			For liRow = 0 To miCasesCount - 1
				If lfMeanSize(1) < lfMeanSize(0) Then
					.X(liRow) = 100 * AggB.GetValue(liRow)
				Else
					.X(liRow) = 100 * AggA.GetValue(liRow)
				End If
				.Y(liRow) = lfPacking(liRow)
			Next
		End With
		With loChart.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
			.SymbolStyle.Color = Color.Red
			.SymbolStyle.Size = 10
			.SymbolStyle.OutlineColor = Color.Black
			.SymbolStyle.OutlineWidth = 1
			.SymbolStyle.Shape = SymbolShapeEnum.Diamond
			.PointData.Length = 1
			' The marker's mass is already a percentage from 0 to 100, while the case proportions
			' are fractions multiplied by 100 above, so both use the same axis.
			If UserDefinedProportions.GetValue() Then
				.X(0) = UserDefinedMass.GetValue(liAxis)
			Else
				.X(0) = ModelMass.GetValue(liAxis)
			End If
			.Y(0) = IdealPackingDensity.GetValue()
		End With
		With loChart.ChartLabels.LabelsCollection
			.Clear()
			Dim liIndex As Integer
			' Eleven labels along the top run from 100 down to 0 at x = 0, 10, ... 100, giving the
			' other pile's share; at x = 30 the label reads 70.
			For liIndex = 0 To 10
				Dim loLabel As C1.Win.C1Chart.Label
				loLabel = .AddNewLabel()
				loLabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataCoordinate
				loLabel.AttachMethodData.GroupIndex = 0
				loLabel.AttachMethodData.X = liIndex * 10
				loLabel.AttachMethodData.Y = loChart.ChartArea.AxisY.Max
				loLabel.Compass = LabelCompassEnum.North
				loLabel.Offset = 5
				loLabel.Style.Font = New Font(loLabel.Style.Font.FontFamily, 10)
				loLabel.Text = (100 - liIndex * 10).ToString()
				loLabel.Visible = True
			Next
			Dim loEndPoint As C1.Win.C1Chart.Label
			' A second row, 25 points above the plot at mid axis, names the coarser pile, which is
			' the opposite of the x axis title.
			loEndPoint = .AddNewLabel()
			loEndPoint.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataCoordinate
			loEndPoint.AttachMethodData.GroupIndex = 0
			loEndPoint.AttachMethodData.X = 50
			loEndPoint.AttachMethodData.Y = loChart.ChartArea.AxisY.Max
			loEndPoint.Compass = LabelCompassEnum.North
			loEndPoint.Offset = 25
			loEndPoint.Style.Font = New Font(loEndPoint.Style.Font.FontFamily, 10)
			If lfMeanSize(1) < lfMeanSize(0) Then
				loEndPoint.Text = aoAggregates(0).ToString()
			Else
				loEndPoint.Text = aoAggregates(1).ToString()
			End If
			loEndPoint.Visible = True
		End With
		loChart.Repaint = True
	End Sub
	''' <summary>
	''' Same layout and pile choice as DrawBinaryPacking, but with BinaryVoids on the y axis and the
	''' marker at IdealVoidsRatio; a change to the shared layout has to be made in both methods.
	''' </summary>
	Friend Sub DrawBinaryVoids(ByVal aoChart As C1Chart, ByVal aoAggregates() As Aggregate)
		Dim loChart As C1Chart
		Dim lfMeanSize() As Single
		Dim lfVoids() As Single
		lfMeanSize = BinaryMeanSize.GetValues()
		' The marker takes the mass of the x axis's aggregate, the one of smaller mean size.
		Dim liAxis As Integer = 0
		' Example: mean sizes of 9.5 and 12.5 leave liAxis at 0, so the first pile is on the x
		' axis.
		If lfMeanSize(1) < lfMeanSize(0) Then liAxis = 1
		lfVoids = BinaryVoids.GetValues()
		loChart = aoChart
		loChart.Repaint = False
		loChart.BackColor = Color.White
		loChart.ChartArea.Margins.SetMargins(0, 25, 0, 0)
		loChart.ChartArea.PlotArea.Boxed = True
		loChart.ChartArea.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Solid
		loChart.ChartArea.Style.Border.Rounding.All = 0
		loChart.ChartGroups.Group0.ChartType = Chart2DTypeEnum.XYPlot
		loChart.ChartGroups.Group0.ChartData.SeriesList.Clear()
		loChart.Header.Visible = False
		loChart.Legend.Visible = False
		loChart.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Raised
		loChart.Style.Border.Rounding.All = 10
		With loChart.ChartArea.AxisX
			.Font = New Font(.Font.FontFamily, 10)
			.ForeColor = Color.Black
			.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			CType(.GridMajor, C1.Win.C1Chart.ChartLineStyle).Thickness = 1
			.GridMajor.Visible = True
			.IsLogarithmic = False
			.Reversed = False
			.Min = 0
			.Max = 100
			If lfMeanSize(1) < lfMeanSize(0) Then
				.Text = aoAggregates(1).ToString()
			Else
				.Text = aoAggregates(0).ToString()
			End If
			.Thickness = 1
		End With
		With loChart.ChartArea.AxisY
			.Font = New Font(.Font.FontFamily, 10)
			.ForeColor = Color.Black
			.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			CType(.GridMajor, C1.Win.C1Chart.ChartLineStyle).Thickness = 1
			.GridMajor.Visible = True
			.AnnoFormat = FormatEnum.NumericManual
			.AnnoFormatString = "0.0"
			.Min = 0
			.Max = 1
			.Text = "Voids Ratio"
			.Thickness = 1
		End With
		With loChart.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
			.SymbolStyle.Shape = SymbolShapeEnum.None
			.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			.LineStyle.Thickness = 2
			.LineStyle.Color = Color.Blue
			.PointData.Length = miCasesCount
			Dim liRow As Integer
			For liRow = 0 To miCasesCount - 1
				' The x value for a row comes from the finer pile's proportion column, AggB when
				' the second pile is finer and AggA otherwise.
				If lfMeanSize(1) < lfMeanSize(0) Then
					.X(liRow) = 100 * AggB.GetValue(liRow)
				Else
					.X(liRow) = 100 * AggA.GetValue(liRow)
				End If
				.Y(liRow) = lfVoids(liRow)
			Next
		End With
		With loChart.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
			.SymbolStyle.Color = Color.Red
			.SymbolStyle.Size = 10
			.SymbolStyle.OutlineColor = Color.Black
			.SymbolStyle.OutlineWidth = 1
			.SymbolStyle.Shape = SymbolShapeEnum.Diamond
			.PointData.Length = 1
			' The marker uses the same liAxis pile as the curve, so it lies on the same x scale.
			If UserDefinedProportions.GetValue() Then
				.X(0) = UserDefinedMass.GetValue(liAxis)
			Else
				.X(0) = ModelMass.GetValue(liAxis)
			End If
			.Y(0) = IdealVoidsRatio.GetValue()
		End With
		With loChart.ChartLabels.LabelsCollection
			.Clear()
			Dim liIndex As Integer
			For liIndex = 0 To 10
				Dim loLabel As C1.Win.C1Chart.Label
				loLabel = .AddNewLabel()
				loLabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataCoordinate
				loLabel.AttachMethodData.GroupIndex = 0
				loLabel.AttachMethodData.X = liIndex * 10
				loLabel.AttachMethodData.Y = loChart.ChartArea.AxisY.Max
				loLabel.Compass = LabelCompassEnum.North
				loLabel.Offset = 5
				loLabel.Style.Font = New Font(loLabel.Style.Font.FontFamily, 10)
				loLabel.Text = (100 - liIndex * 10).ToString()
				loLabel.Visible = True
			Next
			Dim loEndPoint As C1.Win.C1Chart.Label
			loEndPoint = .AddNewLabel()
			loEndPoint.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataCoordinate
			loEndPoint.AttachMethodData.GroupIndex = 0
			loEndPoint.AttachMethodData.X = 50
			loEndPoint.AttachMethodData.Y = loChart.ChartArea.AxisY.Max
			loEndPoint.Compass = LabelCompassEnum.North
			loEndPoint.Offset = 25
			loEndPoint.Style.Font = New Font(loEndPoint.Style.Font.FontFamily, 10)
			If lfMeanSize(1) < lfMeanSize(0) Then
				loEndPoint.Text = aoAggregates(0).ToString()
			Else
				loEndPoint.Text = aoAggregates(1).ToString()
			End If
			loEndPoint.Visible = True
		End With
		loChart.Repaint = True
	End Sub
	''' <summary>
	''' Draws the blend's percent retained per sieve against sieve position rather than size. Twelve
	''' fixed sizes in micrometres, plus any sieve sizes from moSieves strictly between 75 and 37500
	''' that are not already listed, are sorted ascending, and each size is plotted at x = its index
	''' + 1. Two red outlines are drawn at fixed positions, then the blue data line.
	''' </summary>
	Friend Sub DrawPercentRetained(ByVal aoChart As C1Chart)
		Dim liIndex As Integer
		Dim loSieve As Sieve
		Dim liSize As Integer
		Dim loCustomSievesList As New ArrayList
		Dim loUniqueSievesList As New ArrayList
		Dim loSeries As C1.Win.C1Chart.ChartDataSeries
		Dim loChart As C1Chart
		Dim llfX As New ArrayList
		Dim llfY As New ArrayList
		Dim i As Integer
		loChart = aoChart
		loChart.Repaint = False
		loChart.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Flat
		loChart.Style.Border.Thickness = 2
		loChart.ChartArea.Margins.SetMargins(0, 0, 0, 0)
		loChart.ChartArea.PlotArea.Boxed = True
		loChart.BackColor = Color.White
		loChart.Legend.Visible = False
		loChart.UseAntiAliasedText = True
		loChart.ChartGroups.Group0.ChartType = Chart2DTypeEnum.XYPlot
		loChart.ChartGroups.Group0.ChartData.SeriesList.Clear()
		loChart.ChartLabels.LabelsCollection.Clear()
		With loChart.ChartArea.AxisX
			.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
			.AnnotationRotation = -90
			.Font = New Font(.Font.FontFamily, 10)
			.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			CType(.GridMajor, C1.Win.C1Chart.ChartLineStyle).Thickness = 1
			.GridMajor.Visible = True
			.Min = 0
			.AutoMax = True
			.IsLogarithmic = False
			.Reversed = False
			.Text = "Sieve Size (mm)"
			.Thickness = 1
			.ValueLabels.Clear()
		End With
		With loChart.ChartArea.AxisY
			.Font = New Font(.Font.FontFamily, 10)
			.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			CType(.GridMajor, C1.Win.C1Chart.ChartLineStyle).Thickness = 1
			.GridMajor.Visible = True
			.Min = 0
			.AutoMax = True
			.Text = "Percent Retained"
			.Thickness = 1
		End With
		loChart.Header.Style.Font = New Font(loChart.ChartArea.AxisX.Font.FontFamily, 10)
		loChart.Header.Visible = True
		' Sizes are in micrometres; the axis labels multiply by 0.001 to show millimetres with
		' three decimals, so 4750 becomes 4.750.
		loCustomSievesList.Add(37500)
		loCustomSievesList.Add(25000)
		loCustomSievesList.Add(19000)
		loCustomSievesList.Add(12500)
		loCustomSievesList.Add(9500)
		loCustomSievesList.Add(4750)
		loCustomSievesList.Add(2360)
		loCustomSievesList.Add(1180)
		loCustomSievesList.Add(600)
		loCustomSievesList.Add(300)
		loCustomSievesList.Add(150)
		loCustomSievesList.Add(75)
		' Sizes of 75 or less, or 37500 or more, are already in the list or are left off, so a
		' sieve outside that range that is not in the list gets no position and its value is not
		' plotted.
		For Each loSieve In moSieves
			liSize = CInt(loSieve.Size.GetValue())
			If liSize > 75 _
			And liSize < 37500 _
			AndAlso loCustomSievesList.IndexOf(liSize) = -1 Then
				loCustomSievesList.Add(liSize)
			End If
		Next
		' Ascending order puts 75 at x = 1, which the first outline's hard-coded start relies on.
		loCustomSievesList.Sort()
		' Both variables now refer to the same list, so lookups in either use the same order.
		loUniqueSievesList = loCustomSievesList
		' Outline from 0 at the 75 position up to 18 between the 150 and 25000 positions and back
		' to 0 at 37500; with only the twelve fixed sizes these are x = 1, 2, 11 and 12.
		With loChart.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries()
			.LineStyle.Color = Color.Red
			.LineStyle.Thickness = 2
			.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			.PointData.Length = 4
			.SymbolStyle.Shape = SymbolShapeEnum.None
			.X(0) = 1
			.Y(0) = 0
			liIndex = 1 + loCustomSievesList.IndexOf(150)
			.X(1) = liIndex
			.Y(1) = 18
			liIndex = 1 + loCustomSievesList.IndexOf(25000)
			.X(2) = liIndex
			.Y(2) = 18
			liIndex = 1 + loCustomSievesList.IndexOf(37500)
			.X(3) = liIndex
			.Y(3) = 0
		End With
		' Outline from 0 at 300 up to 8 between 600 and 12500 and back to 0 at 19000; with only
		' the fixed sizes these are x = 3, 4, 9 and 10.
		With loChart.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries()
			.LineStyle.Color = Color.Red
			.LineStyle.Thickness = 2
			.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			.PointData.Length = 4
			.SymbolStyle.Shape = SymbolShapeEnum.None
			liIndex = 1 + loCustomSievesList.IndexOf(300)
			.X(0) = liIndex
			.Y(0) = 0
			liIndex = 1 + loCustomSievesList.IndexOf(600)
			.X(1) = liIndex
			.Y(1) = 8
			liIndex = 1 + loCustomSievesList.IndexOf(12500)
			.X(2) = liIndex
			.Y(2) = 8
			liIndex = 1 + loCustomSievesList.IndexOf(19000)
			.X(3) = liIndex
			.Y(3) = 0
		End With
		' The data series is built last, so it is drawn above the two outlines.
		loSeries = loChart.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries()
		With loSeries
			.SymbolStyle.Shape = SymbolShapeEnum.Dot
			.SymbolStyle.Color = Color.Blue
			.LineStyle.Thickness = 2
			.LineStyle.Color = Color.Blue
		End With
		' Only sizes that exist in moSieves get a point, so the blue line can skip positions; each
		' point's x is its position in the sorted list.
		For i = 0 To loUniqueSievesList.Count - 1
			liIndex = moSieves.IndexOf(CInt(loUniqueSievesList(i)))
			If liIndex > -1 Then
				llfX.Add(CSng(1 + i))
				llfY.Add(moSieves.Item(liIndex).Retained.GetValue())
			End If
		Next
		' The points are gathered in ArrayLists because the count is only known after filtering,
		' then copied into the series as Single arrays.
		loSeries.X.CopyDataIn(llfX.ToArray(GetType(Single)))
		loSeries.Y.CopyDataIn(llfY.ToArray(GetType(Single)))
		' Every position gets a size label, including positions without data, so the axis stays
		' evenly spaced.
		For i = 0 To loCustomSievesList.Count - 1
			liIndex = moSieves.IndexOf(CInt(loCustomSievesList(i)))
			aoChart.ChartArea.AxisX.ValueLabels.Add(1 + loUniqueSievesList.IndexOf(CInt(loCustomSievesList(i))), (0.001F * CSng(loCustomSievesList(i))).ToString("0.000"))
		Next
		loChart.Repaint = True
	End Sub
	''' <summary>
	''' Plots percent passing against sieve size in micrometres raised to the power 0.45, with a red
	''' reference line from the origin to 100 percent. Each plotted sieve also places its name as an
	''' axis label at the same transformed position.
	''' </summary>
	Friend Sub DrawPower(ByVal aoChart As C1Chart)
		Dim loChart As C1Chart
		Dim loSieve As Sieve
		Dim loSeries As C1.Win.C1Chart.ChartDataSeries
		Dim liSieveIndex As Integer
		loChart = aoChart
		loChart.Repaint = False
		loChart.BackColor = Color.White
		loChart.ChartArea.Margins.SetMargins(0, 0, 0, 0)
		loChart.ChartArea.PlotArea.Boxed = True
		loChart.ChartGroups.Group0.ChartType = Chart2DTypeEnum.XYPlot
		loChart.ChartGroups.Group0.ChartData.SeriesList.Clear()
		loChart.ChartGroups.Group0.ChartData.Layout = Chart2DLayoutEnum.Overlapped
		loChart.ChartLabels.LabelsCollection.Clear()
		loChart.Legend.Visible = False
		loChart.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Flat
		loChart.Style.Border.Thickness = 2
		With loChart.ChartArea.AxisX
			.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
			.AnnotationRotation = -90
			.Font = New Font(.Font.FontFamily, 10)
			.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			CType(.GridMajor, C1.Win.C1Chart.ChartLineStyle).Thickness = 1
			.GridMajor.Visible = True
			.TickMinor = TickMarksEnum.None
			.Min = 0
			.AutoMax = True
			.Reversed = False
			.Text = ""
			.Thickness = 1
			.ValueLabels.Clear()
		End With
		With loChart.ChartArea.AxisY
			.Font = New Font(.Font.FontFamily, 10)
			.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			CType(.GridMajor, C1.Win.C1Chart.ChartLineStyle).Thickness = 1
			.GridMajor.Visible = True
			.Min = 0
			.Max = 100
			.Text = "Percent Passing"
			.Thickness = 1
		End With
		' The red line ends at (d^0.45, 100), where d is a sieve with more than 90 percent
		' passing; for d = 19000 the end x is about 84.
		With loChart.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries()
			.SymbolStyle.Shape = SymbolShapeEnum.None
			.LineStyle.Thickness = 2
			.LineStyle.Color = Color.Red
			.PointData.Length = 2
			.X(0) = 0
			.Y(0) = 0
			' Each match overwrites X(1), so the last qualifying sieve in iteration order sets the
			' end point.
			For Each loSieve In moSieves
				If loSieve.Passing.GetValue() > 90 Then
					.X(1) = loSieve.Size.GetValue(eUnit.Micrometer) ^ 0.45F
				End If
			Next
			.Y(1) = 100.0F
		End With
		loSeries = loChart.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries()
		With loSeries
			.SymbolStyle.Shape = SymbolShapeEnum.Box
			.SymbolStyle.Color = Color.Blue
			.LineStyle.Thickness = 2
			.LineStyle.Color = Color.Blue
		End With
		' Walks moSieves from the last index toward the first and adds a point and a label for
		' each sieve with some material passing.
		liSieveIndex = moSieves.Count - 1
		While liSieveIndex >= 0
			loSieve = moSieves(liSieveIndex)
			If loSieve.Passing.GetValue() > 0 Then
				loSeries.X.Add(loSieve.Size.GetValue(eUnit.Micrometer) ^ 0.45F)
				loSeries.Y.Add(loSieve.Passing.GetValue())
				aoChart.ChartArea.AxisX.ValueLabels.Add(loSieve.Size.GetValue(eUnit.Micrometer) ^ 0.45F, loSieve.Name.ToString)
				' Stops after the first sieve of at least 38100 that passes within 0.01 of 100
				' percent, so sieves that come after it in the walk are not plotted.
				If Math.Abs(loSieve.Passing.GetValue() - 100) < 0.01 And CInt(loSieve.Size.GetValue()) >= 38100 Then
					Exit While
				End If
			End If
			liSieveIndex -= 1
		End While
		loChart.Header.Style.Font = New Font(loChart.ChartArea.AxisX.Font.FontFamily, 10)
		loChart.Header.Visible = True
		loChart.Repaint = True
	End Sub
	''' <summary>
	''' Shows the chosen blend as a movable point on a three-pile chart, converting mass percentages
	''' to fractions, so 50, 30 and 20 become 0.5, 0.3 and 0.2. aoAggregates and the mass array in
	''' use must each have at least three entries.
	''' </summary>
	Friend Sub DrawTernaryCustom(ByVal aoChart As TernaryChart, ByVal aoAggregates() As Aggregate)
		With aoChart
			' Suspend and resume are paired so the chart redraws once, after the names and values
			' are set.
			.SuspendRepaint()
			.AllowInteraction = True
			.Points.Clear()
			.SetNames(aoAggregates(0).ToString(), aoAggregates(1).ToString(), aoAggregates(2).ToString())
			If UserDefinedProportions.GetValue() Then
				.SetValues(UserDefinedMass.GetValue(0) * 0.01F, UserDefinedMass.GetValue(1) * 0.01F, UserDefinedMass.GetValue(2) * 0.01F)
			Else
				.SetValues(ModelMass.GetValue(0) * 0.01F, ModelMass.GetValue(1) * 0.01F, ModelMass.GetValue(2) * 0.01F)
			End If
			.ResumeRepaint()
		End With
	End Sub
	''' <summary>
	''' Non-interactive ternary chart showing the blend as a sky blue point and each case row as a
	''' point labelled with its packing density in whole percent, so 0.734 is shown as 73.
	''' </summary>
	Friend Sub DrawTernaryPacking(ByVal aoChart As TernaryChart, ByVal aoAggregates() As Aggregate)
		Dim liIndex As Integer
		Dim lfPacking As Single
		With aoChart
			.SuspendRepaint()
			.AllowInteraction = False
			.Points.Clear()
			.SetNames(aoAggregates(0).ToString(), aoAggregates(1).ToString(), aoAggregates(2).ToString())
			If UserDefinedProportions.GetValue() Then
				.AddPoint(UserDefinedMass.GetValue(0) * 0.01F, UserDefinedMass.GetValue(1) * 0.01F, UserDefinedMass.GetValue(2) * 0.01F, Color.SkyBlue)
			Else
				.AddPoint(ModelMass.GetValue(0) * 0.01F, ModelMass.GetValue(1) * 0.01F, ModelMass.GetValue(2) * 0.01F, Color.SkyBlue)
			End If
			' AggA, AggB and AggC already hold fractions, so unlike the blend point they are
			' passed without scaling.
			For liIndex = 0 To miCasesCount - 1
				lfPacking = 100 * TernaryPacking.GetValue(liIndex)
				.AddPoint(AggA.GetValue(liIndex), AggB.GetValue(liIndex), AggC.GetValue(liIndex), lfPacking.ToString("0"))
			Next
			.ResumeRepaint()
		End With
	End Sub
	''' <summary>
	''' Same as DrawTernaryPacking, but the case points are labelled with TernaryVoids values in
	''' whole percent.
	''' </summary>
	Friend Sub DrawTernaryVoids(ByVal aoChart As TernaryChart, ByVal aoAggregates() As Aggregate)
		Dim liIndex As Integer
		Dim lfVoids As Single
		With aoChart
			.SuspendRepaint()
			.AllowInteraction = False
			.Points.Clear()
			.SetNames(aoAggregates(0).ToString(), aoAggregates(1).ToString(), aoAggregates(2).ToString())
			If UserDefinedProportions.GetValue() Then
				.AddPoint(UserDefinedMass.GetValue(0) * 0.01F, UserDefinedMass.GetValue(1) * 0.01F, UserDefinedMass.GetValue(2) * 0.01F, Color.SkyBlue)
			Else
				.AddPoint(ModelMass.GetValue(0) * 0.01F, ModelMass.GetValue(1) * 0.01F, ModelMass.GetValue(2) * 0.01F, Color.SkyBlue)
			End If
			For liIndex = 0 To miCasesCount - 1
				lfVoids = 100 * TernaryVoids.GetValue(liIndex)
				.AddPoint(AggA.GetValue(liIndex), AggB.GetValue(liIndex), AggC.GetValue(liIndex), lfVoids.ToString("0"))
			Next
			.ResumeRepaint()
		End With
	End Sub
	''' <summary>
	''' Draws a fixed map of workability against coarseness factor from constant coordinates, then
	''' marks the Coarseness and Workability stored by Analyze with a blue triangle. Only that
	''' triangle depends on the data.
	''' </summary>
	Friend Sub DrawWorkabilityChart(ByVal aoChart As C1Chart)
		With aoChart
			Dim lo As C1.Win.C1Chart.C1Chart
			lo = aoChart
			lo.Repaint = False
			lo.BackColor = Color.White
			lo.ChartArea.Margins.SetMargins(0, 0, 0, 0)
			lo.ChartArea.PlotArea.Boxed = True
			lo.ChartArea.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Solid
			lo.ChartArea.Style.Border.Rounding.All = 0
			lo.ChartGroups.Group0.ChartType = Chart2DTypeEnum.XYPlot
			lo.ChartGroups.Group0.ChartData.SeriesList.Clear()
			lo.Header.Visible = False
			lo.Legend.Visible = False
			lo.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Raised
			lo.Style.Border.Rounding.All = 10
			With lo.ChartArea.AxisX
				.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
				.AnnotationRotation = 0  ' May use -90 to rotate the annotations
				.Font = New Font(.Font.FontFamily, 10)
				.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
				CType(.GridMajor, C1.Win.C1Chart.ChartLineStyle).Thickness = 1
				.GridMajor.Visible = True
				.IsLogarithmic = False
				.Min = 0
				.Max = 100
				' The reversed axis puts 100 on the left, and the constant coordinates below are
				' written in data units.
				.Reversed = True
				.Text = "Coarseness Factor (%)"
				.Thickness = 1
				.ValueLabels.Clear()
			End With
			With lo.ChartArea.AxisY
				.Font = New Font(.Font.FontFamily, 10)
				.GridMajor.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
				CType(.GridMajor, C1.Win.C1Chart.ChartLineStyle).Thickness = 1
				.GridMajor.Visible = True
				' The y range is fixed at 22 to 48, so a workability outside it puts the triangle
				' off the plot.
				.Min = 22
				.Max = 48
				.Text = "Workability (%)"
				.Thickness = 1
			End With
			' Sloping boundary from (100, 35.5) to (18, 48).
			With lo.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
				.PointData.Length = 2
				.X(0) = 100
				.Y(0) = 35.5
				.X(1) = 18
				.Y(1) = 48
				.SymbolStyle.Shape = SymbolShapeEnum.None
				.LineStyle.Color = Color.Magenta
				.LineStyle.Thickness = 3
				.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			End With
			' Upper edge of the band labelled "Trend Bar"; the next series is the lower edge, 2
			' units lower at most x values, for example 35 against 33 at x = 30.
			With lo.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
				.PointData.Length = 8
				.X(0) = 100
				.Y(0) = 27
				.X(1) = 90
				.Y(1) = 27
				.X(2) = 80
				.Y(2) = 27.9
				.X(3) = 70
				.Y(3) = 29
				.X(4) = 30
				.Y(4) = 35
				.X(5) = 20
				.Y(5) = 36.2
				.X(6) = 10
				.Y(6) = 37
				.X(7) = 0
				.Y(7) = 37
				.SymbolStyle.Shape = SymbolShapeEnum.None
				.LineStyle.Color = Color.Magenta
				.LineStyle.Thickness = 3
				.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			End With
			' Lower edge of the band; both edges run across the full 0 to 100 range.
			With lo.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
				.PointData.Length = 8
				.X(0) = 100
				.Y(0) = 25
				.X(1) = 90
				.Y(1) = 25
				.X(2) = 80
				.Y(2) = 25.7
				.X(3) = 70
				.Y(3) = 27
				.X(4) = 30
				.Y(4) = 33
				.X(5) = 20
				.Y(5) = 34.2
				.X(6) = 10
				.Y(6) = 35
				.X(7) = 0
				.Y(7) = 35
				.SymbolStyle.Shape = SymbolShapeEnum.None
				.LineStyle.Color = Color.Magenta
				.LineStyle.Thickness = 3
				.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			End With
			' Vertical dividers at x = 75 and x = 45 bounded between the band and the sloping
			' line.
			With lo.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
				.PointData.Length = 2
				.X(0) = 75
				.Y(0) = 28.5
				.X(1) = 75
				.Y(1) = 39.25
				.SymbolStyle.Shape = SymbolShapeEnum.None
				.LineStyle.Color = Color.Magenta
				.LineStyle.Thickness = 3
				.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			End With
			With lo.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
				.PointData.Length = 2
				.X(0) = 45
				.Y(0) = 32.75
				.X(1) = 45
				.Y(1) = 43.9
				.SymbolStyle.Shape = SymbolShapeEnum.None
				.LineStyle.Color = Color.Magenta
				.LineStyle.Thickness = 3
				.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			End With
			' The current result is plotted last, on top of the zone lines.
			With lo.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
				.SymbolStyle.Shape = SymbolShapeEnum.Tri
				.SymbolStyle.Size = 12
				.SymbolStyle.Color = Color.Blue
				.PointData.Length = 1
				.X(0) = Coarseness.GetValue()
				.Y(0) = Workability.GetValue()
			End With
			With lo.ChartLabels.LabelsCollection
				.Clear()
				' One bold font object is shared by all six labels.
				Dim loFont As New Font("Verdana", 11, FontStyle.Bold)
				Dim loLabel As C1.Win.C1Chart.Label
				' Each label is placed south-east of its data point, so its coordinates give its
				' top-left corner inside the zone it names.
				loLabel = .AddNewLabel
				loLabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataCoordinate
				loLabel.AttachMethodData.GroupIndex = 0
				loLabel.AttachMethodData.X = 89
				loLabel.AttachMethodData.Y = 33
				loLabel.Compass = LabelCompassEnum.SE
				loLabel.Offset = 0
				loLabel.Style.Font = loFont
				loLabel.Text = "I" & ControlChars.CrLf & "Gap-Graded"
				loLabel.Visible = True
				loLabel = .AddNewLabel
				loLabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataCoordinate
				loLabel.AttachMethodData.GroupIndex = 0
				loLabel.AttachMethodData.X = 58
				loLabel.AttachMethodData.Y = 36
				loLabel.Compass = LabelCompassEnum.SE
				loLabel.Offset = 0
				loLabel.Style.Font = loFont
				loLabel.Text = "II" & ControlChars.CrLf & "Optimal"
				loLabel.Visible = True
				loLabel = .AddNewLabel
				loLabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataCoordinate
				loLabel.AttachMethodData.GroupIndex = 0
				loLabel.AttachMethodData.X = 25
				loLabel.AttachMethodData.Y = 40
				loLabel.Compass = LabelCompassEnum.SE
				loLabel.Offset = 0
				loLabel.Style.Font = loFont
				loLabel.Text = "III" & ControlChars.CrLf & "Optimal for" & ControlChars.CrLf & _
				"1/2"" (12.5 mm) Stone" & ControlChars.CrLf & _
				"or smaller"
				loLabel.Visible = True
				loLabel = .AddNewLabel
				loLabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataCoordinate
				loLabel.AttachMethodData.GroupIndex = 0
				loLabel.AttachMethodData.X = 85
				loLabel.AttachMethodData.Y = 44
				loLabel.Compass = LabelCompassEnum.SE
				loLabel.Offset = 0
				loLabel.Style.Font = loFont
				loLabel.Text = "IV" & ControlChars.CrLf & "Too Fine"
				loLabel.Visible = True
				loLabel = .AddNewLabel
				loLabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataCoordinate
				loLabel.AttachMethodData.GroupIndex = 0
				loLabel.AttachMethodData.X = 36
				loLabel.AttachMethodData.Y = 28
				loLabel.Compass = LabelCompassEnum.SE
				loLabel.Offset = 0
				loLabel.Style.Font = loFont
				loLabel.Text = "V" & ControlChars.CrLf & "Too Coarse"
				loLabel.Visible = True
				loLabel = .AddNewLabel
				loLabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataCoordinate
				loLabel.AttachMethodData.GroupIndex = 0
				loLabel.AttachMethodData.X = 93
				loLabel.AttachMethodData.Y = 26
				loLabel.Compass = LabelCompassEnum.SE
				loLabel.Offset = 0
				loLabel.Style.Font = loFont
				loLabel.Text = "Trend Bar"
				loLabel.Visible = True
			End With
			lo.Repaint = True
		End With
	End Sub
#End Region
	''' <summary>
	''' Loads the stored results from the node's Property children and the sieve list from its
	''' Sieves child.
	''' </summary>
	Friend Sub New(ByVal aoNode As System.Xml.XmlNode)
		moProperties = New Properties(aoNode.SelectNodes("Property"))
		moSieves = New Sieves(aoNode.SelectSingleNode("Sieves"))
		' The case count comes from AggA's stored length, so charts can be drawn from loaded data
		' without calling RecommendProportions.
		miCasesCount = AggA.GetArraySize
	End Sub
	''' <summary>
	''' Computes the combined gradation of the selected piles with the native routine, stores it in
	''' moSieves and derives Coarseness and Workability from it. A union of all pile sieve sizes in
	''' millimetres, sorted largest first, forms a common axis; each pile's retained values are
	''' placed at their index on that axis, and the routine returns the combined retained values in
	''' the same order. Returns False and leaves moSieves empty when the native call fails or
	''' throws.
	''' </summary>
	Friend Function Analyze( _
		ByVal aoAggregates As Aggregates) _
		As Boolean
		Dim lbRecommended As Boolean
		Dim loSieve As Sieve
		Dim lfAggFract() As Single
		Dim liPileCount As Integer
		Dim liPile As Integer
		Dim liIndex As Integer = 0
		Dim lfPackingDensity, lfVoidsRatio As Single
		Dim loFortran As FortranEvent
		Dim lfSieveSizes() As Single
		Dim loSieveSizes As New ArrayList
		Dim lfRetained() As Single
		Dim laPiles() As AggregatePile
		Dim lfTotalMass, lfCoarseMass As Single
		' Cleared before any work, so a failed run leaves no stale gradation.
		moSieves.Clear()
		liPileCount = aoAggregates.SelectedItems.Length
		ReDim lfAggFract(liPileCount - 1)
		ReDim laPiles(liPileCount - 1)
		Dim loPile As Aggregate
		liPile = 0
		For Each loPile In aoAggregates.SelectedItems
			With loPile
				laPiles(liPile).AggShape = .Shape.GetValue()
				laPiles(liPile).AggType = .Type.GetValue()
				' Each pile property uses the estimated or the user value, chosen by that pile's
				' own flag.
				If .LooseUnitWeightEstimated.GetValue() Then
					laPiles(liPile).LooseUnitWeight = loPile.LooseUnitWeightEstimatedValue.GetValue(eUnit.KilogramsCubicMeter)
				Else
					laPiles(liPile).LooseUnitWeight = loPile.LooseUnitWeightUserDefined.GetValue(eUnit.KilogramsCubicMeter)
				End If
				laPiles(liPile).RoddedUnitWeight = .CompactedUnitWeight.GetValue(eUnit.KilogramsCubicMeter)
				If .SpecificGravityEstimated.GetValue() Then
					laPiles(liPile).SpecificGravity = .SpecificGravityEstimatedValue.GetValue()
				Else
					laPiles(liPile).SpecificGravity = .SpecificGravityUserDefined.GetValue()
				End If
				If .PackingEstimated.GetValue() Then
					laPiles(liPile).PackingDensity = .PackingDensityEstimatedValue.GetValue()
					laPiles(liPile).VoidsRatio = .VoidsRatioEstimatedValue.GetValue()
				Else
					laPiles(liPile).PackingDensity = .PackingDensityUserDefined.GetValue()
					laPiles(liPile).VoidsRatio = .VoidsRatioUserDefined.GetValue()
				End If
				'if sieves are not found in the sieves list then add them
				For Each loSieve In .Sieves
					' Duplicate sizes are detected by exact value equality of the boxed Singles.
					liIndex = loSieveSizes.IndexOf(loSieve.Size.GetValue(eUnit.Millimeter))
					If liIndex = -1 Then
						loSieveSizes.Add(loSieve.Size.GetValue(eUnit.Millimeter))
						liIndex = loSieveSizes.Count - 1
					End If
				Next
			End With
			liPile += 1
		Next
		' Descending order, so sizes 4.75, 19 and 9.5 become 19, 9.5 and 4.75.
		loSieveSizes.Sort(New ReverseSort)
		lfSieveSizes = CType(loSieveSizes.ToArray(GetType(Single)), Single())
		liPile = 0
		For Each loPile In aoAggregates.SelectedItems
			' The 30-slot array is reset to zeros for each pile, so a size a pile does not have
			' counts as 0 retained; the union may hold at most 30 sizes.
			ReDim laPiles(liPile).Gradation(29)
			For Each loSieve In loPile.Sieves
				liIndex = loSieveSizes.IndexOf(loSieve.Size.GetValue(eUnit.Millimeter))
				laPiles(liPile).Gradation(liIndex) = loSieve.Retained.GetValue()
			Next
			liPile += 1
		Next
		' Output buffer with one retained value per size on the common axis.
		ReDim lfRetained(loSieveSizes.Count - 1)
		Try
			' User proportions are converted from percent to fractions, so 40 becomes 0.4.
			If UserDefinedProportions.GetValue() Then
				For liIndex = 0 To liPileCount - 1
					lfAggFract(liIndex) = UserDefinedMass.GetValue(liIndex) * 0.01F
				Next

				' Two or three piles go through AggGrdOpt in mode 1 with the given fractions; any
				' other count goes through SimpAggBlend.
				If laPiles.Length = 2 _
				Or laPiles.Length = 3 Then
					If AggGrdOpt(1, Model.GetValue(), liPileCount, loSieveSizes.Count, lfSieveSizes, laPiles, lfAggFract, lfRetained, lfPackingDensity, lfVoidsRatio, loFortran) = 1 Then
						lbRecommended = True
					Else
						LogEvent(loFortran)
					End If
				Else
					If SimpAggBlend(liPileCount, loSieveSizes.Count, laPiles, lfAggFract, lfRetained, loFortran) = 1 Then
						lbRecommended = True
					Else
						LogEvent(loFortran)
					End If
				End If
			Else
				' In mode 2 the fractions start at zero and the routine chooses them itself.
				If AggGrdOpt(2, Model.GetValue(), liPileCount, loSieveSizes.Count, lfSieveSizes, laPiles, lfAggFract, lfRetained, lfPackingDensity, lfVoidsRatio, loFortran) = 1 Then
					lbRecommended = True
				Else
					LogEvent(loFortran)
				End If
			End If
		Catch loEx As Exception
			LogEvent(loEx, eEventType.Error)
		End Try

		If lbRecommended Then
			liPile = 0
			IdealPackingDensity.SetValue(lfPackingDensity)
			IdealVoidsRatio.SetValue(lfVoidsRatio)
			' Mean sizes are taken from the first two piles only, even when there are three.
			BinaryMeanSize.SetArraySize(2, False)
			BinaryMeanSize.SetValue(laPiles(0).MeanSize, 0)
			BinaryMeanSize.SetValue(laPiles(1).MeanSize, 1)
			' Adds each pile sieve not yet present, with Retained reset to 0 until the results are
			' copied in.
			For Each loPile In aoAggregates.SelectedItems
				For Each loSieve In loPile.Sieves
					liIndex = moSieves.IndexOf(loSieve)
					If liIndex = -1 Then
						moSieves.Add(loSieve)
						liIndex = moSieves.IndexOf(loSieve)
						moSieves(liIndex).Retained.SetValue(0)
					End If
				Next
				liPile += 1
			Next
			' Retained values are copied by position, so the order of moSieves here must match the
			' descending size order of lfSieveSizes.
			liIndex = 0
			For Each loSieve In moSieves
				loSieve.Retained.SetValue(lfRetained(liIndex))
				liIndex += 1
			Next
			' Called only after every Retained value is set.
			moSieves.CalculatePercentPassing()

			' lfTotalMass sums retained on sieves of 2360 and up, and lfCoarseMass on those of
			' 9500 and up, both compared in the unit Size.GetValue() returns without an argument.
			For Each loSieve In moSieves
				If loSieve.Size.GetValue() >= 2360 Then
					lfTotalMass += loSieve.Retained.GetValue
				End If
				If loSieve.Size.GetValue() >= 9500 Then
					lfCoarseMass += loSieve.Retained.GetValue
				End If
			Next
			' Example: 40 retained at 9500 and up and 30 more between 2360 and 9500 give a total
			' of 70 and a coarseness of 100*40/70, about 57.1; a total of zero leaves the previous
			' coarseness.
			If lfTotalMass > 0.0001 Then
				Coarseness.SetValue(100 * lfCoarseMass / lfTotalMass)
			End If
			' With the same example, workability is 100 - 70 = 30.
			Workability.SetValue(100 - lfTotalMass)
		End If

		Return lbRecommended
	End Function
	''' <summary>
	''' For each selected pile in order, mass = volume * 62.43 * specific gravity, with the
	''' estimated or user gravity chosen by the pile's flag. liCase starts at 0 and follows the
	''' pile's position.
	''' </summary>
	Friend Sub CalculateUserDefinedMasses(ByVal aoAggregates As Aggregates)
		Dim loAggregate As Aggregate
		Dim liCase As Integer
		For Each loAggregate In aoAggregates.SelectedItems
			With loAggregate
				If .SpecificGravityEstimated.GetValue() Then
					' Example: volume 0.5 and gravity 2.65 give 0.5 * 62.43 * 2.65, about 82.72.
					UserDefinedMass.SetValue(UserDefinedVolume.GetValue(liCase) * 62.43F * .SpecificGravityEstimatedValue.GetValue(), liCase)
				Else
					UserDefinedMass.SetValue(UserDefinedVolume.GetValue(liCase) * 62.43F * .SpecificGravityUserDefined.GetValue(), liCase)
				End If
				liCase += 1
			End With
		Next
	End Sub
	''' <summary>
	''' For each selected pile in order, volume = 100 * mass / 62.43 / specific gravity, using the
	''' gravity chosen as in CalculateUserDefinedMasses.
	''' </summary>
	Friend Sub CalculateUserDefinedVolumes(ByVal aoAggregates As Aggregates)
		Dim loAggregate As Aggregate
		Dim liCase As Integer
		For Each loAggregate In aoAggregates.SelectedItems
			With loAggregate
				If .SpecificGravityEstimated.GetValue() Then
					' Example: mass 82.72 and gravity 2.65 give 8272 / 165.44, about 50.0.
					UserDefinedVolume.SetValue(100 * UserDefinedMass.GetValue(liCase) / 62.43F / .SpecificGravityEstimatedValue.GetValue(), liCase)
				Else
					UserDefinedVolume.SetValue(100 * UserDefinedMass.GetValue(liCase) / 62.43F / .SpecificGravityUserDefined.GetValue(), liCase)
				End If
				liCase += 1
			End With
		Next
	End Sub
	''' <summary>
	''' Asks AggGrdOpt in mode 2 for the best mass fractions of the given piles, stores them as
	''' ModelMass percentages and sets Recommended. For two piles, or three piles when Model is not
	''' 2, it then asks AggDiagram for case rows and stores them in AggA, AggB and AggC and in the
	''' binary or ternary packing and voids arrays. Recommended is set before the diagram step, so
	''' it stays True even if that step throws and the method returns False.
	''' </summary>
	Friend Function RecommendProportions( _
		ByVal aoAggregates() As Aggregate) _
		As Boolean
		Dim lbRecommended As Boolean
		Dim loSieve As Sieve
		Dim lfVoidsRatio, lfPackingDensity As Single
		Dim liPileCount As Integer
		Dim liPile As Integer
		Dim loFortran As FortranEvent
		' Collects each distinct sieve across all piles in the order first met; this order sets
		' both the size array and the gradation columns.
		Dim loSieves As New Sieves
		' Fixed-size output buffers of ciCasesMax rows for AggDiagram.
		Dim lfPD(ciCasesMax - 1) As Single
		Dim lfVR(ciCasesMax - 1) As Single
		Dim lfA(ciCasesMax - 1) As Single
		Dim lfB(ciCasesMax - 1) As Single
		Dim lfC(ciCasesMax - 1) As Single
		Dim liRow, liColumn As Integer
		Dim laPiles() As AggregatePile
		Dim lfAggFract() As Single
		Dim lfSize() As Single
		Dim lfGradation() As Single
		Dim loPile As Aggregate

		liPileCount = aoAggregates.Length
		' Sized before the call so that one mass slot per pile exists when the results are
		' written.
		ModelMass.SetArraySize(liPileCount, False)
		ReDim laPiles(liPileCount - 1)

		liPile = 0
		For Each loPile In aoAggregates
			With loPile
				laPiles(liPile).AggShape = .Shape.GetValue()
				laPiles(liPile).AggType = .Type.GetValue()
				laPiles(liPile).LooseUnitWeight = .LooseUnitWeight.GetValue(eUnit.KilogramsCubicMeter)
				laPiles(liPile).RoddedUnitWeight = .CompactedUnitWeight.GetValue(eUnit.KilogramsCubicMeter)
				laPiles(liPile).SpecificGravity = .SpecificGravity.GetValue()
				laPiles(liPile).PackingDensity = .PackingDensity.GetValue
				laPiles(liPile).VoidsRatio = .VoidsRatio.GetValue()

				For Each loSieve In .Sieves
					If loSieves.IndexOf(loSieve) = -1 Then
						loSieves.Add(loSieve)
					End If
				Next

			End With
			liPile += 1
		Next

		' Only the first loSieves.Count of the 30 slots are filled; sizes keep first-met order
		' rather than Analyze's descending sort.
		ReDim lfSize(29)
		For liRow = 0 To loSieves.Count - 1
			lfSize(liRow) = loSieves.Item(liRow).Size.GetValue(eUnit.Millimeter)
		Next

		' Gradation columns follow the same order as lfSize, so each retained value lines up with
		' its size.
		For liPile = 0 To liPileCount - 1
			ReDim laPiles(liPile).Gradation(29)
			For Each loSieve In aoAggregates(liPile).Sieves
				' Looks up the column by size in micrometres as an integer.
				liColumn = loSieves.IndexOf(CInt(loSieve.Size.GetValue(eUnit.Micrometer)))
				laPiles(liPile).Gradation(liColumn) = loSieve.Retained.GetValue()
			Next
		Next

		' The fractions are zeroed as output for mode 2.
		ReDim lfAggFract(liPileCount - 1)
		ReDim lfGradation(29)
		Try
			If AggGrdOpt(2, Model.GetValue(), liPileCount, loSieves.Count, lfSize, laPiles, lfAggFract, lfGradation, lfPackingDensity, lfVoidsRatio, loFortran) = 1 Then
				lbRecommended = True
			Else
				LogEvent(loFortran)
			End If
		Catch loEx As Exception
			LogEvent(loEx, eEventType.Error)
		End Try

		If lbRecommended Then
			For liPile = 0 To liPileCount - 1
				' Fractions are stored as percentages, so 0.35 becomes 35.
				ModelMass.SetValue(100 * lfAggFract(liPile), liPile)
			Next
		End If

		' Stored whether or not the optimization succeeded, so a failure resets any earlier
		' recommendation.
		Recommended.SetValue(lbRecommended)

		' The binary diagram is requested with a pile count of 2.
		If lbRecommended And laPiles.Length = 2 Then
			Try
				' miCasesCount is passed by reference and overwritten with the number of rows
				' returned.
				If AggDiagram(Model.GetValue(), 2, loSieves.Count, lfSize, laPiles, miCasesCount, lfA, lfB, lfC, lfPD, lfVR, loFortran) = 1 Then
					' Trimming to miCasesCount rows means SetValues stores only valid rows; 21
					' rows keep indexes 0 to 20.
					ReDim Preserve lfPD(miCasesCount - 1)
					ReDim Preserve lfVR(miCasesCount - 1)
					ReDim Preserve lfA(miCasesCount - 1)
					ReDim Preserve lfB(miCasesCount - 1)
					AggA.SetValues(lfA)
					AggB.SetValues(lfB)
					BinaryPacking.SetValues(lfPD)
					BinaryVoids.SetValues(lfVR)
					Return True
				Else
					LogEvent(loFortran)
				End If
			Catch loEx As Exception
				lbRecommended = False
				LogEvent(loEx, eEventType.Error)
			End Try
		ElseIf lbRecommended AndAlso laPiles.Length = 3 AndAlso Model.GetValue() <> 2 Then
			Try
				' The ternary diagram also fills the third proportion column, AggC.
				If AggDiagram(Model.GetValue(), 3, loSieves.Count, lfSize, laPiles, miCasesCount, lfA, lfB, lfC, lfPD, lfVR, loFortran) = 1 Then
					ReDim Preserve lfPD(miCasesCount - 1)
					ReDim Preserve lfVR(miCasesCount - 1)
					ReDim Preserve lfA(miCasesCount - 1)
					ReDim Preserve lfB(miCasesCount - 1)
					ReDim Preserve lfC(miCasesCount - 1)
					AggA.SetValues(lfA)
					AggB.SetValues(lfB)
					AggC.SetValues(lfC)
					TernaryPacking.SetValues(lfPD)
					TernaryVoids.SetValues(lfVR)
					Return True
				Else
					LogEvent(loFortran)
				End If
			Catch loEx As Exception
				lbRecommended = False
				LogEvent(loEx, eEventType.Error)
			End Try
		End If

		Return lbRecommended
	End Function
	''' <summary>
	''' Properties are written into aoNode itself and sieves into its existing Sieves child, which
	''' must already exist.
	''' </summary>
	Friend Sub Save(ByVal aoNode As System.Xml.XmlNode)
		moProperties.Save(aoNode)
		moSieves.Save(aoNode.SelectSingleNode("Sieves"))
	End Sub
	''' <summary>
	''' Only the property collection switches units; the sieve list is left as it is.
	''' </summary>
	Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
		moProperties.SetUnitSystem(abMetric)
	End Sub
	''' <summary>
	''' Sorts in descending order by swapping the arguments; for numbers CaseInsensitiveComparer
	''' gives the default comparison, so 19 sorts before 4.75.
	''' </summary>
	Private Class ReverseSort
		Implements IComparer
		Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
			Return (New CaseInsensitiveComparer).Compare(y, x)
		End Function
	End Class
End Class
