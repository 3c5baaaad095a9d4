' Stand-in for ComponentOne's C1Chart support types (groups, series, axes, labels, styles, enums),
' written from the program's calls; not the vendor's code.

Imports System.Globalization

Namespace C1.Win.C1Chart

    Public Enum AnnotationMethodEnum
        Values = 0
        ValueLabels = 1
    End Enum

    Public Enum AttachMethodEnum
        DataCoordinate = 0
        DataIndex = 1
    End Enum

    Public Enum BorderStyleEnum
        None = 0
        Solid = 1
        Flat = 2
        [Double] = 3
        Raised = 4
        Sunken = 5
        Inset = 6
        ThickEtchedInset = 7
    End Enum

    Public Enum Chart2DLayoutEnum
        Normal = 0
        Overlapped = 1
    End Enum

    Public Enum Chart2DTypeEnum
        XYPlot = 0
        Bar = 1
        Pie = 2
    End Enum

    Public Enum CompassEnum
        North = 0
        East = 1
    End Enum

    Public Enum FillTypeEnum
        Solid = 0
        Gradient = 1
        MultiColor = 2
    End Enum

    Public Enum FormatEnum
        NumericGeneral = 0
        NumericManual = 1
        Time = 2
    End Enum

    Public Enum GradientStyleEnum
        Vertical = 0
        FromCenter = 1
    End Enum

    Public Enum LabelCompassEnum
        North = 0
        East = 1
        SE = 2
    End Enum

    Public Enum LinePatternEnum
        None = 0
        Solid = 1
    End Enum

    Public Enum SeriesDisplayEnum
        Show = 0
        Hide = 1
    End Enum

    Public Enum SymbolShapeEnum
        None = 0
        Dot = 1
        Box = 2
        Diamond = 3
        Tri = 4
    End Enum

    Public Enum TickMarksEnum
        None = 0
        Outside = 1
    End Enum

    ' ---------------------------------------------------------------------------------------------
    ' Styles
    ' ---------------------------------------------------------------------------------------------

    Public Class Rounding
        Private miAll As Integer

        Public Property All() As Integer
            Get
                Return miAll
            End Get
            Set(ByVal value As Integer)
                miAll = value
            End Set
        End Property
    End Class

    Public Class Border
        Private meStyle As BorderStyleEnum = BorderStyleEnum.None
        Private moColor As Color = Color.Black
        Private miThickness As Integer = 1
        Private moRounding As New Rounding

        Public Property BorderStyle() As BorderStyleEnum
            Get
                Return meStyle
            End Get
            Set(ByVal value As BorderStyleEnum)
                meStyle = value
            End Set
        End Property

        Public Property Color() As Color
            Get
                Return moColor
            End Get
            Set(ByVal value As Color)
                moColor = value
            End Set
        End Property

        Public Property Thickness() As Integer
            Get
                Return miThickness
            End Get
            Set(ByVal value As Integer)
                miThickness = value
            End Set
        End Property

        Public ReadOnly Property Rounding() As Rounding
            Get
                Return moRounding
            End Get
        End Property
    End Class

    Public Class Style
        Private moBorder As New Border
        Private moFont As Font

        Public ReadOnly Property Border() As Border
            Get
                Return moBorder
            End Get
        End Property

        ' Nothing means the chart's own font.
        Public Property Font() As Font
            Get
                If moFont Is Nothing Then Return Control.DefaultFont
                Return moFont
            End Get
            Set(ByVal value As Font)
                moFont = value
            End Set
        End Property

        Friend ReadOnly Property HasFont() As Boolean
            Get
                Return moFont IsNot Nothing
            End Get
        End Property
    End Class

    Public Class ChartLineStyle
        Private moColor As Color = Color.Black
        Private mePattern As LinePatternEnum = LinePatternEnum.Solid
        Private miThickness As Integer = 1

        Public Property Color() As Color
            Get
                Return moColor
            End Get
            Set(ByVal value As Color)
                moColor = value
            End Set
        End Property

        Public Property Pattern() As LinePatternEnum
            Get
                Return mePattern
            End Get
            Set(ByVal value As LinePatternEnum)
                mePattern = value
            End Set
        End Property

        Public Property Thickness() As Integer
            Get
                Return miThickness
            End Get
            Set(ByVal value As Integer)
                miThickness = value
            End Set
        End Property
    End Class

    ' The major grid lines of an axis.
    Public Class ChartGridStyle
        Inherits ChartLineStyle

        Private mbVisible As Boolean

        Friend Sub New()
            Color = Color.LightGray
        End Sub

        Public Property Visible() As Boolean
            Get
                Return mbVisible
            End Get
            Set(ByVal value As Boolean)
                mbVisible = value
            End Set
        End Property
    End Class

    Public Class ChartSymbolStyle
        Private moColor As Color = Color.Black
        Private moOutlineColor As Color = Color.Empty
        Private miOutlineWidth As Integer = 0
        Private meShape As SymbolShapeEnum = SymbolShapeEnum.Box
        Private miSize As Integer = 5

        Public Property Color() As Color
            Get
                Return moColor
            End Get
            Set(ByVal value As Color)
                moColor = value
            End Set
        End Property

        Public Property OutlineColor() As Color
            Get
                Return moOutlineColor
            End Get
            Set(ByVal value As Color)
                moOutlineColor = value
            End Set
        End Property

        Public Property OutlineWidth() As Integer
            Get
                Return miOutlineWidth
            End Get
            Set(ByVal value As Integer)
                miOutlineWidth = value
            End Set
        End Property

        Public Property Shape() As SymbolShapeEnum
            Get
                Return meShape
            End Get
            Set(ByVal value As SymbolShapeEnum)
                meShape = value
            End Set
        End Property

        Public Property Size() As Integer
            Get
                Return miSize
            End Get
            Set(ByVal value As Integer)
                miSize = value
            End Set
        End Property
    End Class

    Public Class ChartFillStyle
        Private moColor1 As Color = Color.Empty
        Private moColor2 As Color = Color.Empty
        Private meFillType As FillTypeEnum = FillTypeEnum.Solid
        Private meGradient As GradientStyleEnum = GradientStyleEnum.Vertical

        Public Property Color1() As Color
            Get
                Return moColor1
            End Get
            Set(ByVal value As Color)
                moColor1 = value
            End Set
        End Property

        Public Property Color2() As Color
            Get
                Return moColor2
            End Get
            Set(ByVal value As Color)
                moColor2 = value
            End Set
        End Property

        Public Property FillType() As FillTypeEnum
            Get
                Return meFillType
            End Get
            Set(ByVal value As FillTypeEnum)
                meFillType = value
            End Set
        End Property

        Public Property GradientStyle() As GradientStyleEnum
            Get
                Return meGradient
            End Get
            Set(ByVal value As GradientStyleEnum)
                meGradient = value
            End Set
        End Property
    End Class

    ' ---------------------------------------------------------------------------------------------
    ' Titles, legend, area
    ' ---------------------------------------------------------------------------------------------

    Public Class Title
        Private mbVisible As Boolean = True
        Private msText As String = ""
        Private moStyle As New Style

        Public Property Visible() As Boolean
            Get
                Return mbVisible
            End Get
            Set(ByVal value As Boolean)
                mbVisible = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return msText
            End Get
            Set(ByVal value As String)
                msText = If(value, "")
            End Set
        End Property

        Public ReadOnly Property Style() As Style
            Get
                Return moStyle
            End Get
        End Property
    End Class

    Public Class Legend
        Private mbVisible As Boolean
        Private msText As String = ""
        Private meCompass As CompassEnum = CompassEnum.East
        Private moStyle As New Style

        Public Property Visible() As Boolean
            Get
                Return mbVisible
            End Get
            Set(ByVal value As Boolean)
                mbVisible = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return msText
            End Get
            Set(ByVal value As String)
                msText = If(value, "")
            End Set
        End Property

        Public Property Compass() As CompassEnum
            Get
                Return meCompass
            End Get
            Set(ByVal value As CompassEnum)
                meCompass = value
            End Set
        End Property

        Public ReadOnly Property Style() As Style
            Get
                Return moStyle
            End Get
        End Property
    End Class

    Public Class Margins
        Private miLeft, miTop, miRight, miBottom As Integer

        Public Sub SetMargins(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer)
            miLeft = left
            miTop = top
            miRight = right
            miBottom = bottom
        End Sub

        Public Property Left() As Integer
            Get
                Return miLeft
            End Get
            Set(ByVal value As Integer)
                miLeft = value
            End Set
        End Property

        Public Property Top() As Integer
            Get
                Return miTop
            End Get
            Set(ByVal value As Integer)
                miTop = value
            End Set
        End Property

        Public Property Right() As Integer
            Get
                Return miRight
            End Get
            Set(ByVal value As Integer)
                miRight = value
            End Set
        End Property

        Public Property Bottom() As Integer
            Get
                Return miBottom
            End Get
            Set(ByVal value As Integer)
                miBottom = value
            End Set
        End Property
    End Class

    Public Class View3D
        Private miDepth As Integer = 10
        Private miElevation As Integer = 30

        Public Property Depth() As Integer
            Get
                Return miDepth
            End Get
            Set(ByVal value As Integer)
                miDepth = value
            End Set
        End Property

        Public Property Elevation() As Integer
            Get
                Return miElevation
            End Get
            Set(ByVal value As Integer)
                miElevation = value
            End Set
        End Property
    End Class

    Public Class PlotArea
        Private mbBoxed As Boolean
        Private moForeColor As Color = Color.Black
        Private mbUseAntiAlias As Boolean
        Private moView3D As New View3D

        Public Property Boxed() As Boolean
            Get
                Return mbBoxed
            End Get
            Set(ByVal value As Boolean)
                mbBoxed = value
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return moForeColor
            End Get
            Set(ByVal value As Color)
                moForeColor = value
            End Set
        End Property

        Public Property UseAntiAlias() As Boolean
            Get
                Return mbUseAntiAlias
            End Get
            Set(ByVal value As Boolean)
                mbUseAntiAlias = value
            End Set
        End Property

        Public ReadOnly Property View3D() As View3D
            Get
                Return moView3D
            End Get
        End Property
    End Class

    Public Class Area
        Private moAxisX As Axis
        Private moAxisY As Axis
        Private moMargins As New Margins
        Private moPlotArea As New PlotArea
        Private moStyle As New Style

        Friend Sub New(ByVal chart As C1Chart)
            moAxisX = New Axis(chart, True)
            moAxisY = New Axis(chart, False)
        End Sub

        Public ReadOnly Property AxisX() As Axis
            Get
                Return moAxisX
            End Get
        End Property

        Public ReadOnly Property AxisY() As Axis
            Get
                Return moAxisY
            End Get
        End Property

        Public ReadOnly Property Margins() As Margins
            Get
                Return moMargins
            End Get
        End Property

        Public ReadOnly Property PlotArea() As PlotArea
            Get
                Return moPlotArea
            End Get
        End Property

        Public ReadOnly Property Style() As Style
            Get
                Return moStyle
            End Get
        End Property
    End Class

    ' ---------------------------------------------------------------------------------------------
    ' Axes
    ' ---------------------------------------------------------------------------------------------

    Friend Class ValueLabel
        Friend Value As Double
        Friend Text As String
    End Class

    Public Class ValueLabelsCollection
        Friend Items As New List(Of ValueLabel)

        Public Sub Add(ByVal value As Double, ByVal text As String)
            Dim loLabel As New ValueLabel
            loLabel.Value = value
            loLabel.Text = text
            Items.Add(loLabel)
        End Sub

        Public Sub Clear()
            Items.Clear()
        End Sub
    End Class

    Public Class Axis
        Private moChart As C1Chart
        Private mbIsX As Boolean
        Private meAnnoFormat As FormatEnum = FormatEnum.NumericGeneral
        Private msAnnoFormatString As String = ""
        Private meAnnoMethod As AnnotationMethodEnum = AnnotationMethodEnum.Values
        Private miAnnotationRotation As Integer
        Private mbAutoMin As Boolean = True
        Private mbAutoMax As Boolean = True
        Private mdMin As Double
        Private mdMax As Double
        Private moFont As Font
        Private moForeColor As Color = Color.Black
        Private mbIsLogarithmic As Boolean
        Private mbReversed As Boolean
        Private msText As String = ""
        Private miThickness As Integer = 1
        Private meTickMinor As TickMarksEnum = TickMarksEnum.Outside
        Private moGridMajor As New ChartGridStyle
        Private moValueLabels As New ValueLabelsCollection

        Friend Sub New(ByVal chart As C1Chart, ByVal isX As Boolean)
            moChart = chart
            mbIsX = isX
        End Sub

        Public Property AnnoFormat() As FormatEnum
            Get
                Return meAnnoFormat
            End Get
            Set(ByVal value As FormatEnum)
                meAnnoFormat = value
            End Set
        End Property

        Public Property AnnoFormatString() As String
            Get
                Return msAnnoFormatString
            End Get
            Set(ByVal value As String)
                msAnnoFormatString = If(value, "")
            End Set
        End Property

        Public Property AnnoMethod() As AnnotationMethodEnum
            Get
                Return meAnnoMethod
            End Get
            Set(ByVal value As AnnotationMethodEnum)
                meAnnoMethod = value
            End Set
        End Property

        Public Property AnnotationRotation() As Integer
            Get
                Return miAnnotationRotation
            End Get
            Set(ByVal value As Integer)
                miAnnotationRotation = value
            End Set
        End Property

        Public Property AutoMin() As Boolean
            Get
                Return mbAutoMin
            End Get
            Set(ByVal value As Boolean)
                mbAutoMin = value
            End Set
        End Property

        Public Property AutoMax() As Boolean
            Get
                Return mbAutoMax
            End Get
            Set(ByVal value As Boolean)
                mbAutoMax = value
            End Set
        End Property

        ' Reading gives the minimum in use (computed from the data while AutoMin is True).
        Public Property Min() As Double
            Get
                If mbAutoMin Then Return moChart.AxisRange(Me).Min
                Return mdMin
            End Get
            Set(ByVal value As Double)
                mdMin = value
                mbAutoMin = False
            End Set
        End Property

        ' Reading gives the maximum in use (computed from the data while AutoMax is True).
        Public Property Max() As Double
            Get
                If mbAutoMax Then Return moChart.AxisRange(Me).Max
                Return mdMax
            End Get
            Set(ByVal value As Double)
                mdMax = value
                mbAutoMax = False
            End Set
        End Property

        Friend ReadOnly Property FixedMin() As Double
            Get
                Return mdMin
            End Get
        End Property

        Friend ReadOnly Property FixedMax() As Double
            Get
                Return mdMax
            End Get
        End Property

        Public Property Font() As Font
            Get
                If moFont Is Nothing Then Return moChart.Font
                Return moFont
            End Get
            Set(ByVal value As Font)
                moFont = value
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return moForeColor
            End Get
            Set(ByVal value As Color)
                moForeColor = value
            End Set
        End Property

        Public Property IsLogarithmic() As Boolean
            Get
                Return mbIsLogarithmic
            End Get
            Set(ByVal value As Boolean)
                mbIsLogarithmic = value
            End Set
        End Property

        Public Property Reversed() As Boolean
            Get
                Return mbReversed
            End Get
            Set(ByVal value As Boolean)
                mbReversed = value
            End Set
        End Property

        ' The axis title.
        Public Property Text() As String
            Get
                Return msText
            End Get
            Set(ByVal value As String)
                msText = If(value, "")
            End Set
        End Property

        Public Property Thickness() As Integer
            Get
                Return miThickness
            End Get
            Set(ByVal value As Integer)
                miThickness = value
            End Set
        End Property

        Public Property TickMinor() As TickMarksEnum
            Get
                Return meTickMinor
            End Get
            Set(ByVal value As TickMarksEnum)
                meTickMinor = value
            End Set
        End Property

        Public ReadOnly Property GridMajor() As ChartGridStyle
            Get
                Return moGridMajor
            End Get
        End Property

        Public ReadOnly Property ValueLabels() As ValueLabelsCollection
            Get
                Return moValueLabels
            End Get
        End Property

        Friend ReadOnly Property IsX() As Boolean
            Get
                Return mbIsX
            End Get
        End Property

        ' Annotation text for a value on this axis.
        Friend Function FormatValue(ByVal value As Double) As String
            Select Case meAnnoFormat
                Case FormatEnum.Time
                    Dim loDate As Date
                    Try
                        loDate = Date.FromOADate(value)
                    Catch
                        Return value.ToString(CultureInfo.CurrentCulture)
                    End Try
                    If msAnnoFormatString.Length > 0 Then Return loDate.ToString(msAnnoFormatString, CultureInfo.CurrentCulture)
                    Return loDate.ToString("g", CultureInfo.CurrentCulture)
                Case FormatEnum.NumericManual
                    If msAnnoFormatString.Length > 0 Then Return value.ToString(msAnnoFormatString, CultureInfo.CurrentCulture)
            End Select
            Return Math.Round(value, 10).ToString("G6", CultureInfo.CurrentCulture)
        End Function
    End Class

    ' ---------------------------------------------------------------------------------------------
    ' Groups and data
    ' ---------------------------------------------------------------------------------------------

    Public Class ChartGroupsCollection
        ''' <summary>
        ''' This stub holds a single group and ignores the chart argument, so everything is drawn
        ''' from Group0; the ComponentOne collection also has Group1, which is plotted against a
        ''' second Y axis.
        ''' </summary>
        Private moGroup0 As ChartGroup

        Friend Sub New(ByVal chart As C1Chart)
            moGroup0 = New ChartGroup()
        End Sub

        Public ReadOnly Property Group0() As ChartGroup
            Get
                Return moGroup0
            End Get
        End Property
    End Class

    Public Class PieProperties
        Private miStart As Integer

        ' Angle in degrees where the first slice starts.
        Public Property Start() As Integer
            Get
                Return miStart
            End Get
            Set(ByVal value As Integer)
                miStart = value
            End Set
        End Property
    End Class

    Public Class ChartGroup
        Private meChartType As Chart2DTypeEnum = Chart2DTypeEnum.XYPlot
        Private moChartData As New ChartData
        Private mbLegendReversed As Boolean
        Private moPie As New PieProperties
        Private mbShowOutline As Boolean = True
        Private mbUse3D As Boolean

        Public Property ChartType() As Chart2DTypeEnum
            Get
                Return meChartType
            End Get
            Set(ByVal value As Chart2DTypeEnum)
                meChartType = value
            End Set
        End Property

        Public ReadOnly Property ChartData() As ChartData
            Get
                Return moChartData
            End Get
        End Property

        Public Property LegendReversed() As Boolean
            Get
                Return mbLegendReversed
            End Get
            Set(ByVal value As Boolean)
                mbLegendReversed = value
            End Set
        End Property

        Public ReadOnly Property Pie() As PieProperties
            Get
                Return moPie
            End Get
        End Property

        Public Property ShowOutline() As Boolean
            Get
                Return mbShowOutline
            End Get
            Set(ByVal value As Boolean)
                mbShowOutline = value
            End Set
        End Property

        Public Property Use3D() As Boolean
            Get
                Return mbUse3D
            End Get
            Set(ByVal value As Boolean)
                mbUse3D = value
            End Set
        End Property
    End Class

    Public Class ChartData
        Private moSeriesList As New ChartDataSeriesCollection
        Private meLayout As Chart2DLayoutEnum = Chart2DLayoutEnum.Normal

        Public ReadOnly Property SeriesList() As ChartDataSeriesCollection
            Get
                Return moSeriesList
            End Get
        End Property

        Public Property Layout() As Chart2DLayoutEnum
            Get
                Return meLayout
            End Get
            Set(ByVal value As Chart2DLayoutEnum)
                meLayout = value
            End Set
        End Property

        ' Largest Y value of all series (0 when there is no data).
        Public ReadOnly Property MaxY() As Double
            Get
                Dim ldMax As Double = Double.NaN
                For Each loSeries As ChartDataSeries In moSeriesList.Items
                    Dim ldValue As Double = loSeries.MaxY
                    If Not Double.IsNaN(ldValue) AndAlso (Double.IsNaN(ldMax) OrElse ldValue > ldMax) Then ldMax = ldValue
                Next
                If Double.IsNaN(ldMax) Then Return 0
                Return ldMax
            End Get
        End Property
    End Class

    Public Class ChartDataSeriesCollection
        Friend Items As New List(Of ChartDataSeries)

        Public Function AddNewSeries() As ChartDataSeries
            Dim loSeries As New ChartDataSeries(Items.Count)
            Items.Add(loSeries)
            Return loSeries
        End Function

        Public Sub Clear()
            Items.Clear()
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As ChartDataSeries
            Get
                Return Items(index)
            End Get
        End Property
    End Class

    ' An array of point values; unset points are empty (NaN) and are not drawn. Dates are held as
    ' OLE automation dates.
    Public Class ChartDataArray
        Friend Values As New List(Of Double)

        Default Public Property Item(ByVal index As Integer) As Object
            Get
                If index < 0 OrElse index >= Values.Count Then Return Nothing
                Return Values(index)
            End Get
            Set(ByVal value As Object)
                While Values.Count <= index
                    Values.Add(Double.NaN)
                End While
                Values(index) = ToDouble(value)
            End Set
        End Property

        Public Property Length() As Integer
            Get
                Return Values.Count
            End Get
            Set(ByVal value As Integer)
                While Values.Count < value
                    Values.Add(Double.NaN)
                End While
                If Values.Count > value Then Values.RemoveRange(value, Values.Count - value)
            End Set
        End Property

        Public Sub Add(ByVal value As Object)
            Values.Add(ToDouble(value))
        End Sub

        ' Replaces the content with the elements of an array.
        Public Sub CopyDataIn(ByVal data As Object)
            Values.Clear()
            If data Is Nothing Then Return
            For Each loValue As Object In CType(data, Array)
                Values.Add(ToDouble(loValue))
            Next
        End Sub

        Friend Shared Function ToDouble(ByVal value As Object) As Double
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Double.NaN
            If TypeOf value Is Date Then Return CDate(value).ToOADate()
            Try
                Return System.Convert.ToDouble(value, CultureInfo.CurrentCulture)
            Catch
                Return Double.NaN
            End Try
        End Function

        Friend Function Extreme(ByVal largest As Boolean) As Double
            Dim ldResult As Double = Double.NaN
            For Each ldValue As Double In Values
                If Not Double.IsNaN(ldValue) AndAlso Not Double.IsInfinity(ldValue) Then
                    If Double.IsNaN(ldResult) OrElse (largest AndAlso ldValue > ldResult) OrElse (Not largest AndAlso ldValue < ldResult) Then ldResult = ldValue
                End If
            Next
            Return ldResult
        End Function
    End Class

    Public Class PointData
        Private moSeries As ChartDataSeries

        Friend Sub New(ByVal series As ChartDataSeries)
            moSeries = series
        End Sub

        ' Number of points; sets the length of both X and Y.
        Public Property Length() As Integer
            Get
                Return Math.Max(moSeries.X.Length, moSeries.Y.Length)
            End Get
            Set(ByVal value As Integer)
                moSeries.X.Length = value
                moSeries.Y.Length = value
            End Set
        End Property
    End Class

    Public Class ChartDataSeries
        Private Shared ReadOnly soPalette() As Color = {Color.Blue, Color.Red, Color.Green, Color.Orange, Color.Purple, Color.Teal, Color.Brown, Color.Magenta}

        Private moX As New ChartDataArray
        Private moY As New ChartDataArray
        Private moPointData As PointData
        Private moLineStyle As New ChartLineStyle
        Private moSymbolStyle As New ChartSymbolStyle
        Private moFillStyle As New ChartFillStyle
        Private msLabel As String = ""
        Private miOffset As Integer
        Private meDisplay As SeriesDisplayEnum = SeriesDisplayEnum.Show

        Friend Sub New(ByVal index As Integer)
            moPointData = New PointData(Me)
            Dim loColor As Color = soPalette(index Mod soPalette.Length)
            moLineStyle.Color = loColor
            moSymbolStyle.Color = loColor
            moFillStyle.Color1 = loColor
        End Sub

        Public ReadOnly Property X() As ChartDataArray
            Get
                Return moX
            End Get
        End Property

        Public ReadOnly Property Y() As ChartDataArray
            Get
                Return moY
            End Get
        End Property

        Public ReadOnly Property PointData() As PointData
            Get
                Return moPointData
            End Get
        End Property

        Public ReadOnly Property LineStyle() As ChartLineStyle
            Get
                Return moLineStyle
            End Get
        End Property

        Public ReadOnly Property SymbolStyle() As ChartSymbolStyle
            Get
                Return moSymbolStyle
            End Get
        End Property

        Public ReadOnly Property FillStyle() As ChartFillStyle
            Get
                Return moFillStyle
            End Get
        End Property

        ' Legend text.
        Public Property Label() As String
            Get
                Return msLabel
            End Get
            Set(ByVal value As String)
                msLabel = If(value, "")
            End Set
        End Property

        ' Pie slices: distance in pixels the slice is pulled out of the pie.
        Public Property Offset() As Integer
            Get
                Return miOffset
            End Get
            Set(ByVal value As Integer)
                miOffset = value
            End Set
        End Property

        Public Property Display() As SeriesDisplayEnum
            Get
                Return meDisplay
            End Get
            Set(ByVal value As SeriesDisplayEnum)
                meDisplay = value
            End Set
        End Property

        Public ReadOnly Property MaxX() As Double
            Get
                Return moX.Extreme(True)
            End Get
        End Property

        Public ReadOnly Property MaxY() As Double
            Get
                Return moY.Extreme(True)
            End Get
        End Property

        Public ReadOnly Property MinY() As Double
            Get
                Return moY.Extreme(False)
            End Get
        End Property
    End Class

    ' ---------------------------------------------------------------------------------------------
    ' Labels
    ' ---------------------------------------------------------------------------------------------

    Public Class AttachMethodData
        Private miGroupIndex As Integer
        Private mdX As Double
        Private mdY As Double

        Public Property GroupIndex() As Integer
            Get
                Return miGroupIndex
            End Get
            Set(ByVal value As Integer)
                miGroupIndex = value
            End Set
        End Property

        Public Property X() As Double
            Get
                Return mdX
            End Get
            Set(ByVal value As Double)
                mdX = value
            End Set
        End Property

        Public Property Y() As Double
            Get
                Return mdY
            End Get
            Set(ByVal value As Double)
                mdY = value
            End Set
        End Property
    End Class

    Public Class Label
        Private meAttachMethod As AttachMethodEnum = AttachMethodEnum.DataCoordinate
        Private moAttachMethodData As New AttachMethodData
        Private meCompass As LabelCompassEnum = LabelCompassEnum.East
        Private mbConnected As Boolean
        Private miOffset As Integer
        Private moStyle As New Style
        Private msText As String = ""
        Private mbVisible As Boolean

        Public Property AttachMethod() As AttachMethodEnum
            Get
                Return meAttachMethod
            End Get
            Set(ByVal value As AttachMethodEnum)
                meAttachMethod = value
            End Set
        End Property

        Public ReadOnly Property AttachMethodData() As AttachMethodData
            Get
                Return moAttachMethodData
            End Get
        End Property

        Public Property Compass() As LabelCompassEnum
            Get
                Return meCompass
            End Get
            Set(ByVal value As LabelCompassEnum)
                meCompass = value
            End Set
        End Property

        Public Property Connected() As Boolean
            Get
                Return mbConnected
            End Get
            Set(ByVal value As Boolean)
                mbConnected = value
            End Set
        End Property

        Public Property Offset() As Integer
            Get
                Return miOffset
            End Get
            Set(ByVal value As Integer)
                miOffset = value
            End Set
        End Property

        Public ReadOnly Property Style() As Style
            Get
                Return moStyle
            End Get
        End Property

        Public Property Text() As String
            Get
                Return msText
            End Get
            Set(ByVal value As String)
                msText = If(value, "")
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return mbVisible
            End Get
            Set(ByVal value As Boolean)
                mbVisible = value
            End Set
        End Property
    End Class

    Public Class LabelsCollection
        Friend Items As New List(Of Label)

        Public Function AddNewLabel() As Label
            Dim loLabel As New Label
            Items.Add(loLabel)
            Return loLabel
        End Function

        Public Sub Clear()
            Items.Clear()
        End Sub
    End Class

    Public Class ChartLabels
        Private moLabels As New LabelsCollection

        Public ReadOnly Property LabelsCollection() As LabelsCollection
            Get
                Return moLabels
            End Get
        End Property
    End Class

End Namespace
