' Stand-in for ComponentOne's C1Chart chart control, written from the program's calls; not the vendor's code.
' Holds the chart settings and series and draws them plainly: XY plots as lines and symbols scaled
' to the axes, bars, and pies.

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Xml

Namespace C1.Win.C1Chart

    Friend Structure AxisScale
        Friend Min As Double
        Friend Max As Double
    End Structure

    Public Class C1Chart
        Inherits Control
        Implements ISupportInitialize

        Private mbRepaint As Boolean = True
        Private mbUseAntiAliasedGraphics As Boolean
        Private mbUseAntiAliasedText As Boolean
        Private mbUseDoubleBuffer As Boolean = True
        Private msPropBag As String = ""
        Private moStyle As New Style
        Private moHeader As New Title
        Private moFooter As New Title
        Private moLegend As New Legend
        Private moChartArea As Area
        Private moChartGroups As ChartGroupsCollection
        Private moChartLabels As New ChartLabels

        Public Sub New()
            moChartArea = New Area(Me)
            moChartGroups = New ChartGroupsCollection(Me)
            moFooter.Visible = False
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

#Region " Properties "

        ' While False the chart is being rebuilt; setting True draws it again.
        Public Property Repaint() As Boolean
            Get
                Return mbRepaint
            End Get
            Set(ByVal value As Boolean)
                ' OnPaint in this stub never reads this flag, so the chart still paints while
                ' Repaint is False, unlike C1Chart, which holds back redrawing until Repaint is
                ' set back to True.
                mbRepaint = value
                If value Then Invalidate()
            End Set
        End Property

        Public Property UseAntiAliasedGraphics() As Boolean
            Get
                Return mbUseAntiAliasedGraphics
            End Get
            Set(ByVal value As Boolean)
                mbUseAntiAliasedGraphics = value
            End Set
        End Property

        Public Property UseAntiAliasedText() As Boolean
            Get
                Return mbUseAntiAliasedText
            End Get
            Set(ByVal value As Boolean)
                mbUseAntiAliasedText = value
            End Set
        End Property

        Public Property UseDoubleBuffer() As Boolean
            Get
                Return mbUseDoubleBuffer
            End Get
            Set(ByVal value As Boolean)
                mbUseDoubleBuffer = value
                DoubleBuffered = value
            End Set
        End Property

        ' The designer's saved chart settings (XML). Header, footer and legend visibility and the
        ' axis titles and limits are taken from it; the rest is kept as text.
        Public Property PropBag() As String
            Get
                Return msPropBag
            End Get
            Set(ByVal value As String)
                msPropBag = If(value, "")
                ApplyPropBag(msPropBag)
            End Set
        End Property

        Public ReadOnly Property Style() As Style
            Get
                Return moStyle
            End Get
        End Property

        Public ReadOnly Property Header() As Title
            Get
                Return moHeader
            End Get
        End Property

        Public ReadOnly Property Footer() As Title
            Get
                Return moFooter
            End Get
        End Property

        Public ReadOnly Property Legend() As Legend
            Get
                Return moLegend
            End Get
        End Property

        Public ReadOnly Property ChartArea() As Area
            Get
                Return moChartArea
            End Get
        End Property

        Public ReadOnly Property ChartGroups() As ChartGroupsCollection
            Get
                Return moChartGroups
            End Get
        End Property

        Public ReadOnly Property ChartLabels() As ChartLabels
            Get
                Return moChartLabels
            End Get
        End Property

        Private Sub ApplyPropBag(ByVal xml As String)
            If xml.Length = 0 Then Return
            Dim loDoc As New XmlDocument()
            Try
                loDoc.LoadXml(xml)
            Catch ex As XmlException
                Return
            End Try
            ApplyVisible(loDoc.SelectSingleNode("/Chart2DPropBag/Header"), moHeader)
            ApplyVisible(loDoc.SelectSingleNode("/Chart2DPropBag/Footer"), moFooter)
            Dim loLegend As XmlElement = TryCast(loDoc.SelectSingleNode("/Chart2DPropBag/Legend"), XmlElement)
            If loLegend IsNot Nothing AndAlso loLegend.HasAttribute("Visible") Then
                moLegend.Visible = String.Equals(loLegend.GetAttribute("Visible"), "True", StringComparison.OrdinalIgnoreCase)
            End If
            Dim loAxes As XmlNodeList = loDoc.SelectNodes("/Chart2DPropBag/Axes/Axis")
            If loAxes.Count > 0 Then ApplyAxis(CType(loAxes(0), XmlElement), moChartArea.AxisX)
            If loAxes.Count > 1 Then ApplyAxis(CType(loAxes(1), XmlElement), moChartArea.AxisY)
        End Sub

        Private Shared Sub ApplyVisible(ByVal node As XmlNode, ByVal title As Title)
            Dim loElement As XmlElement = TryCast(node, XmlElement)
            If loElement Is Nothing Then Return
            ' A title is shown unless the bag says otherwise.
            title.Visible = Not String.Equals(loElement.GetAttribute("Visible"), "False", StringComparison.OrdinalIgnoreCase)
            Dim loText As XmlNode = loElement.SelectSingleNode("Text")
            If loText IsNot Nothing Then title.Text = loText.InnerText
        End Sub

        Private Shared Sub ApplyAxis(ByVal element As XmlElement, ByVal axis As Axis)
            Dim ldValue As Double
            Dim loText As XmlNode = element.SelectSingleNode("Text")
            If loText IsNot Nothing Then axis.Text = loText.InnerText
            If element.HasAttribute("Min") AndAlso Double.TryParse(element.GetAttribute("Min"), NumberStyles.Float, CultureInfo.InvariantCulture, ldValue) Then axis.Min = ldValue
            If element.HasAttribute("Max") AndAlso Double.TryParse(element.GetAttribute("Max"), NumberStyles.Float, CultureInfo.InvariantCulture, ldValue) Then axis.Max = ldValue
            axis.AutoMin = Not String.Equals(element.GetAttribute("AutoMin"), "False", StringComparison.OrdinalIgnoreCase)
            axis.AutoMax = Not String.Equals(element.GetAttribute("AutoMax"), "False", StringComparison.OrdinalIgnoreCase)
            Dim loGrid As XmlElement = TryCast(element.SelectSingleNode("GridMajor"), XmlElement)
            If loGrid IsNot Nothing AndAlso loGrid.HasAttribute("Visible") Then
                axis.GridMajor.Visible = String.Equals(loGrid.GetAttribute("Visible"), "True", StringComparison.OrdinalIgnoreCase)
            End If
        End Sub

#End Region

#Region " Scaling "

        Private Function VisibleSeries() As List(Of ChartDataSeries)
            Dim loResult As New List(Of ChartDataSeries)
            ' Only Group0 is read here, so this stub never draws series in the second chart group,
            ' which C1Chart plots against its Y2 axis.
            For Each loSeries As ChartDataSeries In moChartGroups.Group0.ChartData.SeriesList.Items
                If loSeries.Display <> SeriesDisplayEnum.Hide Then loResult.Add(loSeries)
            Next
            Return loResult
        End Function

        ' The axis limits in use: the set Min/Max, or the data's range rounded to a plain step.
        Friend Function AxisRange(ByVal axis As Axis) As AxisScale
            Dim ldMin As Double = Double.NaN
            Dim ldMax As Double = Double.NaN
            For Each loSeries As ChartDataSeries In VisibleSeries()
                Dim loValues As ChartDataArray = If(axis.IsX, loSeries.X, loSeries.Y)
                For liIndex As Integer = 0 To loValues.Values.Count - 1
                    Dim ldValue As Double = loValues.Values(liIndex)
                    If Double.IsNaN(ldValue) OrElse Double.IsInfinity(ldValue) Then Continue For
                    If axis.IsLogarithmic AndAlso ldValue <= 0 Then Continue For
                    If Double.IsNaN(ldMin) OrElse ldValue < ldMin Then ldMin = ldValue
                    If Double.IsNaN(ldMax) OrElse ldValue > ldMax Then ldMax = ldValue
                Next
            Next
            If axis.AnnoMethod = AnnotationMethodEnum.ValueLabels Then
                For Each loLabel As ValueLabel In axis.ValueLabels.Items
                    If axis.IsLogarithmic AndAlso loLabel.Value <= 0 Then Continue For
                    If Double.IsNaN(ldMin) OrElse loLabel.Value < ldMin Then ldMin = loLabel.Value
                    If Double.IsNaN(ldMax) OrElse loLabel.Value > ldMax Then ldMax = loLabel.Value
                Next
            End If
            If Not axis.IsX AndAlso moChartGroups.Group0.ChartType = Chart2DTypeEnum.Bar Then
                If Double.IsNaN(ldMin) OrElse ldMin > 0 Then ldMin = 0
            End If
            If Double.IsNaN(ldMin) Then
                ldMin = If(axis.IsLogarithmic, 1, 0)
                ldMax = If(axis.IsLogarithmic, 10, 1)
            End If
            Dim loScale As AxisScale
            If axis.IsLogarithmic Then
                loScale.Min = If(axis.AutoMin, Math.Pow(10, Math.Floor(Math.Log10(ldMin))), axis.FixedMin)
                loScale.Max = If(axis.AutoMax, Math.Pow(10, Math.Ceiling(Math.Log10(ldMax))), axis.FixedMax)
                If loScale.Min <= 0 Then loScale.Min = Math.Pow(10, Math.Floor(Math.Log10(ldMin)))
                If loScale.Max <= loScale.Min Then loScale.Max = loScale.Min * 10
                Return loScale
            End If
            If Not axis.AutoMin Then ldMin = axis.FixedMin
            If Not axis.AutoMax Then ldMax = axis.FixedMax
            If ldMax <= ldMin Then
                If axis.AutoMax Then ldMax = ldMin + 1 Else ldMin = ldMax - 1
            End If
            If axis.AnnoFormat <> FormatEnum.Time Then
                Dim ldStep As Double = NiceStep((ldMax - ldMin) / 5)
                If axis.AutoMin Then ldMin = Math.Floor(ldMin / ldStep) * ldStep
                If axis.AutoMax Then ldMax = Math.Ceiling(ldMax / ldStep) * ldStep
            End If
            loScale.Min = ldMin
            loScale.Max = ldMax
            Return loScale
        End Function

        ' 1, 2 or 5 times a power of ten, at least the given raw step.
        Private Shared Function NiceStep(ByVal raw As Double) As Double
            If raw <= 0 OrElse Double.IsNaN(raw) OrElse Double.IsInfinity(raw) Then Return 1
            Dim ldPower As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Dim ldFraction As Double = raw / ldPower
            If ldFraction <= 1 Then Return ldPower
            If ldFraction <= 2 Then Return 2 * ldPower
            If ldFraction <= 5 Then Return 5 * ldPower
            Return 10 * ldPower
        End Function

        ' Position of a value along the axis as a fraction 0..1 (NaN when it cannot be shown).
        Private Shared Function Fraction(ByVal axis As Axis, ByVal scale As AxisScale, ByVal value As Double) As Double
            Dim ldFraction As Double
            If Double.IsNaN(value) OrElse Double.IsInfinity(value) Then Return Double.NaN
            If axis.IsLogarithmic Then
                If value <= 0 Then Return Double.NaN
                ldFraction = (Math.Log10(value) - Math.Log10(scale.Min)) / (Math.Log10(scale.Max) - Math.Log10(scale.Min))
            Else
                ldFraction = (value - scale.Min) / (scale.Max - scale.Min)
            End If
            If axis.Reversed Then ldFraction = 1 - ldFraction
            Return ldFraction
        End Function

        Private Shared Function TickValues(ByVal axis As Axis, ByVal scale As AxisScale, ByVal length As Integer) As List(Of Double)
            Dim loTicks As New List(Of Double)
            If axis.IsLogarithmic Then
                Dim ldValue As Double = scale.Min
                While ldValue <= scale.Max * 1.000001
                    loTicks.Add(ldValue)
                    ldValue *= 10
                End While
                Return loTicks
            End If
            Dim ldStep As Double = NiceStep((scale.Max - scale.Min) / Math.Max(2, length \ 60))
            Dim ldTick As Double = Math.Ceiling(scale.Min / ldStep - 0.000001) * ldStep
            While ldTick <= scale.Max + ldStep * 0.000001 AndAlso loTicks.Count < 200
                loTicks.Add(ldTick)
                ldTick += ldStep
            End While
            Return loTicks
        End Function

#End Region

#Region " Drawing "

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Render(e.Graphics, ClientRectangle)
            MyBase.OnPaint(e)
        End Sub

        ' A title's or label's own font, else the chart's.
        Private Function FontOf(ByVal style As Style) As Font
            If style.HasFont Then Return style.Font
            Return Font
        End Function

        Private Sub Render(ByVal g As Graphics, ByVal bounds As Rectangle)
            g.SmoothingMode = If(mbUseAntiAliasedGraphics OrElse moChartArea.PlotArea.UseAntiAlias, SmoothingMode.AntiAlias, SmoothingMode.None)
            g.TextRenderingHint = If(mbUseAntiAliasedText, Drawing.Text.TextRenderingHint.AntiAlias, Drawing.Text.TextRenderingHint.SystemDefault)
            Using loBack As New SolidBrush(BackColor)
                g.FillRectangle(loBack, bounds)
            End Using
            Dim loRect As Rectangle = DrawBorder(g, bounds, moStyle.Border)

            ' Header and footer.
            If moHeader.Visible AndAlso moHeader.Text.Length > 0 Then
                Dim loFont As Font = FontOf(moHeader.Style)
                Dim liHeight As Integer = CInt(g.MeasureString(moHeader.Text, loFont, loRect.Width).Height) + 4
                DrawText(g, moHeader.Text, loFont, ForeColor, New RectangleF(loRect.X, loRect.Y, loRect.Width, liHeight), StringAlignment.Center, StringAlignment.Center)
                loRect = New Rectangle(loRect.X, loRect.Y + liHeight, loRect.Width, loRect.Height - liHeight)
            End If
            If moFooter.Visible AndAlso moFooter.Text.Length > 0 Then
                Dim loFont As Font = FontOf(moFooter.Style)
                Dim liHeight As Integer = CInt(g.MeasureString(moFooter.Text, loFont, loRect.Width).Height) + 4
                DrawText(g, moFooter.Text, loFont, ForeColor, New RectangleF(loRect.X, loRect.Bottom - liHeight, loRect.Width, liHeight), StringAlignment.Center, StringAlignment.Center)
                loRect = New Rectangle(loRect.X, loRect.Y, loRect.Width, loRect.Height - liHeight)
            End If

            loRect = DrawLegend(g, loRect)

            Dim loMargins As Margins = moChartArea.Margins
            loRect = New Rectangle(loRect.X + loMargins.Left, loRect.Y + loMargins.Top, loRect.Width - loMargins.Left - loMargins.Right, loRect.Height - loMargins.Top - loMargins.Bottom)
            If loRect.Width < 20 OrElse loRect.Height < 20 Then Return
            loRect = DrawBorder(g, loRect, moChartArea.Style.Border)

            ' Only Pie and Bar get their own drawing in this stub, and any other chart type is
            ' drawn as XY lines and symbols, whereas C1Chart draws its area, step, polar and other
            ' types in their own ways.
            If moChartGroups.Group0.ChartType = Chart2DTypeEnum.Pie Then
                DrawPie(g, loRect)
            Else
                DrawXY(g, loRect)
            End If
        End Sub

        ' Draws the border and returns the rectangle inside it.
        Private Function DrawBorder(ByVal g As Graphics, ByVal rect As Rectangle, ByVal border As Border) As Rectangle
            Dim liWidth As Integer = Math.Max(1, border.Thickness)
            Select Case border.BorderStyle
                Case BorderStyleEnum.None
                    Return rect
                Case BorderStyleEnum.Raised
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                    liWidth = 2
                Case BorderStyleEnum.Sunken
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Sunken)
                    liWidth = 2
                Case BorderStyleEnum.Inset
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.SunkenOuter)
                    liWidth = 1
                Case BorderStyleEnum.ThickEtchedInset
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Etched)
                    liWidth = 2
                Case BorderStyleEnum.Double
                    Using loPen As New Pen(border.Color, 1)
                        g.DrawRectangle(loPen, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
                        g.DrawRectangle(loPen, rect.X + 2, rect.Y + 2, rect.Width - 5, rect.Height - 5)
                    End Using
                    liWidth = 3
                Case Else
                    Using loPen As New Pen(border.Color, liWidth)
                        loPen.Alignment = PenAlignment.Inset
                        g.DrawRectangle(loPen, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
                    End Using
            End Select
            rect.Inflate(-liWidth, -liWidth)
            Return rect
        End Function

        Private Sub DrawText(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal color As Color, ByVal rect As RectangleF, ByVal horizontal As StringAlignment, ByVal vertical As StringAlignment)
            Using loFormat As New StringFormat(), loBrush As New SolidBrush(color)
                loFormat.Alignment = horizontal
                loFormat.LineAlignment = vertical
                g.DrawString(text, font, loBrush, rect, loFormat)
            End Using
        End Sub

        Private Function SeriesColor(ByVal series As ChartDataSeries) As Color
            If moChartGroups.Group0.ChartType = Chart2DTypeEnum.Pie OrElse moChartGroups.Group0.ChartType = Chart2DTypeEnum.Bar Then
                If Not series.FillStyle.Color2.IsEmpty AndAlso series.FillStyle.FillType <> FillTypeEnum.Solid Then Return series.FillStyle.Color2
                If Not series.FillStyle.Color1.IsEmpty Then Return series.FillStyle.Color1
            End If
            If series.LineStyle.Pattern <> LinePatternEnum.None Then Return series.LineStyle.Color
            Return series.SymbolStyle.Color
        End Function

        ' Draws the legend (east or north) and returns the rectangle left for the chart area.
        Private Function DrawLegend(ByVal g As Graphics, ByVal rect As Rectangle) As Rectangle
            If Not moLegend.Visible Then Return rect
            Dim loEntries As New List(Of ChartDataSeries)
            For Each loSeries As ChartDataSeries In VisibleSeries()
                If loSeries.Label.Length > 0 Then loEntries.Add(loSeries)
            Next
            If moChartGroups.Group0.LegendReversed Then loEntries.Reverse()
            If loEntries.Count = 0 AndAlso moLegend.Text.Length = 0 Then Return rect
            Dim loFont As Font = FontOf(moLegend.Style)
            Dim liLine As Integer = CInt(g.MeasureString("Ag", loFont).Height) + 2
            Dim liSwatch As Integer = liLine - 4
            Dim liWidest As Integer = CInt(g.MeasureString(moLegend.Text, loFont).Width)
            For Each loSeries As ChartDataSeries In loEntries
                liWidest = Math.Max(liWidest, CInt(g.MeasureString(loSeries.Label, loFont).Width) + liSwatch + 6)
            Next
            Dim liTitle As Integer = If(moLegend.Text.Length > 0, liLine, 0)
            Dim loLegendRect As Rectangle
            Dim loRest As Rectangle
            If moLegend.Compass = CompassEnum.North Then
                Dim liEntryWidth As Integer = liWidest + 12
                Dim liPerLine As Integer = Math.Max(1, (rect.Width - 8) \ Math.Max(1, liEntryWidth))
                Dim liLines As Integer = CInt(Math.Ceiling(loEntries.Count / CDbl(liPerLine)))
                Dim liHeight As Integer = liTitle + liLines * liLine + 8
                loLegendRect = New Rectangle(rect.X, rect.Y, rect.Width, liHeight)
                loRest = New Rectangle(rect.X, rect.Y + liHeight, rect.Width, rect.Height - liHeight)
                Dim liUsed As Integer = Math.Min(liPerLine, loEntries.Count) * liEntryWidth
                Dim liLeft As Integer = loLegendRect.X + Math.Max(4, (loLegendRect.Width - liUsed) \ 2)
                If liTitle > 0 Then DrawText(g, moLegend.Text, loFont, ForeColor, New RectangleF(rect.X, rect.Y + 4, rect.Width, liLine), StringAlignment.Center, StringAlignment.Center)
                For liIndex As Integer = 0 To loEntries.Count - 1
                    Dim liX As Integer = liLeft + (liIndex Mod liPerLine) * liEntryWidth
                    Dim liY As Integer = loLegendRect.Y + 4 + liTitle + (liIndex \ liPerLine) * liLine
                    DrawLegendEntry(g, loEntries(liIndex), loFont, liX, liY, liSwatch, liLine)
                Next
            Else
                Dim liWidth As Integer = liWidest + 16
                loLegendRect = New Rectangle(rect.Right - liWidth, rect.Y, liWidth, rect.Height)
                loRest = New Rectangle(rect.X, rect.Y, rect.Width - liWidth, rect.Height)
                Dim liTop As Integer = rect.Y + Math.Max(4, (rect.Height - liTitle - loEntries.Count * liLine) \ 2)
                If liTitle > 0 Then DrawText(g, moLegend.Text, loFont, ForeColor, New RectangleF(loLegendRect.X, liTop, liWidth, liLine), StringAlignment.Center, StringAlignment.Center)
                For liIndex As Integer = 0 To loEntries.Count - 1
                    DrawLegendEntry(g, loEntries(liIndex), loFont, loLegendRect.X + 6, liTop + liTitle + liIndex * liLine, liSwatch, liLine)
                Next
            End If
            DrawBorder(g, loLegendRect, moLegend.Style.Border)
            Return loRest
        End Function

        Private Sub DrawLegendEntry(ByVal g As Graphics, ByVal series As ChartDataSeries, ByVal font As Font, ByVal x As Integer, ByVal y As Integer, ByVal swatch As Integer, ByVal line As Integer)
            Using loBrush As New SolidBrush(SeriesColor(series))
                g.FillRectangle(loBrush, x, y + 2, swatch, swatch)
            End Using
            g.DrawRectangle(Pens.Gray, x, y + 2, swatch, swatch)
            DrawText(g, series.Label, font, ForeColor, New RectangleF(x + swatch + 4, y, 1000, line), StringAlignment.Near, StringAlignment.Center)
        End Sub

        Private Sub DrawPie(ByVal g As Graphics, ByVal rect As Rectangle)
            Dim loSeries As List(Of ChartDataSeries) = VisibleSeries()
            Dim ldTotal As Double = 0
            For Each loItem As ChartDataSeries In loSeries
                Dim ldValue As Double = PieValue(loItem)
                If ldValue > 0 Then ldTotal += ldValue
            Next
            If ldTotal <= 0 Then Return
            Dim liOffset As Integer = 0
            For Each loItem As ChartDataSeries In loSeries
                liOffset = Math.Max(liOffset, loItem.Offset)
            Next
            Dim liSize As Integer = Math.Min(rect.Width, rect.Height) - 2 * liOffset - 8
            If liSize < 10 Then Return
            Dim loPie As New Rectangle(rect.X + (rect.Width - liSize) \ 2, rect.Y + (rect.Height - liSize) \ 2, liSize, liSize)
            ' Slices run clockwise from Pie.Start degrees (0 = east, 90 = north in this stand-in).
            Dim ldAngle As Double = -moChartGroups.Group0.Pie.Start
            For Each loItem As ChartDataSeries In loSeries
                Dim ldValue As Double = PieValue(loItem)
                If ldValue <= 0 Then Continue For
                Dim ldSweep As Double = 360 * ldValue / ldTotal
                Dim ldMiddle As Double = (ldAngle + ldSweep / 2) * Math.PI / 180
                Dim loSlice As Rectangle = loPie
                loSlice.Offset(CInt(loItem.Offset * Math.Cos(ldMiddle)), CInt(loItem.Offset * Math.Sin(ldMiddle)))
                Using loBrush As Brush = SliceBrush(loItem, loSlice)
                    g.FillPie(loBrush, loSlice, CSng(ldAngle), CSng(ldSweep))
                End Using
                If moChartGroups.Group0.ShowOutline Then
                    Using loPen As New Pen(moChartArea.PlotArea.ForeColor)
                        g.DrawPie(loPen, loSlice, CSng(ldAngle), CSng(ldSweep))
                    End Using
                End If
                ldAngle += ldSweep
            Next
        End Sub

        Private Shared Function PieValue(ByVal series As ChartDataSeries) As Double
            If series.Y.Values.Count = 0 Then Return 0
            Dim ldValue As Double = series.Y.Values(0)
            If Double.IsNaN(ldValue) Then Return 0
            Return ldValue
        End Function

        Private Function SliceBrush(ByVal series As ChartDataSeries, ByVal rect As Rectangle) As Brush
            Dim loFill As ChartFillStyle = series.FillStyle
            If loFill.FillType <> FillTypeEnum.Solid AndAlso Not loFill.Color1.IsEmpty AndAlso Not loFill.Color2.IsEmpty Then
                If loFill.GradientStyle = GradientStyleEnum.FromCenter Then
                    Dim loPath As New GraphicsPath()
                    loPath.AddEllipse(rect)
                    Dim loBrush As New PathGradientBrush(loPath)
                    loBrush.CenterColor = loFill.Color1
                    loBrush.SurroundColors = New Color() {loFill.Color2}
                    Return loBrush
                End If
                Return New LinearGradientBrush(rect, loFill.Color1, loFill.Color2, LinearGradientMode.Vertical)
            End If
            Return New SolidBrush(SeriesColor(series))
        End Function

        Private Sub DrawXY(ByVal g As Graphics, ByVal area As Rectangle)
            Dim loAxisX As Axis = moChartArea.AxisX
            Dim loAxisY As Axis = moChartArea.AxisY
            Dim loScaleX As AxisScale = AxisRange(loAxisX)
            Dim loScaleY As AxisScale = AxisRange(loAxisY)
            Dim loFontX As Font = loAxisX.Font
            Dim loFontY As Font = loAxisY.Font
            Dim liTextHeightX As Integer = CInt(g.MeasureString("Ag", loFontX).Height)
            Dim liTextHeightY As Integer = CInt(g.MeasureString("Ag", loFontY).Height)

            ' Room for the annotations and titles.
            Dim loTicksY As List(Of Double) = AnnotationValues(loAxisY, loScaleY, area.Height)
            Dim liAnnoWidthY As Integer = 0
            For Each ldValue As Double In loTicksY
                liAnnoWidthY = Math.Max(liAnnoWidthY, CInt(g.MeasureString(AnnotationText(loAxisY, ldValue), loFontY).Width))
            Next
            Dim loTicksX As List(Of Double) = AnnotationValues(loAxisX, loScaleX, area.Width)
            Dim lbRotated As Boolean = loAxisX.AnnotationRotation <> 0
            Dim liAnnoHeightX As Integer = liTextHeightX
            If lbRotated Then
                For Each ldValue As Double In loTicksX
                    liAnnoHeightX = Math.Max(liAnnoHeightX, CInt(g.MeasureString(AnnotationText(loAxisX, ldValue), loFontX).Width))
                Next
            End If
            Dim liLeft As Integer = area.X + 6 + liAnnoWidthY + 4 + If(loAxisY.Text.Length > 0, liTextHeightY + 4, 0)
            Dim liBottom As Integer = area.Bottom - 4 - liAnnoHeightX - 4 - If(loAxisX.Text.Length > 0, liTextHeightX + 4, 0)
            Dim liTop As Integer = area.Y + liTextHeightY \ 2 + 4
            Dim liRight As Integer = area.Right - 12
            If liRight - liLeft < 10 OrElse liBottom - liTop < 10 Then Return
            Dim loPlot As New Rectangle(liLeft, liTop, liRight - liLeft, liBottom - liTop)

            ' Grid lines.
            DrawGrid(g, loAxisX, loScaleX, loTicksX, loPlot)
            DrawGrid(g, loAxisY, loScaleY, loTicksY, loPlot)

            ' Axis lines.
            Using loPen As New Pen(moChartArea.PlotArea.ForeColor, Math.Max(1, loAxisX.Thickness))
                g.DrawLine(loPen, loPlot.Left, loPlot.Bottom, loPlot.Right, loPlot.Bottom)
                If moChartArea.PlotArea.Boxed Then g.DrawLine(loPen, loPlot.Left, loPlot.Top, loPlot.Right, loPlot.Top)
            End Using
            Using loPen As New Pen(moChartArea.PlotArea.ForeColor, Math.Max(1, loAxisY.Thickness))
                g.DrawLine(loPen, loPlot.Left, loPlot.Top, loPlot.Left, loPlot.Bottom)
                If moChartArea.PlotArea.Boxed Then g.DrawLine(loPen, loPlot.Right, loPlot.Top, loPlot.Right, loPlot.Bottom)
            End Using

            ' Annotations.
            Using loBrush As New SolidBrush(loAxisY.ForeColor)
                For Each ldValue As Double In loTicksY
                    Dim ldFraction As Double = Fraction(loAxisY, loScaleY, ldValue)
                    If Double.IsNaN(ldFraction) OrElse ldFraction < -0.001 OrElse ldFraction > 1.001 Then Continue For
                    Dim lfY As Single = CSng(loPlot.Bottom - ldFraction * loPlot.Height)
                    DrawText(g, AnnotationText(loAxisY, ldValue), loFontY, loAxisY.ForeColor, New RectangleF(area.X, lfY - liTextHeightY, loPlot.Left - 4 - area.X, 2 * liTextHeightY), StringAlignment.Far, StringAlignment.Center)
                Next
            End Using
            For Each ldValue As Double In loTicksX
                Dim ldFraction As Double = Fraction(loAxisX, loScaleX, ldValue)
                If Double.IsNaN(ldFraction) OrElse ldFraction < -0.001 OrElse ldFraction > 1.001 Then Continue For
                Dim lfX As Single = CSng(loPlot.Left + ldFraction * loPlot.Width)
                Dim lsText As String = AnnotationText(loAxisX, ldValue)
                If lbRotated Then
                    Dim loState As GraphicsState = g.Save()
                    g.TranslateTransform(lfX, loPlot.Bottom + 4)
                    g.RotateTransform(loAxisX.AnnotationRotation)
                    DrawText(g, lsText, loFontX, loAxisX.ForeColor, New RectangleF(-liAnnoHeightX, -liTextHeightX / 2.0F, liAnnoHeightX, liTextHeightX), StringAlignment.Far, StringAlignment.Center)
                    g.Restore(loState)
                Else
                    DrawText(g, lsText, loFontX, loAxisX.ForeColor, New RectangleF(lfX - 60, loPlot.Bottom + 4, 120, liTextHeightX), StringAlignment.Center, StringAlignment.Near)
                End If
            Next

            ' Axis titles.
            If loAxisX.Text.Length > 0 Then
                DrawText(g, loAxisX.Text, loFontX, loAxisX.ForeColor, New RectangleF(loPlot.Left, loPlot.Bottom + 4 + liAnnoHeightX + 4, loPlot.Width, liTextHeightX + 2), StringAlignment.Center, StringAlignment.Near)
            End If
            If loAxisY.Text.Length > 0 Then
                Dim loState As GraphicsState = g.Save()
                g.TranslateTransform(area.X + 4, loPlot.Top + loPlot.Height / 2.0F)
                g.RotateTransform(-90)
                DrawText(g, loAxisY.Text, loFontY, loAxisY.ForeColor, New RectangleF(-loPlot.Height / 2.0F, 0, loPlot.Height, liTextHeightY + 2), StringAlignment.Center, StringAlignment.Near)
                g.Restore(loState)
            End If

            ' Series.
            Dim loState2 As GraphicsState = g.Save()
            Dim loClip As Rectangle = loPlot
            loClip.Inflate(8, 8)
            g.SetClip(loClip)
            If moChartGroups.Group0.ChartType = Chart2DTypeEnum.Bar Then
                DrawBars(g, loPlot, loScaleX, loScaleY)
            Else
                For Each loSeries As ChartDataSeries In VisibleSeries()
                    DrawSeries(g, loSeries, loPlot, loScaleX, loScaleY)
                Next
            End If
            g.Restore(loState2)

            DrawLabels(g, loPlot, loScaleX, loScaleY)
        End Sub

        ' The values annotated on an axis: its value labels, or evenly spaced ticks.
        Private Shared Function AnnotationValues(ByVal axis As Axis, ByVal scale As AxisScale, ByVal length As Integer) As List(Of Double)
            If axis.AnnoMethod = AnnotationMethodEnum.ValueLabels Then
                Dim loValues As New List(Of Double)
                For Each loLabel As ValueLabel In axis.ValueLabels.Items
                    loValues.Add(loLabel.Value)
                Next
                Return loValues
            End If
            Return TickValues(axis, scale, length)
        End Function

        Private Shared Function AnnotationText(ByVal axis As Axis, ByVal value As Double) As String
            If axis.AnnoMethod = AnnotationMethodEnum.ValueLabels Then
                For Each loLabel As ValueLabel In axis.ValueLabels.Items
                    If loLabel.Value = value Then Return loLabel.Text
                Next
            End If
            Return axis.FormatValue(value)
        End Function

        Private Shared Sub DrawGrid(ByVal g As Graphics, ByVal axis As Axis, ByVal scale As AxisScale, ByVal ticks As List(Of Double), ByVal plot As Rectangle)
            If Not axis.GridMajor.Visible OrElse axis.GridMajor.Pattern = LinePatternEnum.None Then Return
            Using loPen As New Pen(axis.GridMajor.Color, Math.Max(1, axis.GridMajor.Thickness))
                For Each ldValue As Double In ticks
                    Dim ldFraction As Double = Fraction(axis, scale, ldValue)
                    If Double.IsNaN(ldFraction) OrElse ldFraction < 0 OrElse ldFraction > 1 Then Continue For
                    If axis.IsX Then
                        Dim lfX As Single = CSng(plot.Left + ldFraction * plot.Width)
                        g.DrawLine(loPen, lfX, plot.Top, lfX, plot.Bottom)
                    Else
                        Dim lfY As Single = CSng(plot.Bottom - ldFraction * plot.Height)
                        g.DrawLine(loPen, plot.Left, lfY, plot.Right, lfY)
                    End If
                Next
            End Using
        End Sub

        Private Function ToPoint(ByVal x As Double, ByVal y As Double, ByVal plot As Rectangle, ByVal scaleX As AxisScale, ByVal scaleY As AxisScale, ByRef point As PointF) As Boolean
            Dim ldFx As Double = Fraction(moChartArea.AxisX, scaleX, x)
            Dim ldFy As Double = Fraction(moChartArea.AxisY, scaleY, y)
            If Double.IsNaN(ldFx) OrElse Double.IsNaN(ldFy) Then Return False
            ' Points far outside the plot are pulled in so that GDI+ is given sane coordinates.
            ldFx = Math.Max(-10, Math.Min(11, ldFx))
            ldFy = Math.Max(-10, Math.Min(11, ldFy))
            point = New PointF(CSng(plot.Left + ldFx * plot.Width), CSng(plot.Bottom - ldFy * plot.Height))
            Return True
        End Function

        Private Sub DrawSeries(ByVal g As Graphics, ByVal series As ChartDataSeries, ByVal plot As Rectangle, ByVal scaleX As AxisScale, ByVal scaleY As AxisScale)
            Dim liCount As Integer = Math.Min(series.X.Values.Count, series.Y.Values.Count)
            Dim loPoints As New List(Of PointF)
            Dim loRun As New List(Of PointF)
            Dim lbLines As Boolean = series.LineStyle.Pattern <> LinePatternEnum.None AndAlso series.LineStyle.Thickness > 0
            Using loPen As New Pen(series.LineStyle.Color, series.LineStyle.Thickness)
                For liIndex As Integer = 0 To liCount - 1
                    Dim loPoint As PointF
                    If ToPoint(series.X.Values(liIndex), series.Y.Values(liIndex), plot, scaleX, scaleY, loPoint) Then
                        loPoints.Add(loPoint)
                        loRun.Add(loPoint)
                    Else
                        ' A missing point breaks the line.
                        If lbLines AndAlso loRun.Count > 1 Then g.DrawLines(loPen, loRun.ToArray())
                        loRun.Clear()
                    End If
                Next
                If lbLines AndAlso loRun.Count > 1 Then g.DrawLines(loPen, loRun.ToArray())
            End Using
            Dim loSymbol As ChartSymbolStyle = series.SymbolStyle
            If loSymbol.Shape = SymbolShapeEnum.None OrElse loSymbol.Size <= 0 Then Return
            For Each loPoint As PointF In loPoints
                DrawSymbol(g, loSymbol, loPoint)
            Next
        End Sub

        Private Shared Sub DrawSymbol(ByVal g As Graphics, ByVal symbol As ChartSymbolStyle, ByVal center As PointF)
            Dim lfHalf As Single = symbol.Size / 2.0F
            Using loPath As New GraphicsPath()
                Select Case symbol.Shape
                    Case SymbolShapeEnum.Dot
                        loPath.AddEllipse(center.X - lfHalf, center.Y - lfHalf, symbol.Size, symbol.Size)
                    Case SymbolShapeEnum.Diamond
                        loPath.AddPolygon(New PointF() {New PointF(center.X, center.Y - lfHalf), New PointF(center.X + lfHalf, center.Y), New PointF(center.X, center.Y + lfHalf), New PointF(center.X - lfHalf, center.Y)})
                    Case SymbolShapeEnum.Tri
                        loPath.AddPolygon(New PointF() {New PointF(center.X, center.Y - lfHalf), New PointF(center.X + lfHalf, center.Y + lfHalf), New PointF(center.X - lfHalf, center.Y + lfHalf)})
                    Case Else
                        loPath.AddRectangle(New RectangleF(center.X - lfHalf, center.Y - lfHalf, symbol.Size, symbol.Size))
                End Select
                Using loBrush As New SolidBrush(symbol.Color)
                    g.FillPath(loBrush, loPath)
                End Using
                If symbol.OutlineWidth > 0 AndAlso Not symbol.OutlineColor.IsEmpty Then
                    Using loPen As New Pen(symbol.OutlineColor, symbol.OutlineWidth)
                        g.DrawPath(loPen, loPath)
                    End Using
                End If
            End Using
        End Sub

        ' Bars stand on Y = 0 (or the axis minimum); series sit side by side unless Overlapped.
        Private Sub DrawBars(ByVal g As Graphics, ByVal plot As Rectangle, ByVal scaleX As AxisScale, ByVal scaleY As AxisScale)
            Dim loSeries As List(Of ChartDataSeries) = VisibleSeries()
            If loSeries.Count = 0 Then Return
            Dim liPoints As Integer = 1
            For Each loItem As ChartDataSeries In loSeries
                liPoints = Math.Max(liPoints, loItem.Y.Values.Count)
            Next
            Dim lbOverlapped As Boolean = moChartGroups.Group0.ChartData.Layout = Chart2DLayoutEnum.Overlapped
            Dim lfSlot As Single = CSng(plot.Width * 0.8 / (liPoints + 1))
            Dim lfBar As Single = If(lbOverlapped, lfSlot, lfSlot / loSeries.Count)
            Dim ldBase As Double = Math.Max(scaleY.Min, Math.Min(0, scaleY.Max))
            For liSeries As Integer = 0 To loSeries.Count - 1
                Dim loItem As ChartDataSeries = loSeries(liSeries)
                Using loBrush As New SolidBrush(SeriesColor(loItem))
                    For liIndex As Integer = 0 To loItem.Y.Values.Count - 1
                        Dim ldX As Double = If(liIndex < loItem.X.Values.Count AndAlso Not Double.IsNaN(loItem.X.Values(liIndex)), loItem.X.Values(liIndex), liIndex + 1)
                        Dim loTop, loBottom As PointF
                        If Not ToPoint(ldX, loItem.Y.Values(liIndex), plot, scaleX, scaleY, loTop) Then Continue For
                        If Not ToPoint(ldX, ldBase, plot, scaleX, scaleY, loBottom) Then Continue For
                        Dim lfLeft As Single = loTop.X - lfSlot / 2 + If(lbOverlapped, 0, liSeries * lfBar)
                        Dim lfY As Single = Math.Min(loTop.Y, loBottom.Y)
                        Dim lfHeight As Single = Math.Abs(loBottom.Y - loTop.Y)
                        g.FillRectangle(loBrush, lfLeft, lfY, lfBar, lfHeight)
                        If moChartGroups.Group0.ShowOutline Then g.DrawRectangle(Pens.Black, lfLeft, lfY, lfBar, lfHeight)
                    Next
                End Using
            Next
        End Sub

        ' Labels attached by data coordinate; labels attached by data index have no point chosen
        ' through the members this stand-in offers and are not drawn.
        Private Sub DrawLabels(ByVal g As Graphics, ByVal plot As Rectangle, ByVal scaleX As AxisScale, ByVal scaleY As AxisScale)
            For Each loLabel As Label In moChartLabels.LabelsCollection.Items
                If Not loLabel.Visible OrElse loLabel.Text.Length = 0 Then Continue For
                If loLabel.AttachMethod <> AttachMethodEnum.DataCoordinate Then Continue For
                Dim loPoint As PointF
                If Not ToPoint(loLabel.AttachMethodData.X, loLabel.AttachMethodData.Y, plot, scaleX, scaleY, loPoint) Then Continue For
                Dim loFont As Font = FontOf(loLabel.Style)
                Dim loSize As SizeF = g.MeasureString(loLabel.Text, loFont)
                Dim lfOffset As Single = loLabel.Offset
                Dim loTextRect As RectangleF
                Select Case loLabel.Compass
                    Case LabelCompassEnum.North
                        loTextRect = New RectangleF(loPoint.X - loSize.Width / 2, loPoint.Y - lfOffset - loSize.Height, loSize.Width, loSize.Height)
                    Case LabelCompassEnum.SE
                        loTextRect = New RectangleF(loPoint.X + lfOffset, loPoint.Y + lfOffset, loSize.Width, loSize.Height)
                    Case Else
                        loTextRect = New RectangleF(loPoint.X + lfOffset, loPoint.Y - loSize.Height / 2, loSize.Width, loSize.Height)
                End Select
                If loLabel.Connected AndAlso lfOffset > 0 Then
                    g.DrawLine(Pens.Black, loPoint, New PointF(loTextRect.X, loTextRect.Y + loTextRect.Height / 2))
                End If
                DrawText(g, loLabel.Text, loFont, ForeColor, loTextRect, StringAlignment.Near, StringAlignment.Near)
            Next
        End Sub

#End Region

    End Class

End Namespace
