' Draws an equilateral ternary chart. Each point's three fractions A, B and C map to a position in
' a triangle whose left vertex is the origin and whose Y axis points up, and the user point can be
' moved with the mouse or the arrow keys. Resize sets the triangle size, the centering offsets and
' the hit-test region, then recomputes every stored point. AddPoint and SetValues use the current
' size, so points added before the first resize sit at the origin until then. MoveUserPoint turns
' the user position back into fractions and raises ValueChanged.
Option Explicit On 

Imports System.Drawing.Drawing2D

Friend NotInheritable Class TernaryChart

#Region " Public Fields "

	''' <summary>
	''' Raised by MoveUserPoint after a mouse or key move, once the user point's fractions are
	''' updated.
	''' </summary>
	Friend Event ValueChanged()
       ''' <summary>
       ''' Result of the last hit test against the triangle region; OnMouseUp reads the value left
       ''' by the preceding press or move.
       ''' </summary>
       Private mbIsInside As Boolean = False
       ''' <summary>
       ''' Client-pixel position of the left vertex; mouse positions convert to triangle space as
       ''' (e.X - mfTranslateX, mfTranslateY - e.Y).
       ''' </summary>
       Private mfTranslateX As Single
	Private mfTranslateY As Single
	Private mfTriangleSide As Single
	''' <summary>
	''' Vertex positions in triangle space, Y up, with the left vertex at (0, 0); set by Resize.
	''' </summary>
	Private moTop As PointF
	Private moLeft As PointF
	Private moRight As PointF
	''' <summary>
	''' Labels drawn beside the top, left and right vertices; set by SetNames.
	''' </summary>
	Private msTop As String = ""
	Private msLeft As String = ""
	Private msRight As String = ""
	''' <summary>
	''' The movable point; Nothing until SetValues creates it.
	''' </summary>
	Private moUserPoint As TernaryPoint
       ''' <summary>
       ''' Outline and hit-test region, both in triangle space and rebuilt on each resize.
       ''' </summary>
       Private moTrianglePath As GraphicsPath
       Private moTriangleRegion As Region
       Private moPoints As New TernaryPoints

	''' <summary>
	''' False while a SuspendRepaint is in effect; moRepaint keeps the earlier values so nested
	''' suspends unwind in order.
	''' </summary>
	Private mbRepaint As Boolean = True
	''' <summary>
	''' Height of "W" in the control font; Resize keeps 1.8 times this as a margin on each side for
	''' the vertex labels.
	''' </summary>
	Private mfTextHeight As Single
	Private moRepaint As New LORDATIX.BooleanStack
       Private mbAllowInteraction As Boolean
#End Region

#Region " Public properties, methods, and events "

	Public Property AllowInteraction() As Boolean
		Get
			Return mbAllowInteraction
		End Get
		Set(ByVal Value As Boolean)
			mbAllowInteraction = Value
		End Set
	End Property
	Public ReadOnly Property Points() As TernaryPoints
		Get
			Return moPoints
		End Get
	End Property

	Public ReadOnly Property UserPoint() As TernaryPoint
		Get
			Return moUserPoint
		End Get
	End Property

#End Region

#Region " Friend methods and properties "

	Public Sub New()

		Dim loGraphics As Graphics
           Try

               ' Text height is measured here because Resize uses it for the label margin, on a
               ' screen Graphics: a handle made before the control has a parent can stay hidden on Mono.
               loGraphics = Graphics.FromHwnd(IntPtr.Zero)

               Dim loSizeF As SizeF = loGraphics.MeasureString("W", Me.Font)
               mfTextHeight = loSizeF.Height
           Finally
               If loGraphics IsNot Nothing Then
                   loGraphics.Dispose()
                   loGraphics = Nothing
               End If
           End Try
           InitializeComponent()
		' ResizeRedraw repaints the whole chart after Resize has recomputed the geometry, and
		' double buffering avoids flicker while dragging.
		Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)

	End Sub

       ''' <summary>
       ''' Arrow keys are claimed as input keys so they reach OnKeyDown instead of moving focus to
       ''' another control.
       ''' </summary>
       Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean

           Select Case keyData
               Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                   Return True

               Case Else
                   Return MyBase.IsInputKey(keyData)

           End Select


       End Function


       Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)

		If mbAllowInteraction Then

			Dim lbResult As Boolean = True
               Dim loNewLocation As PointF

               ' Each arrow moves one unit in triangle space; Up adds to Y because that space
               ' points up, unlike screen pixels.
               Select Case e.KeyCode
                   Case Keys.Up
                       loNewLocation = New PointF(moUserPoint.X, moUserPoint.Y + 1)
                   Case Keys.Down
                       loNewLocation = New PointF(moUserPoint.X, moUserPoint.Y - 1)
                   Case Keys.Left
                       loNewLocation = New PointF(moUserPoint.X - 1, moUserPoint.Y)
                   Case Keys.Right
                       loNewLocation = New PointF(moUserPoint.X + 1, moUserPoint.Y)
                   Case Else
                       lbResult = False
                       ' Other keys go to the base handler and skip the move below.
                       MyBase.OnKeyDown(e)
               End Select

               ' The step is taken only if the new position is still inside the triangle, so A, B
               ' and C stay between 0 and 1; with no region yet, nothing moves.
               If lbResult Then
                   If Not moTriangleRegion Is Nothing Then
                       mbIsInside = moTriangleRegion.IsVisible(loNewLocation.X, loNewLocation.Y)
                   Else
                       mbIsInside = False
                   End If
                   If mbIsInside Then
                       moUserPoint.X = loNewLocation.X
                       moUserPoint.Y = loNewLocation.Y
                       Me.Invalidate()
                       MoveUserPoint()
                   End If
               End If
		End If

	End Sub

	Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

		MyBase.OnMouseDown(e)
           ' A left press gives the control focus so later arrow keys reach OnKeyDown.
           If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
               If CanFocus Then
                   Focus()
               End If
           End If
           mbIsInside = moTriangleRegion.IsVisible(e.X - mfTranslateX, mfTranslateY - e.Y)
           ' Only a press of the left button alone (an exact match, unlike the mask test above)
           ' inside the triangle places the point there.
           If mbAllowInteraction And mbIsInside And e.Button = System.Windows.Forms.MouseButtons.Left Then
               moUserPoint.X = e.X - mfTranslateX
               moUserPoint.Y = mfTranslateY - e.Y
               Me.Invalidate()
               Me.MoveUserPoint()

           End If

	End Sub

	Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

           If moTriangleRegion IsNot Nothing Then
               mbIsInside = moTriangleRegion.IsVisible(e.X - mfTranslateX, mfTranslateY - e.Y)
           Else
               mbIsInside = False
           End If
           ' The hand cursor shows where a click would place the point.
           If mbAllowInteraction AndAlso mbIsInside AndAlso Me.Enabled Then
               Me.Cursor = System.Windows.Forms.Cursors.Hand
           Else
               Me.Cursor = System.Windows.Forms.Cursors.Default
           End If
           ' Dragging keeps the point under the cursor and raises ValueChanged on every move
           ' inside; moving outside leaves the point at its last inside position.
           If mbAllowInteraction And mbIsInside And e.Button = System.Windows.Forms.MouseButtons.Left Then
               moUserPoint.X = e.X - mfTranslateX
               moUserPoint.Y = mfTranslateY - e.Y
               Me.MoveUserPoint()
               Me.Invalidate()
           End If

	End Sub

	Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)

		' The release raises ValueChanged once more for the final position if the last hit test
		' was inside.
		If mbAllowInteraction And mbIsInside And e.Button = System.Windows.Forms.MouseButtons.Left Then
			MoveUserPoint()
		End If


	End Sub

	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
           ' While repainting is suspended nothing is drawn; ResumeRepaint invalidates to catch
           ' up.
           If mbRepaint Then
               Dim loGraphics As Graphics = e.Graphics
               Me.Draw(loGraphics)
               loGraphics = Nothing

           End If

       End Sub

       Private Sub TernaryChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
           Dim lfMargin As Single = 1.8 * mfTextHeight
           If Me.ClientSize.Width > 0 And Me.ClientSize.Height > 0 Then
               If Me.ClientSize.Width < Me.ClientSize.Height Then
                   mfTriangleSide = Me.ClientSize.Width - lfMargin * 2
               Else
                   mfTriangleSide = Me.ClientSize.Height - lfMargin * 2
               End If

               ' The side is first taken from the width. Example: client 300x200 with text height
               ' 10 gives margin 18 and side 300 - 36 = 264.
               mfTriangleSide = Me.ClientSize.Width - lfMargin * 2
               Dim lfLength As Single = Math.Sqrt((mfTriangleSide ^ 2) - (mfTriangleSide * 0.5) ^ 2)
               ' lfLength is the triangle height, side·√3/2. When it is too tall, the side is
               ' rebuilt from the free height as h/√0.75. Example: 264·0.866 = 228.6 > 164, so
               ' side = 164/0.866 ≈ 189.4.
               If lfLength > Me.ClientSize.Height - lfMargin * 2 Then
                   mfTriangleSide = (Me.ClientSize.Height - lfMargin * 2) ^ 2
                   mfTriangleSide = Math.Sqrt(mfTriangleSide / 0.75)
               End If
               moLeft.X = 0
               moLeft.Y = 0
               moRight.X = mfTriangleSide
               moRight.Y = 0
               moTop.X = mfTriangleSide * 0.5
               moTop.Y = Math.Sqrt((mfTriangleSide ^ 2) - (moTop.X ^ 2))

               ' The triangle is centered both ways. Continuing the example: tx = (300 - 189.4)/2
               ' ≈ 55.3; ty = 200 - (200 - 164)/2 = 182, which puts the base at pixel row 182 and
               ' the top vertex at row 18.
               mfTranslateX = (Me.ClientSize.Width - mfTriangleSide) / 2
               mfTranslateY = Me.ClientSize.Height - (Me.ClientSize.Height - moTop.Y) / 2

               ' The previous path and region are disposed before each resize replaces them.
               If Not moTrianglePath Is Nothing Then
                   moTrianglePath.Dispose()
               End If
               moTrianglePath = New GraphicsPath
               moTrianglePath.AddLine(moLeft, moTop)
               moTrianglePath.AddLine(moTop, moRight)
               moTrianglePath.AddLine(moRight, moLeft)

               If Not moTriangleRegion Is Nothing Then
                   moTriangleRegion.Dispose()
               End If
               moTriangleRegion = New Region(moTrianglePath)

               ' Positions are recomputed from A and C so points keep their fractions at the new
               ' size. Y = topY·A and X = side·C + Y/√3, where the added term follows the sloped
               ' left edge. Example: side 200, topY 173.2, A 0.5, C 0.25 gives Y 86.6 and X 50 +
               ' 50 = 100.
               Dim loPoint As TernaryPoint
               For Each loPoint In moPoints
                   loPoint.Y = moTop.Y * loPoint.A
                   loPoint.X = mfTriangleSide * loPoint.C + Math.Sqrt(loPoint.Y ^ 2 / 3)
               Next
               If Not moUserPoint Is Nothing Then
                   moUserPoint.Y = moTop.Y * moUserPoint.A
                   moUserPoint.X = mfTriangleSide * moUserPoint.C + Math.Sqrt(moUserPoint.Y ^ 2 / 3)
               End If

           End If

       End Sub

#End Region

#Region " Public Methods "
	''' <summary>
	''' Adds a point drawn as a dot; its position uses the current size and is recomputed on each
	''' Resize.
	''' </summary>
	Public Sub AddPoint(ByVal afA As Single, ByVal afB As Single, ByVal afC As Single, ByVal aiColor As System.Drawing.Color)
		Dim loNew As New TernaryPoint(afA, afB, afC, aiColor)
		loNew.Y = moTop.Y * loNew.A
           loNew.X = mfTriangleSide * loNew.C + Math.Sqrt((loNew.Y ^ 2) / 3)
           moPoints.Add(loNew)


	End Sub

       ''' <summary>
       ''' Adds a point drawn as its text instead of a dot.
       ''' </summary>
       Public Sub AddPoint(ByVal afA As Single, ByVal afB As Single, ByVal afC As Single, ByVal asText As String)
           Dim loNew As New TernaryPoint(afA, afB, afC, asText)
           loNew.Y = moTop.Y * loNew.A
           loNew.X = mfTriangleSide * loNew.C + Math.Sqrt((loNew.Y ^ 2) / 3)
           moPoints.Add(loNew)

       End Sub


       Private Sub Draw(ByVal aoGraphics As Graphics)
           Dim loBrush As Brush
           Dim loFont As New Drawing.Font(Me.Font.FontFamily, 10)
           Dim loPen As New Pen(Color.Black, 1)

           Try
               aoGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
               ' The origin moves to the left vertex. The first Y flip draws the path in Y-up
               ' space, and the second restores Y-down so text is upright, which is why every
               ' later position uses -Y.
               aoGraphics.TranslateTransform(mfTranslateX, mfTranslateY)
               aoGraphics.ScaleTransform(1, -1)
               aoGraphics.DrawPath(loPen, moTrianglePath)
               aoGraphics.ScaleTransform(1, -1)

               aoGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
               loBrush = New SolidBrush(Color.Black)

               Dim loPoint As TernaryPoint
               For Each loPoint In moPoints
                   If loPoint.Text.Length > 0 Then
                       aoGraphics.DrawString(loPoint.Text, loFont, loBrush, loPoint.X - 10, -loPoint.Y - 5)
                   Else
                       aoGraphics.FillEllipse(Brushes.Orange, loPoint.X - 4, -loPoint.Y - 4, 8, 8)
                       aoGraphics.DrawEllipse(loPen, loPoint.X - 5, -loPoint.Y - 5, 10, 10)
                   End If
               Next

               loFont.Dispose()
               ' Vertex labels use an 11-point font; the top label is centered above the top
               ' vertex, and the left and right labels are centered below theirs.
               loFont = New Drawing.Font(Me.Font.FontFamily, 11)
               Dim loSizeF As SizeF = aoGraphics.MeasureString(msTop, loFont)
               aoGraphics.DrawString(msTop, loFont, loBrush, moTop.X - loSizeF.Width / 2, -moTop.Y - loSizeF.Height - 5)

               loSizeF = aoGraphics.MeasureString(msLeft, loFont)
               aoGraphics.DrawString(msLeft, loFont, loBrush, moLeft.X - loSizeF.Width / 2, -moLeft.Y + 5)

               loSizeF = aoGraphics.MeasureString(msRight, loFont)
               aoGraphics.DrawString(msRight, loFont, loBrush, moRight.X - loSizeF.Width / 2, -moRight.Y + 5)

               ' The user point is a plain 8-pixel ring with no fill.
               If moUserPoint IsNot Nothing Then
                   aoGraphics.DrawEllipse(loPen, moUserPoint.X - 4, -moUserPoint.Y - 4, 8, 8)
               End If
           Finally
               ' Font, pen and brush are released even if drawing throws; loBrush may still be
               ' Nothing if the throw came before it was created.
               loFont.Dispose()
               loFont = Nothing
               loPen.Dispose()
               loPen = Nothing

               If loBrush IsNot Nothing Then
                   loBrush.Dispose()
                   loBrush = Nothing
               End If
           End Try

       End Sub
       ''' <summary>
       ''' Builds an EMF+ metafile using the device context of a bitmap sized to the control, then
       ''' draws the chart into it with Draw, which ignores the repaint suspension. The reference
       ''' handle is released after drawing, and the caller owns the returned metafile.
       ''' </summary>
       Friend Function GetMetafile() As Imaging.Metafile

           Dim loBitmap As New Bitmap(Width, Height, Imaging.PixelFormat.Format32bppRgb)
           Dim loGraphics As Graphics = Graphics.FromImage(loBitmap)
           Dim myHdc As IntPtr = loGraphics.GetHdc

           Dim loMetaFile As New Imaging.Metafile(myHdc, Imaging.EmfType.EmfPlusOnly)

           Dim loGraphics2 As Graphics = Graphics.FromImage(loMetaFile)
           Draw(loGraphics2)
           loGraphics2.Dispose()
           loGraphics2 = Nothing

           loGraphics.ReleaseHdc(myHdc)
           loGraphics.Dispose()
           loBitmap.Dispose()
           loGraphics = Nothing
           Return loMetaFile

       End Function

       Private Sub MoveUserPoint()

           ' Inverse of the Resize mapping: A = Y/topY and C = (X - Y/√3)/side, and B is the
           ' remainder. Example: side 200, topY 173.2, point (100, 86.6) gives A 0.5, C 0.25, B
           ' 0.25.
           moUserPoint.A = 1 - (moTop.Y - moUserPoint.Y) / moTop.Y
           moUserPoint.C = (moUserPoint.X - (1 * Math.Sqrt(moUserPoint.Y ^ 2 / 3))) / mfTriangleSide
           moUserPoint.B = 1 - moUserPoint.A - moUserPoint.C

           RaiseEvent ValueChanged()

       End Sub


       ''' <summary>
       ''' Restores the value saved by the matching SuspendRepaint. Example: two suspends push True
       ''' then False; the first resume restores False, and the second restores True and repaints.
       ''' </summary>
       Public Sub ResumeRepaint()

           mbRepaint = moRepaint.Pop
           Me.Invalidate()

       End Sub

	''' <summary>
	''' Since A = 1 maps to the top vertex, B = 1 to the left and C = 1 to the right, the names
	''' follow the same order as the values in SetValues and AddPoint.
	''' </summary>
	Public Sub SetNames(ByVal asName1 As String, ByVal asName2 As String, ByVal asName3 As String)

		msTop = asName1
		msLeft = asName2
		msRight = asName3

	End Sub

	''' <summary>
	''' Inches are multiplied by the screen DPI; for example, 3 by 2 inches at 96 DPI gives 288x192
	''' pixels.
	''' </summary>
	Public Sub SetSize(ByVal aiWidthInches As Integer, ByVal aiHeightInches As Integer)

           Dim loGraphics As Graphics
           Try
               loGraphics = Me.CreateGraphics
               Me.Size = New System.Drawing.Size(CInt(aiWidthInches * loGraphics.DpiX), CInt(aiHeightInches * loGraphics.DpiY))
           Finally
               If loGraphics IsNot Nothing Then
                   loGraphics.Dispose()
                   loGraphics = Nothing
               End If
           End Try
       End Sub

       ''' <summary>
       ''' Replaces the user point with a new blue point placed for the current size.
       ''' </summary>
       Public Sub SetValues(ByVal afValue1 As Single, ByVal afValue2 As Single, ByVal afValue3 As Single)

           moUserPoint = New TernaryPoint(afValue1, afValue2, afValue3, Color.Blue)
           moUserPoint.Y = moTop.Y * moUserPoint.A
           moUserPoint.X = mfTriangleSide * moUserPoint.C + Math.Sqrt((moUserPoint.Y ^ 2) / 3)
           Me.Invalidate()

       End Sub

       Public Sub SuspendRepaint()

           moRepaint.Push(mbRepaint)
           mbRepaint = False

       End Sub


#End Region

End Class
