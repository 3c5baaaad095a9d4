' Stand-in for Dundas.Gauges.WinControl.GaugeContainer (the gauge control) and its event
' arguments, written from the program's calls; not the vendor's code.
' It draws its gauges plainly; dragging an interactive pointer with the mouse changes the
' pointer's value and raises PointerPositionChange and ValueChanged.

Imports System.ComponentModel

Namespace Dundas.Gauges.WinControl

  ''' <summary>Raised while the user drags a pointer: the pointer's name and its new value.</summary>
  Public Class PointerPositionChangeArg
    Inherits EventArgs

    Private msSenderName As String
    Private mdValue As Double

    Public Sub New(ByVal asSenderName As String, ByVal adValue As Double)
      msSenderName = asSenderName
      mdValue = adValue
    End Sub

    Public ReadOnly Property SenderName() As String
      Get
        Return msSenderName
      End Get
    End Property

    Public ReadOnly Property Value() As Double
      Get
        Return mdValue
      End Get
    End Property
  End Class

  ''' <summary>Raised when the user has changed a value: the new value.</summary>
  Public Class ValueChangedEventArgs
    Inherits EventArgs

    Private mdValue As Double

    Public Sub New(ByVal adValue As Double)
      mdValue = adValue
    End Sub

    Public ReadOnly Property Value() As Double
      Get
        Return mdValue
      End Get
    End Property
  End Class

  ''' <summary>The control that holds and draws gauges, labels and values.</summary>
  Public Class GaugeContainer
    Inherits Control
    Implements ISupportInitialize

    Private moBackFrame As New BackFrame(BackFrameStyle.None)
    Private mbInternalBackgroundPaint As Boolean = True
    ''' <summary>
    ''' The container holds only linear gauges, labels and values. The library's container also
    ''' holds circular gauges and other kinds of parts, none of which exist here.
    ''' </summary>
    Private moLinearGauges As New NamedCollection(Of LinearGauge)
    Private moLabels As New NamedCollection(Of GaugeLabel)
    ''' <summary>
    ''' An InputValue here carries only a name. Pointers that name it in ValueSource never follow
    ''' it, unlike the library, where a pointer tracks the value of the input it names.
    ''' </summary>
    Private moValues As New NamedCollection(Of InputValue)
    Private mbInitializing As Boolean

    ' The pointer being dragged, and its gauge.
    Private moDragPointer As LinearPointer
    Private moDragGauge As LinearGauge

    Public Event PointerPositionChange(ByVal sender As Object, ByVal e As PointerPositionChangeArg)
    Public Event ValueChanged(ByVal sender As Object, ByVal e As ValueChangedEventArgs)

    Public Sub New()
      MyBase.New()
      Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
      moBackFrame.Owner = Me
      moLinearGauges.Attach(Me)
      moLabels.Attach(Me)
      moValues.Attach(Me)
    End Sub

    ''' <summary>Repaints the container a part belongs to, when it belongs to one.</summary>
    Friend Shared Sub Redraw(ByVal aoOwner As GaugeContainer)
      If aoOwner IsNot Nothing AndAlso Not aoOwner.mbInitializing Then aoOwner.Invalidate()
    End Sub

#Region " Properties "

    Public ReadOnly Property BackFrame() As BackFrame
      Get
        Return moBackFrame
      End Get
    End Property

    ''' <summary>True fills the container with BackFrame.BackColor; False leaves the control's own background.</summary>
    Public Property InternalBackgroundPaint() As Boolean
      Get
        Return mbInternalBackgroundPaint
      End Get
      Set(ByVal Value As Boolean)
        mbInternalBackgroundPaint = Value
        Redraw(Me)
      End Set
    End Property

    Public ReadOnly Property LinearGauges() As NamedCollection(Of LinearGauge)
      Get
        Return moLinearGauges
      End Get
    End Property

    Public ReadOnly Property Labels() As NamedCollection(Of GaugeLabel)
      Get
        Return moLabels
      End Get
    End Property

    Public ReadOnly Property Values() As NamedCollection(Of InputValue)
      Get
        Return moValues
      End Get
    End Property

#End Region

#Region " ISupportInitialize "

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
      mbInitializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
      mbInitializing = False
      Me.Invalidate()
    End Sub

#End Region

#Region " Drawing "

    Private ReadOnly Property Area() As RectangleF
      Get
        Return New RectangleF(0, 0, Me.ClientSize.Width, Me.ClientSize.Height)
      End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      Dim loArea As RectangleF = Area
      Dim loGaugeArea As RectangleF
      Dim loGauge As LinearGauge

      e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
      moBackFrame.Draw(e.Graphics, loArea, mbInternalBackgroundPaint)
      For Each loGauge In moLinearGauges
        loGauge.Draw(e.Graphics, loGauge.Bounds(loArea))
      Next
      For Each loLabel As GaugeLabel In moLabels
        loGaugeArea = loArea
        If loLabel.Parent.StartsWith("LinearGauges.") Then
          loGauge = moLinearGauges.Find(loLabel.Parent.Substring("LinearGauges.".Length))
          If loGauge IsNot Nothing Then loGaugeArea = loGauge.Bounds(loArea)
        End If
        loLabel.Draw(e.Graphics, loGaugeArea)
      Next
      MyBase.OnPaint(e)
    End Sub

#End Region

#Region " Mouse "

    ''' <summary>The interactive pointer under a point, topmost first; False when none.</summary>
    Private Function HitPointer(ByVal aoPoint As Point, ByRef aoGauge As LinearGauge, ByRef aoPointer As LinearPointer) As Boolean
      Dim loArea As RectangleF = Area
      Dim loGauge As LinearGauge
      Dim loPointer As LinearPointer
      Dim loScale As LinearScale
      Dim loBounds As RectangleF

      For i As Integer = moLinearGauges.Count - 1 To 0 Step -1
        loGauge = moLinearGauges(i)
        For j As Integer = loGauge.Pointers.Count - 1 To 0 Step -1
          loPointer = loGauge.Pointers(j)
          loScale = loGauge.ScaleOf(loPointer)
          If loPointer.Interactive AndAlso loScale IsNot Nothing Then
            loBounds = loPointer.MarkerBounds(loGauge, loScale, loGauge.Bounds(loArea))
            loBounds.Inflate(3, 3)
            If loBounds.Contains(aoPoint.X, aoPoint.Y) Then
              aoGauge = loGauge
              aoPointer = loPointer
              Return True
            End If
          End If
        Next
      Next
      Return False
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
      Dim loGauge As LinearGauge = Nothing
      Dim loPointer As LinearPointer = Nothing

      MyBase.OnMouseDown(e)
      If e.Button = MouseButtons.Left AndAlso HitPointer(e.Location, loGauge, loPointer) Then
        moDragGauge = loGauge
        moDragPointer = loPointer
        Me.Capture = True
      End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
      Dim loGauge As LinearGauge = Nothing
      Dim loPointer As LinearPointer = Nothing
      Dim loScale As LinearScale
      Dim ldValue As Double
      Dim lfAlong As Single

      MyBase.OnMouseMove(e)
      If moDragPointer IsNot Nothing Then
        If Not moDragPointer.Interactive Then
          EndDrag()
          Return
        End If
        loScale = moDragGauge.ScaleOf(moDragPointer)
        If loScale Is Nothing Then Return
        If moDragGauge.Orientation = GaugeOrientation.Horizontal Then
          lfAlong = e.X
        Else
          lfAlong = e.Y
        End If
        ldValue = moDragPointer.DraggedValue(moDragGauge.PixelToValue(loScale, moDragGauge.Bounds(Area), lfAlong), loScale)
        If ldValue <> moDragPointer.Value Then
          moDragPointer.Value = ldValue
          OnPointerPositionChange(New PointerPositionChangeArg(moDragPointer.Name, ldValue))
          OnValueChanged(New ValueChangedEventArgs(ldValue))
        End If
      ElseIf HitPointer(e.Location, loGauge, loPointer) Then
        Me.Cursor = loPointer.Cursor
      Else
        Me.Cursor = Cursors.Default
      End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
      MyBase.OnMouseUp(e)
      If e.Button = MouseButtons.Left Then EndDrag()
    End Sub

    Protected Overrides Sub OnMouseCaptureChanged(ByVal e As EventArgs)
      MyBase.OnMouseCaptureChanged(e)
      If Not Me.Capture Then EndDrag()
    End Sub

    Private Sub EndDrag()
      moDragPointer = Nothing
      moDragGauge = Nothing
      If Me.Capture Then Me.Capture = False
    End Sub

    Protected Overridable Sub OnPointerPositionChange(ByVal e As PointerPositionChangeArg)
      RaiseEvent PointerPositionChange(Me, e)
    End Sub

    Protected Overridable Sub OnValueChanged(ByVal e As ValueChangedEventArgs)
      RaiseEvent ValueChanged(Me, e)
    End Sub

#End Region

  End Class

End Namespace
