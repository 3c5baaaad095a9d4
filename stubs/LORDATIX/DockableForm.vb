' Stand-in for the maker's utility library: DockableForm (the main window's base form), written
' from the program's calls; not the vendor's code.

Namespace LORDATIX

  ''' <summary>A form that snaps to the edges of the screen's working area when moved near them.</summary>
  Public Class DockableForm
    Inherits Form

    Private miScreenDockStrength As Integer
    Private mbSnapping As Boolean

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Distance in pixels within which an edge of the form is pulled onto the matching edge of the
    ''' screen's working area; 0 turns snapping off.
    ''' </summary>
    Public Property ScreenDockStrength() As Integer
      Get
        Return miScreenDockStrength
      End Get
      Set(ByVal Value As Integer)
        miScreenDockStrength = Value
      End Set
    End Property

    Protected Overrides Sub OnMove(ByVal e As EventArgs)
      MyBase.OnMove(e)
      SnapToScreen()
    End Sub

    Private Sub SnapToScreen()
      Dim loArea As Rectangle
      Dim loBounds As Rectangle
      Dim liLeft As Integer
      Dim liTop As Integer

      If mbSnapping OrElse miScreenDockStrength <= 0 OrElse Me.WindowState <> FormWindowState.Normal Then Return
      loArea = Screen.FromControl(Me).WorkingArea
      loBounds = Me.Bounds
      liLeft = loBounds.Left
      liTop = loBounds.Top
      If Math.Abs(loBounds.Left - loArea.Left) <= miScreenDockStrength Then
        liLeft = loArea.Left
      ElseIf Math.Abs(loBounds.Right - loArea.Right) <= miScreenDockStrength Then
        liLeft = loArea.Right - loBounds.Width
      End If
      If Math.Abs(loBounds.Top - loArea.Top) <= miScreenDockStrength Then
        liTop = loArea.Top
      ElseIf Math.Abs(loBounds.Bottom - loArea.Bottom) <= miScreenDockStrength Then
        liTop = loArea.Bottom - loBounds.Height
      End If
      If liLeft <> loBounds.Left OrElse liTop <> loBounds.Top Then
        mbSnapping = True
        Try
          Me.Location = New Point(liLeft, liTop)
        Finally
          mbSnapping = False
        End Try
      End If
    End Sub

  End Class

End Namespace
