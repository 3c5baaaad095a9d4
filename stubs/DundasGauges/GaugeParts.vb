' Stand-in for the parts of the Dundas gauge control (gauges, pointers, scales, labels, values and
' their settings), written from the program's calls; not the vendor's code.
' Positions and sizes given in percent are percent of the area that holds the part.

Imports System.Drawing.Drawing2D

Namespace Dundas.Gauges.WinControl

#Region " Enums "

  Public Enum BackFrameShape
    Rectangular
    RoundedRectangular
  End Enum

  Public Enum BackFrameStyle
    None
    Simple
    Edged
    SimpleRaised
  End Enum

  Public Enum FontUnit
    [Default]
    Point
  End Enum

  Public Enum GaugeDashStyle
    Solid
  End Enum

  Public Enum GaugeOrientation
    Horizontal
    Vertical
  End Enum

  Public Enum GradientType
    None
    LeftRight
  End Enum

  ' Triangle is the look of a pointer whose style is not set.
  Public Enum MarkerStyle
    ''' <summary>
    ''' Only these two marker shapes exist here. The library's MarkerStyle offers further shapes.
    ''' </summary>
    Triangle
    Rectangle
  End Enum

  Public Enum Placement
    Inside
    Cross
    Outside
  End Enum

  Public Enum ResizeMode
    None
  End Enum

#End Region

#Region " Small settings objects "

  ''' <summary>A position in percent of the area that holds the part.</summary>
  Public Class GaugeLocation
    Private mfX As Single
    Private mfY As Single
    Friend Owner As GaugeContainer

    Public Property X() As Single
      Get
        Return mfX
      End Get
      Set(ByVal Value As Single)
        mfX = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property Y() As Single
      Get
        Return mfY
      End Get
      Set(ByVal Value As Single)
        mfY = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property
  End Class

  ''' <summary>A size in percent of the area that holds the part.</summary>
  Public Class GaugeSize
    Private mfWidth As Single = 100
    Private mfHeight As Single = 100
    Friend Owner As GaugeContainer

    Public Property Width() As Single
      Get
        Return mfWidth
      End Get
      Set(ByVal Value As Single)
        mfWidth = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property Height() As Single
      Get
        Return mfHeight
      End Get
      Set(ByVal Value As Single)
        mfHeight = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property
  End Class

  ''' <summary>The background and border of the container or of a gauge.</summary>
  Public Class BackFrame
    Private moBackColor As Color = Color.Empty
    Private meBackGradientType As GradientType = GradientType.None
    Private meFrameShape As BackFrameShape = BackFrameShape.Rectangular
    Private meFrameStyle As BackFrameStyle = BackFrameStyle.None
    Private mfFrameWidth As Single = 1
    Friend Owner As GaugeContainer

    Friend Sub New(ByVal aeStyle As BackFrameStyle)
      meFrameStyle = aeStyle
    End Sub

    Public Property BackColor() As Color
      Get
        Return moBackColor
      End Get
      Set(ByVal Value As Color)
        moBackColor = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property BackGradientType() As GradientType
      Get
        Return meBackGradientType
      End Get
      Set(ByVal Value As GradientType)
        meBackGradientType = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property FrameShape() As BackFrameShape
      Get
        Return meFrameShape
      End Get
      Set(ByVal Value As BackFrameShape)
        meFrameShape = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property FrameStyle() As BackFrameStyle
      Get
        Return meFrameStyle
      End Get
      Set(ByVal Value As BackFrameStyle)
        meFrameStyle = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>Border width in percent of the smaller side of the framed area; 0 draws no border.</summary>
    Public Property FrameWidth() As Single
      Get
        Return mfFrameWidth
      End Get
      Set(ByVal Value As Single)
        mfFrameWidth = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>Fills the area with BackColor (when set) and draws the border the style asks for.</summary>
    Friend Sub Draw(ByVal g As Graphics, ByVal aoRect As RectangleF, ByVal abFill As Boolean)
      Dim lfWidth As Single
      Dim loPath As GraphicsPath

      If aoRect.Width < 1 OrElse aoRect.Height < 1 Then Return
      loPath = Shape(aoRect)
      ' BackGradientType is never read while filling, so the area always gets the plain BackColor.
      ' The library shades the frame as the gradient type asks.
      If abFill AndAlso Not moBackColor.IsEmpty Then
        Using loBrush As New SolidBrush(moBackColor)
          g.FillPath(loBrush, loPath)
        End Using
      End If
      If meFrameStyle <> BackFrameStyle.None AndAlso mfFrameWidth > 0 Then
        lfWidth = Math.Max(1.0F, mfFrameWidth / 100.0F * Math.Min(aoRect.Width, aoRect.Height))
        Select Case meFrameStyle
          Case BackFrameStyle.Simple
            DrawBorder(g, aoRect, SystemColors.ControlDark, lfWidth)
          Case BackFrameStyle.Edged
            DrawBorder(g, aoRect, SystemColors.ControlDarkDark, lfWidth + 1)
          Case BackFrameStyle.SimpleRaised
            DrawBorder(g, aoRect, SystemColors.ControlLightLight, lfWidth)
            aoRect.Inflate(-lfWidth, -lfWidth)
            DrawBorder(g, aoRect, SystemColors.ControlDark, lfWidth)
        End Select
      End If
      loPath.Dispose()
    End Sub

    Private Sub DrawBorder(ByVal g As Graphics, ByVal aoRect As RectangleF, ByVal aoColor As Color, ByVal afWidth As Single)
      aoRect.Inflate(-afWidth / 2, -afWidth / 2)
      If aoRect.Width < 1 OrElse aoRect.Height < 1 Then Return
      Using loPen As New Pen(aoColor, afWidth), loPath As GraphicsPath = Shape(aoRect)
        g.DrawPath(loPen, loPath)
      End Using
    End Sub

    Private Function Shape(ByVal aoRect As RectangleF) As GraphicsPath
      Dim loPath As New GraphicsPath
      Dim lfRadius As Single

      If meFrameShape = BackFrameShape.RoundedRectangular Then
        lfRadius = Math.Min(aoRect.Width, aoRect.Height) / 4
        loPath.AddArc(aoRect.Left, aoRect.Top, lfRadius * 2, lfRadius * 2, 180, 90)
        loPath.AddArc(aoRect.Right - lfRadius * 2, aoRect.Top, lfRadius * 2, lfRadius * 2, 270, 90)
        loPath.AddArc(aoRect.Right - lfRadius * 2, aoRect.Bottom - lfRadius * 2, lfRadius * 2, lfRadius * 2, 0, 90)
        loPath.AddArc(aoRect.Left, aoRect.Bottom - lfRadius * 2, lfRadius * 2, lfRadius * 2, 90, 90)
        loPath.CloseFigure()
      Else
        loPath.AddRectangle(aoRect)
      End If
      Return loPath
    End Function
  End Class

  ''' <summary>How the numbers along a scale are drawn.</summary>
  Public Class LabelStyle
    Private moFont As Font = New Font("Microsoft Sans Serif", 8.25F)
    Private meFontUnit As FontUnit = FontUnit.Default
    Private mePlacement As Placement = Placement.Outside
    Private mfDistanceFromScale As Single = 2
    Friend Owner As GaugeContainer

    Public Property Font() As Font
      Get
        Return moFont
      End Get
      Set(ByVal Value As Font)
        moFont = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>Point draws the font at its point size; Default does the same here.</summary>
    Public Property FontUnit() As FontUnit
      Get
        Return meFontUnit
      End Get
      Set(ByVal Value As FontUnit)
        meFontUnit = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property Placement() As Placement
      Get
        Return mePlacement
      End Get
      Set(ByVal Value As Placement)
        mePlacement = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>Gap between the scale (or its tick marks) and the numbers, in percent.</summary>
    Public Property DistanceFromScale() As Single
      Get
        Return mfDistanceFromScale
      End Get
      Set(ByVal Value As Single)
        mfDistanceFromScale = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property
  End Class

  ''' <summary>The tick marks of a scale.</summary>
  Public Class TickMark
    Private mfLength As Single
    Private mePlacement As Placement = Placement.Cross
    Private mfWidth As Single
    Friend Owner As GaugeContainer

    Friend Sub New(ByVal afLength As Single, ByVal afWidth As Single)
      mfLength = afLength
      mfWidth = afWidth
    End Sub

    ''' <summary>Length across the scale, in percent.</summary>
    Public Property Length() As Single
      Get
        Return mfLength
      End Get
      Set(ByVal Value As Single)
        mfLength = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property Placement() As Placement
      Get
        Return mePlacement
      End Get
      Set(ByVal Value As Placement)
        mePlacement = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>Line width in pixels.</summary>
    Public Property Width() As Single
      Get
        Return mfWidth
      End Get
      Set(ByVal Value As Single)
        mfWidth = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property
  End Class

#End Region

#Region " Collections "

  ''' <summary>A list of named gauge parts, found by position or by name.</summary>
  Public Class NamedCollection(Of T As NamedElement)
    Implements IEnumerable(Of T)

    Private moItems As New List(Of T)
    Friend Owner As GaugeContainer

    Public Sub Add(ByVal aoItem As T)
      moItems.Add(aoItem)
      aoItem.Attach(Owner)
      GaugeContainer.Redraw(Owner)
    End Sub

    Public ReadOnly Property Count() As Integer
      Get
        Return moItems.Count
      End Get
    End Property

    Default Public ReadOnly Property Item(ByVal aiIndex As Integer) As T
      Get
        Return moItems(aiIndex)
      End Get
    End Property

    Default Public ReadOnly Property Item(ByVal asName As String) As T
      Get
        For Each loItem As T In moItems
          If loItem.Name = asName Then Return loItem
        Next
        Throw New ArgumentException("No element named '" & asName & "'.")
      End Get
    End Property

    Friend Function Find(ByVal asName As String) As T
      For Each loItem As T In moItems
        If loItem.Name = asName Then Return loItem
      Next
      Return Nothing
    End Function

    Friend Sub Attach(ByVal aoOwner As GaugeContainer)
      Owner = aoOwner
      For Each loItem As T In moItems
        loItem.Attach(aoOwner)
      Next
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
      Return moItems.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
      Return moItems.GetEnumerator()
    End Function
  End Class

  ''' <summary>What every gauge part has: a name and the container it is drawn on.</summary>
  Public MustInherit Class NamedElement
    Private msName As String = ""
    Friend Owner As GaugeContainer

    Public Property Name() As String
      Get
        Return msName
      End Get
      Set(ByVal Value As String)
        msName = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Friend Overridable Sub Attach(ByVal aoOwner As GaugeContainer)
      Owner = aoOwner
    End Sub
  End Class

#End Region

#Region " InputValue "

  ''' <summary>A named value of the container that pointers may name as their ValueSource.</summary>
  Public Class InputValue
    Inherits NamedElement
  End Class

#End Region

#Region " GaugeLabel "

  ''' <summary>A text drawn on the container or on a gauge (Parent "LinearGauges.name").</summary>
  Public Class GaugeLabel
    Inherits NamedElement

    Private msText As String = ""
    Private msParent As String = ""
    Private moLocation As New GaugeLocation
    Private moSize As New GaugeSize
    Private moFont As Font = New Font("Microsoft Sans Serif", 8.25F)
    Private moBackColor As Color = Color.Empty
    Private moBackGradientEndColor As Color = Color.Empty
    Private meResizeMode As ResizeMode = ResizeMode.None
    Private meTextAlignment As ContentAlignment = ContentAlignment.TopLeft

    Public Sub New()
      moSize.Width = 20
      moSize.Height = 10
    End Sub

    Friend Overrides Sub Attach(ByVal aoOwner As GaugeContainer)
      MyBase.Attach(aoOwner)
      moLocation.Owner = aoOwner
      moSize.Owner = aoOwner
    End Sub

    Public Property Text() As String
      Get
        Return msText
      End Get
      Set(ByVal Value As String)
        msText = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>"LinearGauges.name" places the label inside that gauge; empty places it on the container.</summary>
    Public Property Parent() As String
      Get
        Return msParent
      End Get
      Set(ByVal Value As String)
        msParent = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public ReadOnly Property Location() As GaugeLocation
      Get
        Return moLocation
      End Get
    End Property

    Public ReadOnly Property Size() As GaugeSize
      Get
        Return moSize
      End Get
    End Property

    Public Property Font() As Font
      Get
        Return moFont
      End Get
      Set(ByVal Value As Font)
        moFont = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property BackColor() As Color
      Get
        Return moBackColor
      End Get
      Set(ByVal Value As Color)
        moBackColor = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>With BackColor, fills the label from left to right.</summary>
    Public Property BackGradientEndColor() As Color
      Get
        Return moBackGradientEndColor
      End Get
      Set(ByVal Value As Color)
        moBackGradientEndColor = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property ResizeMode() As ResizeMode
      Get
        Return meResizeMode
      End Get
      Set(ByVal Value As ResizeMode)
        meResizeMode = Value
      End Set
    End Property

    Public Property TextAlignment() As ContentAlignment
      Get
        Return meTextAlignment
      End Get
      Set(ByVal Value As ContentAlignment)
        meTextAlignment = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Friend Sub Draw(ByVal g As Graphics, ByVal aoArea As RectangleF)
      Dim loRect As New RectangleF(aoArea.Left + moLocation.X / 100.0F * aoArea.Width, _
        aoArea.Top + moLocation.Y / 100.0F * aoArea.Height, _
        moSize.Width / 100.0F * aoArea.Width, moSize.Height / 100.0F * aoArea.Height)

      If loRect.Width < 1 OrElse loRect.Height < 1 Then Return
      If Not moBackColor.IsEmpty Then
        If moBackGradientEndColor.IsEmpty Then
          Using loBrush As New SolidBrush(moBackColor)
            g.FillRectangle(loBrush, loRect)
          End Using
        Else
          Using loBrush As New LinearGradientBrush(loRect, moBackColor, moBackGradientEndColor, LinearGradientMode.Horizontal)
            g.FillRectangle(loBrush, loRect)
          End Using
        End If
      End If
      Using loFormat As New StringFormat, loBrush As New SolidBrush(Owner.ForeColor)
        Select Case meTextAlignment
          Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
            loFormat.Alignment = StringAlignment.Near
          Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
            loFormat.Alignment = StringAlignment.Center
          Case Else
            loFormat.Alignment = StringAlignment.Far
        End Select
        Select Case meTextAlignment
          Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
            loFormat.LineAlignment = StringAlignment.Near
          Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
            loFormat.LineAlignment = StringAlignment.Center
          Case Else
            loFormat.LineAlignment = StringAlignment.Far
        End Select
        g.DrawString(msText, moFont, loBrush, loRect, loFormat)
      End Using
    End Sub
  End Class

#End Region

#Region " LinearScale "

  ''' <summary>A straight scale from Minimum to Maximum along the gauge.</summary>
  Public Class LinearScale
    Inherits NamedElement

    Private mdMinimum As Double = 0
    Private mdMaximum As Double = 100
    Private mbReversed As Boolean
    Private mfPosition As Single = 50
    Private mfWidth As Single = 5
    Private miShadowOffset As Integer
    Private moFillColor As Color = Color.Gainsboro
    Private moFillGradientEndColor As Color = Color.White
    Private meFillGradientType As GradientType = GradientType.None
    Private moLabelStyle As New LabelStyle
    Private moMajorTickMark As New TickMark(14, 2)
    Private moMinorTickMark As New TickMark(8, 1)

    Friend Overrides Sub Attach(ByVal aoOwner As GaugeContainer)
      MyBase.Attach(aoOwner)
      moLabelStyle.Owner = aoOwner
      moMajorTickMark.Owner = aoOwner
      moMinorTickMark.Owner = aoOwner
    End Sub

    Public Property Minimum() As Double
      Get
        Return mdMinimum
      End Get
      Set(ByVal Value As Double)
        mdMinimum = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property Maximum() As Double
      Get
        Return mdMaximum
      End Get
      Set(ByVal Value As Double)
        mdMaximum = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>False puts Minimum at the left (horizontal) or bottom (vertical); True the other way round.</summary>
    Public Property Reversed() As Boolean
      Get
        Return mbReversed
      End Get
      Set(ByVal Value As Boolean)
        mbReversed = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>Where the scale's centre line lies across the gauge, in percent.</summary>
    Public Property Position() As Single
      Get
        Return mfPosition
      End Get
      Set(ByVal Value As Single)
        mfPosition = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>Thickness of the scale bar, in percent of the gauge's smaller side.</summary>
    Public Property Width() As Single
      Get
        Return mfWidth
      End Get
      Set(ByVal Value As Single)
        mfWidth = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property ShadowOffset() As Integer
      Get
        Return miShadowOffset
      End Get
      Set(ByVal Value As Integer)
        ' The scale's ShadowOffset is stored and triggers a repaint, but Draw never paints a
        ' shadow. The library draws a shadow offset by this amount.
        miShadowOffset = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property FillColor() As Color
      Get
        Return moFillColor
      End Get
      Set(ByVal Value As Color)
        moFillColor = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property FillGradientEndColor() As Color
      Get
        Return moFillGradientEndColor
      End Get
      Set(ByVal Value As Color)
        moFillGradientEndColor = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>LeftRight fills the bar from FillColor at Minimum to FillGradientEndColor at Maximum.</summary>
    Public Property FillGradientType() As GradientType
      Get
        Return meFillGradientType
      End Get
      Set(ByVal Value As GradientType)
        meFillGradientType = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public ReadOnly Property LabelStyle() As LabelStyle
      Get
        Return moLabelStyle
      End Get
    End Property

    Public ReadOnly Property MajorTickMark() As TickMark
      Get
        Return moMajorTickMark
      End Get
    End Property

    Public ReadOnly Property MinorTickMark() As TickMark
      Get
        Return moMinorTickMark
      End Get
    End Property

    ''' <summary>
    ''' A round step between major ticks (1, 2, 2.5 or 5 times a power of ten) giving at most ten
    ''' intervals and at most as many as afMaxCount, so that the numbers do not overlap.
    ''' </summary>
    Friend Function MajorInterval(ByVal afMaxCount As Single) As Double
      Dim ldRange As Double = Math.Abs(mdMaximum - mdMinimum)
      Dim ldPower As Double
      Dim ldCount As Double = Math.Max(1, Math.Min(10, Math.Floor(afMaxCount)))

      If ldRange <= 0 Then Return 1
      ldPower = Math.Pow(10, Math.Floor(Math.Log10(ldRange / ldCount)))
      For Each ldFactor As Double In New Double() {1, 2, 2.5, 5, 10}
        If ldRange / (ldPower * ldFactor) <= ldCount + 0.000001 Then Return ldPower * ldFactor
      Next
      Return ldPower * 10
    End Function

    Friend Sub Draw(ByVal g As Graphics, ByVal aoGauge As LinearGauge, ByVal aoRect As RectangleF)
      Dim lfUnit As Single = Math.Min(aoRect.Width, aoRect.Height) / 100.0F
      Dim lfCenter As Single = aoGauge.CrossCoordinate(aoRect, mfPosition)
      Dim lfHalf As Single = Math.Max(1.0F, mfWidth * lfUnit) / 2
      Dim lfStart As Single = aoGauge.ValueToPixel(Me, aoRect, mdMinimum)
      Dim lfEnd As Single = aoGauge.ValueToPixel(Me, aoRect, mdMaximum)
      Dim loBar As RectangleF = aoGauge.Band(Math.Min(lfStart, lfEnd), Math.Max(lfStart, lfEnd), lfCenter - lfHalf, lfCenter + lfHalf)
      Dim ldMajor As Double
      Dim ldMinor As Double
      Dim ldValue As Double
      Dim liCount As Integer
      Dim lfOuterEdge As Single
      Dim loBrush As Brush

      If loBar.Width < 1 OrElse loBar.Height < 1 Then Return

      ' Room each number needs along the scale decides how many there can be.
      Dim loLabelSize As SizeF = g.MeasureString(Math.Round(mdMaximum, 6).ToString("0.##"), moLabelStyle.Font)
      Dim loMinimumSize As SizeF = g.MeasureString(Math.Round(mdMinimum, 6).ToString("0.##"), moLabelStyle.Font)
      Dim lfRoom As Single
      If aoGauge.Orientation = GaugeOrientation.Horizontal Then
        lfRoom = Math.Max(loLabelSize.Width, loMinimumSize.Width) * 1.2F
      Else
        lfRoom = loLabelSize.Height * 1.1F
      End If
      ldMajor = MajorInterval(Math.Abs(lfEnd - lfStart) / Math.Max(1.0F, lfRoom))
      ldMinor = ldMajor / 5

      ' Bar
      If meFillGradientType = GradientType.LeftRight Then
        Dim loFrom As PointF = aoGauge.AxisPoint(lfStart, lfCenter)
        Dim loTo As PointF = aoGauge.AxisPoint(lfEnd, lfCenter)
        If loFrom = loTo Then loTo = New PointF(loTo.X + 1, loTo.Y + 1)
        loBrush = New LinearGradientBrush(loFrom, loTo, moFillColor, moFillGradientEndColor)
      Else
        loBrush = New SolidBrush(moFillColor)
      End If
      g.FillRectangle(loBrush, loBar)
      loBrush.Dispose()
      Using loPen As New Pen(Color.DimGray)
        g.DrawRectangle(loPen, loBar.X, loBar.Y, loBar.Width, loBar.Height)
      End Using

      ' Tick marks: minor ones first, the major ones drawn over them.
      liCount = CInt(Math.Floor((mdMaximum - mdMinimum) / ldMinor + 0.000001))
      For i As Integer = 0 To liCount
        ldValue = mdMinimum + i * ldMinor
        DrawTick(g, aoGauge, aoRect, moMinorTickMark, ldValue, lfCenter, lfHalf, lfUnit)
      Next
      liCount = CInt(Math.Floor((mdMaximum - mdMinimum) / ldMajor + 0.000001))
      For i As Integer = 0 To liCount
        ldValue = mdMinimum + i * ldMajor
        DrawTick(g, aoGauge, aoRect, moMajorTickMark, ldValue, lfCenter, lfHalf, lfUnit)
      Next

      ' Numbers at the major ticks.
      lfOuterEdge = lfHalf
      If moMajorTickMark.Placement = moLabelStyle.Placement Then
        lfOuterEdge = Math.Max(lfHalf, lfHalf + moMajorTickMark.Length * lfUnit)
      End If
      ' Numbers beside the scale also clear the numbers of any scale drawn across this position.
      If moLabelStyle.Placement <> Placement.Cross Then lfOuterEdge = Math.Max(lfOuterEdge, aoGauge.CrossLabelReach(g, mfPosition))
      Using loTextBrush As New SolidBrush(Owner.ForeColor), loFormat As New StringFormat
        loFormat.Alignment = StringAlignment.Center
        loFormat.LineAlignment = StringAlignment.Center
        For i As Integer = 0 To liCount
          ldValue = mdMinimum + i * ldMajor
          Dim lsText As String = Math.Round(ldValue, 6).ToString("0.##")
          Dim loSize As SizeF = g.MeasureString(lsText, moLabelStyle.Font)
          Dim lfAlong As Single = aoGauge.ValueToPixel(Me, aoRect, ldValue)
          Dim lfAcross As Single
          Dim lfDepth As Single = CSng(IIf(aoGauge.Orientation = GaugeOrientation.Horizontal, loSize.Height, loSize.Width))
          Dim lfGap As Single = moLabelStyle.DistanceFromScale * lfUnit
          Select Case moLabelStyle.Placement
            Case Placement.Outside
              lfAcross = lfCenter - lfOuterEdge - lfGap - lfDepth / 2
            Case Placement.Inside
              lfAcross = lfCenter + lfOuterEdge + lfGap + lfDepth / 2
            Case Else
              lfAcross = lfCenter
          End Select
          Dim loPoint As PointF = aoGauge.AxisPoint(lfAlong, lfAcross)
          g.DrawString(lsText, moLabelStyle.Font, loTextBrush, _
            New RectangleF(loPoint.X - loSize.Width / 2, loPoint.Y - loSize.Height / 2, loSize.Width, loSize.Height), loFormat)
        Next
      End Using
    End Sub

    Private Sub DrawTick(ByVal g As Graphics, ByVal aoGauge As LinearGauge, ByVal aoRect As RectangleF, ByVal aoTick As TickMark, _
      ByVal adValue As Double, ByVal afCenter As Single, ByVal afHalf As Single, ByVal afUnit As Single)
      Dim lfAlong As Single = aoGauge.ValueToPixel(Me, aoRect, adValue)
      Dim lfLength As Single = aoTick.Length * afUnit
      Dim lfFrom As Single
      Dim lfTo As Single

      If lfLength <= 0 OrElse aoTick.Width <= 0 Then Return
      Select Case aoTick.Placement
        Case Placement.Outside
          lfFrom = afCenter - afHalf - lfLength
          lfTo = afCenter - afHalf
        Case Placement.Inside
          lfFrom = afCenter + afHalf
          lfTo = afCenter + afHalf + lfLength
        Case Else
          lfFrom = afCenter - lfLength / 2
          lfTo = afCenter + lfLength / 2
      End Select
      Using loPen As New Pen(Owner.ForeColor, aoTick.Width)
        g.DrawLine(loPen, aoGauge.AxisPoint(lfAlong, lfFrom), aoGauge.AxisPoint(lfAlong, lfTo))
      End Using
    End Sub
  End Class

#End Region

#Region " LinearPointer "

  ''' <summary>A marker showing a value on a scale; an Interactive one can be dragged with the mouse.</summary>
  Public Class LinearPointer
    Inherits NamedElement

    Private mdValue As Double
    Private mbInteractive As Boolean
    Private moCursor As Cursor = Cursors.Default
    Private mePlacement As Placement = Placement.Outside
    Private meMarkerStyle As MarkerStyle = MarkerStyle.Triangle
    Private mfMarkerLength As Single = 20
    Private mfWidth As Single = 15
    Private msScaleName As String = "Default"
    Private msValueSource As String = ""
    Private mbSnappingEnabled As Boolean
    Private mdSnappingInterval As Double
    Private moFillColor As Color = Color.White
    Private moFillGradientEndColor As Color = Color.Empty
    Private meFillGradientType As GradientType = GradientType.None
    Private moBorderColor As Color = Color.DimGray
    Private meBorderStyle As GaugeDashStyle = GaugeDashStyle.Solid
    Private miShadowOffset As Integer
    Private moThermometerBackColor As Color = Color.Empty
    Private moThermometerBackGradientEndColor As Color = Color.Empty

    ''' <summary>The value shown. Setting it from code only moves the pointer; no event is raised.</summary>
    Public Property Value() As Double
      Get
        Return mdValue
      End Get
      Set(ByVal Value As Double)
        mdValue = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property Interactive() As Boolean
      Get
        Return mbInteractive
      End Get
      Set(ByVal Value As Boolean)
        mbInteractive = Value
      End Set
    End Property

    ''' <summary>The mouse cursor shown over an interactive pointer.</summary>
    Public Property Cursor() As Cursor
      Get
        Return moCursor
      End Get
      Set(ByVal Value As Cursor)
        moCursor = Value
      End Set
    End Property

    Public Property Placement() As Placement
      Get
        Return mePlacement
      End Get
      Set(ByVal Value As Placement)
        mePlacement = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property MarkerStyle() As MarkerStyle
      Get
        Return meMarkerStyle
      End Get
      Set(ByVal Value As MarkerStyle)
        meMarkerStyle = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>Size of the marker across the scale, in percent of the gauge's smaller side.</summary>
    Public Property MarkerLength() As Single
      Get
        Return mfMarkerLength
      End Get
      Set(ByVal Value As Single)
        mfMarkerLength = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>Size of the marker along the scale, in percent of the gauge's smaller side.</summary>
    Public Property Width() As Single
      Get
        Return mfWidth
      End Get
      Set(ByVal Value As Single)
        mfWidth = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    ''' <summary>The scale (by name) the pointer moves on; the gauge's first scale when no such name.</summary>
    Public Property ScaleName() As String
      Get
        Return msScaleName
      End Get
      Set(ByVal Value As String)
        msScaleName = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property ValueSource() As String
      Get
        Return msValueSource
      End Get
      Set(ByVal Value As String)
        ' ValueSource is only stored: the pointer's Value never follows the named entry in the
        ' container's Values, unlike the library.
        msValueSource = Value
      End Set
    End Property

    ''' <summary>When on, a dragged value is rounded to a multiple of SnappingInterval.</summary>
    Public Property SnappingEnabled() As Boolean
      Get
        Return mbSnappingEnabled
      End Get
      Set(ByVal Value As Boolean)
        mbSnappingEnabled = Value
      End Set
    End Property

    Public Property SnappingInterval() As Double
      Get
        Return mdSnappingInterval
      End Get
      Set(ByVal Value As Double)
        mdSnappingInterval = Value
      End Set
    End Property

    Public Property FillColor() As Color
      Get
        Return moFillColor
      End Get
      Set(ByVal Value As Color)
        moFillColor = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property FillGradientEndColor() As Color
      Get
        Return moFillGradientEndColor
      End Get
      Set(ByVal Value As Color)
        moFillGradientEndColor = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property FillGradientType() As GradientType
      Get
        Return meFillGradientType
      End Get
      Set(ByVal Value As GradientType)
        meFillGradientType = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property BorderColor() As Color
      Get
        Return moBorderColor
      End Get
      Set(ByVal Value As Color)
        moBorderColor = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property BorderStyle() As GaugeDashStyle
      Get
        Return meBorderStyle
      End Get
      Set(ByVal Value As GaugeDashStyle)
        meBorderStyle = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public Property ShadowOffset() As Integer
      Get
        Return miShadowOffset
      End Get
      Set(ByVal Value As Integer)
        ' The pointer's shadow is never drawn here, whatever this offset holds. The library draws
        ' one.
        miShadowOffset = Value
      End Set
    End Property

    Public Property ThermometerBackColor() As Color
      Get
        Return moThermometerBackColor
      End Get
      Set(ByVal Value As Color)
        ' This stub has no thermometer kind of pointer, so both thermometer colours are stored but
        ' never painted. The library uses them to fill the thermometer's background.
        moThermometerBackColor = Value
      End Set
    End Property

    Public Property ThermometerBackGradientEndColor() As Color
      Get
        Return moThermometerBackGradientEndColor
      End Get
      Set(ByVal Value As Color)
        moThermometerBackGradientEndColor = Value
      End Set
    End Property

    ''' <summary>The value a drag to this spot gives: snapped when asked, and kept within the scale.</summary>
    Friend Function DraggedValue(ByVal adValue As Double, ByVal aoScale As LinearScale) As Double
      Dim ldLow As Double = Math.Min(aoScale.Minimum, aoScale.Maximum)
      Dim ldHigh As Double = Math.Max(aoScale.Minimum, aoScale.Maximum)

      If mbSnappingEnabled AndAlso mdSnappingInterval > 0 Then
        adValue = Math.Round(adValue / mdSnappingInterval) * mdSnappingInterval
      End If
      Return Math.Max(ldLow, Math.Min(ldHigh, adValue))
    End Function

    ''' <summary>The marker's rectangle on screen.</summary>
    Friend Function MarkerBounds(ByVal aoGauge As LinearGauge, ByVal aoScale As LinearScale, ByVal aoRect As RectangleF) As RectangleF
      Dim lfUnit As Single = Math.Min(aoRect.Width, aoRect.Height) / 100.0F
      Dim lfCenter As Single = aoGauge.CrossCoordinate(aoRect, aoScale.Position)
      Dim lfHalfBar As Single = Math.Max(1.0F, aoScale.Width * lfUnit) / 2
      Dim lfLength As Single = Math.Max(4.0F, mfMarkerLength * lfUnit)
      Dim lfHalfWidth As Single = Math.Max(4.0F, mfWidth * lfUnit) / 2
      Dim ldShown As Double = Math.Max(Math.Min(aoScale.Minimum, aoScale.Maximum), Math.Min(Math.Max(aoScale.Minimum, aoScale.Maximum), mdValue))
      Dim lfAlong As Single = aoGauge.ValueToPixel(aoScale, aoRect, ldShown)
      Dim lfFrom As Single
      Dim lfTo As Single

      Select Case mePlacement
        Case Placement.Outside
          lfFrom = lfCenter - lfHalfBar - lfLength
          lfTo = lfCenter - lfHalfBar
        Case Placement.Inside
          lfFrom = lfCenter + lfHalfBar
          lfTo = lfCenter + lfHalfBar + lfLength
        Case Else
          lfFrom = lfCenter - lfLength / 2
          lfTo = lfCenter + lfLength / 2
      End Select
      Return aoGauge.Band(lfAlong - lfHalfWidth, lfAlong + lfHalfWidth, lfFrom, lfTo)
    End Function

    Friend Sub Draw(ByVal g As Graphics, ByVal aoGauge As LinearGauge, ByVal aoScale As LinearScale, ByVal aoRect As RectangleF)
      Dim loBounds As RectangleF = MarkerBounds(aoGauge, aoScale, aoRect)
      Dim loPath As New GraphicsPath
      Dim loBrush As Brush

      If meMarkerStyle = MarkerStyle.Rectangle OrElse mePlacement = Placement.Cross Then
        loPath.AddRectangle(loBounds)
      Else
        ' A triangle whose tip touches the scale bar.
        Dim lbTowardHigh As Boolean = (mePlacement = Placement.Outside)
        If aoGauge.Orientation = GaugeOrientation.Horizontal Then
          If lbTowardHigh Then
            loPath.AddPolygon(New PointF() {New PointF(loBounds.Left, loBounds.Top), New PointF(loBounds.Right, loBounds.Top), _
              New PointF(loBounds.Left + loBounds.Width / 2, loBounds.Bottom)})
          Else
            loPath.AddPolygon(New PointF() {New PointF(loBounds.Left, loBounds.Bottom), New PointF(loBounds.Right, loBounds.Bottom), _
              New PointF(loBounds.Left + loBounds.Width / 2, loBounds.Top)})
          End If
        Else
          If lbTowardHigh Then
            loPath.AddPolygon(New PointF() {New PointF(loBounds.Left, loBounds.Top), New PointF(loBounds.Left, loBounds.Bottom), _
              New PointF(loBounds.Right, loBounds.Top + loBounds.Height / 2)})
          Else
            loPath.AddPolygon(New PointF() {New PointF(loBounds.Right, loBounds.Top), New PointF(loBounds.Right, loBounds.Bottom), _
              New PointF(loBounds.Left, loBounds.Top + loBounds.Height / 2)})
          End If
        End If
      End If
      If meFillGradientType = GradientType.LeftRight AndAlso Not moFillGradientEndColor.IsEmpty AndAlso loBounds.Width > 0 AndAlso loBounds.Height > 0 Then
        loBrush = New LinearGradientBrush(loBounds, moFillColor, moFillGradientEndColor, LinearGradientMode.Horizontal)
      Else
        loBrush = New SolidBrush(moFillColor)
      End If
      g.FillPath(loBrush, loPath)
      loBrush.Dispose()
      Using loPen As New Pen(moBorderColor)
        g.DrawPath(loPen, loPath)
      End Using
      loPath.Dispose()
    End Sub
  End Class

#End Region

#Region " LinearGauge "

  ''' <summary>A straight gauge: a frame holding scales and pointers, horizontal or vertical.</summary>
  Public Class LinearGauge
    Inherits NamedElement

    Private Const mfMargin As Single = 0.08F

    Private moBackFrame As New BackFrame(BackFrameStyle.Simple)
    Private moLocation As New GaugeLocation
    Private moSize As New GaugeSize
    Private meOrientation As GaugeOrientation = GaugeOrientation.Horizontal
    Private moPointers As New NamedCollection(Of LinearPointer)
    Private moScales As New NamedCollection(Of LinearScale)

    Friend Overrides Sub Attach(ByVal aoOwner As GaugeContainer)
      MyBase.Attach(aoOwner)
      moBackFrame.Owner = aoOwner
      moLocation.Owner = aoOwner
      moSize.Owner = aoOwner
      moPointers.Attach(aoOwner)
      moScales.Attach(aoOwner)
    End Sub

    Public ReadOnly Property BackFrame() As BackFrame
      Get
        Return moBackFrame
      End Get
    End Property

    Public ReadOnly Property Location() As GaugeLocation
      Get
        Return moLocation
      End Get
    End Property

    Public ReadOnly Property Size() As GaugeSize
      Get
        Return moSize
      End Get
    End Property

    Public Property Orientation() As GaugeOrientation
      Get
        Return meOrientation
      End Get
      Set(ByVal Value As GaugeOrientation)
        meOrientation = Value
        GaugeContainer.Redraw(Owner)
      End Set
    End Property

    Public ReadOnly Property Pointers() As NamedCollection(Of LinearPointer)
      Get
        Return moPointers
      End Get
    End Property

    Public ReadOnly Property Scales() As NamedCollection(Of LinearScale)
      Get
        Return moScales
      End Get
    End Property

    ''' <summary>The gauge's rectangle within the container's client area.</summary>
    Friend Function Bounds(ByVal aoArea As RectangleF) As RectangleF
      Return New RectangleF(aoArea.Left + moLocation.X / 100.0F * aoArea.Width, aoArea.Top + moLocation.Y / 100.0F * aoArea.Height, _
        moSize.Width / 100.0F * aoArea.Width, moSize.Height / 100.0F * aoArea.Height)
    End Function

    ''' <summary>The scale a pointer moves on.</summary>
    Friend Function ScaleOf(ByVal aoPointer As LinearPointer) As LinearScale
      Dim loScale As LinearScale = moScales.Find(aoPointer.ScaleName)
      If loScale Is Nothing AndAlso moScales.Count > 0 Then loScale = moScales(0)
      Return loScale
    End Function

    ''' <summary>Pixel coordinate across the scale for a position in percent.</summary>
    Friend Function CrossCoordinate(ByVal aoRect As RectangleF, ByVal afPercent As Single) As Single
      If meOrientation = GaugeOrientation.Horizontal Then
        Return aoRect.Top + afPercent / 100.0F * aoRect.Height
      Else
        Return aoRect.Left + afPercent / 100.0F * aoRect.Width
      End If
    End Function

    ''' <summary>Pixel coordinate along the scale where a value lies.</summary>
    Friend Function ValueToPixel(ByVal aoScale As LinearScale, ByVal aoRect As RectangleF, ByVal adValue As Double) As Single
      Dim ldFraction As Double
      Dim lfLow As Single
      Dim lfHigh As Single

      AxisEnds(aoRect, lfLow, lfHigh)
      If aoScale.Maximum = aoScale.Minimum Then
        ldFraction = 0
      Else
        ldFraction = (adValue - aoScale.Minimum) / (aoScale.Maximum - aoScale.Minimum)
      End If
      ' Vertical scales grow upwards unless reversed; horizontal ones grow to the right.
      If (meOrientation = GaugeOrientation.Vertical) Xor aoScale.Reversed Then ldFraction = 1 - ldFraction
      Return CSng(lfLow + ldFraction * (lfHigh - lfLow))
    End Function

    ''' <summary>The value at a pixel coordinate along the scale.</summary>
    Friend Function PixelToValue(ByVal aoScale As LinearScale, ByVal aoRect As RectangleF, ByVal afPixel As Single) As Double
      Dim ldFraction As Double
      Dim lfLow As Single
      Dim lfHigh As Single

      AxisEnds(aoRect, lfLow, lfHigh)
      If lfHigh = lfLow Then Return aoScale.Minimum
      ldFraction = (afPixel - lfLow) / (lfHigh - lfLow)
      If (meOrientation = GaugeOrientation.Vertical) Xor aoScale.Reversed Then ldFraction = 1 - ldFraction
      Return aoScale.Minimum + ldFraction * (aoScale.Maximum - aoScale.Minimum)
    End Function

    ''' <summary>A point from a coordinate along the scale and one across it.</summary>
    Friend Function AxisPoint(ByVal afAlong As Single, ByVal afAcross As Single) As PointF
      If meOrientation = GaugeOrientation.Horizontal Then
        Return New PointF(afAlong, afAcross)
      Else
        Return New PointF(afAcross, afAlong)
      End If
    End Function

    ''' <summary>A rectangle from ranges along and across the scale.</summary>
    Friend Function Band(ByVal afAlongFrom As Single, ByVal afAlongTo As Single, ByVal afAcrossFrom As Single, ByVal afAcrossTo As Single) As RectangleF
      If meOrientation = GaugeOrientation.Horizontal Then
        Return RectangleF.FromLTRB(afAlongFrom, afAcrossFrom, afAlongTo, afAcrossTo)
      Else
        Return RectangleF.FromLTRB(afAcrossFrom, afAlongFrom, afAcrossTo, afAlongTo)
      End If
    End Function

    ''' <summary>How far the numbers of scales placed across a position reach to either side, in pixels.</summary>
    Friend Function CrossLabelReach(ByVal g As Graphics, ByVal afPosition As Single) As Single
      Dim lfReach As Single
      Dim loSize As SizeF

      For Each loScale As LinearScale In moScales
        If loScale.Position = afPosition AndAlso loScale.LabelStyle.Placement = Placement.Cross Then
          For Each ldValue As Double In New Double() {loScale.Minimum, loScale.Maximum}
            loSize = g.MeasureString(Math.Round(ldValue, 6).ToString("0.##"), loScale.LabelStyle.Font)
            If meOrientation = GaugeOrientation.Horizontal Then
              lfReach = Math.Max(lfReach, loSize.Height / 2)
            Else
              lfReach = Math.Max(lfReach, loSize.Width / 2)
            End If
          Next
        End If
      Next
      Return lfReach
    End Function

    Private Sub AxisEnds(ByVal aoRect As RectangleF, ByRef afLow As Single, ByRef afHigh As Single)
      If meOrientation = GaugeOrientation.Horizontal Then
        afLow = aoRect.Left + mfMargin * aoRect.Width
        afHigh = aoRect.Right - mfMargin * aoRect.Width
      Else
        afLow = aoRect.Top + mfMargin * aoRect.Height
        afHigh = aoRect.Bottom - mfMargin * aoRect.Height
      End If
    End Sub

    Friend Sub Draw(ByVal g As Graphics, ByVal aoRect As RectangleF)
      Dim loScale As LinearScale

      moBackFrame.Draw(g, aoRect, True)
      For Each loScale In moScales
        loScale.Draw(g, Me, aoRect)
      Next
      For Each loPointer As LinearPointer In moPointers
        loScale = ScaleOf(loPointer)
        If loScale IsNot Nothing Then loPointer.Draw(g, Me, loScale, aoRect)
      Next
    End Sub
  End Class

#End Region

End Namespace
