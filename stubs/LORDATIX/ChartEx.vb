' Stand-in for the maker's utility library: chart control extensions, written from the program's calls.

Namespace LORDATIX

    ''' <summary>
    ''' The chart control with the helpers the program uses: clearing for reuse, size in inches,
    ''' rendering to an image and nestable repaint suspension.
    ''' </summary>
    Public Class ChartEx
        Inherits C1.Win.C1Chart.C1Chart

        ''' <summary>Pixels per inch used for SetSize and for the size of the image in a PDF.</summary>
        Public Const PixelsPerInch As Single = 96

        Private moRepaint As New BooleanStack

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>Removes the data, labels and axis settings of the previous chart so the control can be drawn again.</summary>
        Public Sub Reset()
            Me.SuspendRepaint()
            Me.ChartGroups.Group0.ChartData.SeriesList.Clear()
            Me.ChartLabels.LabelsCollection.Clear()
            ResetAxis(Me.ChartArea.AxisX)
            ResetAxis(Me.ChartArea.AxisY)
            Me.Header.Visible = False
            Me.Footer.Text = ""
            Me.Footer.Visible = False
            Me.Legend.Text = ""
            Me.Legend.Visible = False
            Me.ResumeRepaint()
        End Sub

        Private Shared Sub ResetAxis(ByVal aoAxis As C1.Win.C1Chart.Axis)
            aoAxis.ValueLabels.Clear()
            aoAxis.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
            aoAxis.AutoMin = True
            aoAxis.AutoMax = True
            aoAxis.IsLogarithmic = False
            aoAxis.Reversed = False
            aoAxis.Text = ""
        End Sub

        ''' <summary>Sets the size of the control in inches.</summary>
        Public Sub SetSize(ByVal afWidthInches As Single, ByVal afHeightInches As Single)
            Me.Size = New Size(CInt(Math.Round(afWidthInches * PixelsPerInch)), CInt(Math.Round(afHeightInches * PixelsPerInch)))
        End Sub

        ''' <summary>The chart drawn into an image of the control's size, in the given format.</summary>
        Public Function GetImage(ByVal aoFormat As Imaging.ImageFormat) As Image
            Dim loBitmap As New Bitmap(Math.Max(Me.Width, 1), Math.Max(Me.Height, 1))
            loBitmap.SetResolution(PixelsPerInch, PixelsPerInch)
            Me.DrawToBitmap(loBitmap, New Rectangle(0, 0, loBitmap.Width, loBitmap.Height))
            If aoFormat Is Nothing OrElse aoFormat.Equals(Imaging.ImageFormat.Bmp) OrElse aoFormat.Equals(Imaging.ImageFormat.MemoryBmp) Then
                Return loBitmap
            End If
            Dim loStream As New IO.MemoryStream
            loBitmap.Save(loStream, aoFormat)
            loBitmap.Dispose()
            loStream.Position = 0
            Return Image.FromStream(loStream)
        End Function

        ''' <summary>Turns repainting off until the matching ResumeRepaint; pairs may nest.</summary>
        Public Sub SuspendRepaint()
            moRepaint.Push(Me.Repaint)
            Me.Repaint = False
        End Sub

        ''' <summary>Restores the repaint state from before the matching SuspendRepaint.</summary>
        Public Sub ResumeRepaint()
            Me.Repaint = moRepaint.Pop()
        End Sub

    End Class

End Namespace
