' Stand-in for the maker's utility library: grid control extensions, written from the program's calls.

Namespace LORDATIX

    ''' <summary>
    ''' The flex grid with the helpers the program uses: nestable redraw suspension, width in inches
    ''' (for PDF tables), cell setting, copying to the clipboard and sizing the control to its content.
    ''' </summary>
    Public Class GridEx
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

        ''' <summary>Pixels per inch used for SetWidth and for turning grid widths into PDF lengths.</summary>
        Public Const PixelsPerInch As Single = 96

        Private moRedraw As New BooleanStack
        Private miCopyTop As Integer = -1
        Private miCopyLeft As Integer = -1
        Private miCopyBottom As Integer = -1
        Private miCopyRight As Integer = -1

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>Turns redrawing off until the matching ResumeRedraw; pairs may nest.</summary>
        Public Sub SuspendRedraw()
            moRedraw.Push(Me.Redraw)
            Me.Redraw = False
        End Sub

        ''' <summary>Restores the redraw state from before the matching SuspendRedraw.</summary>
        Public Sub ResumeRedraw()
            Me.Redraw = moRedraw.Pop()
        End Sub

        ''' <summary>Sets the width of the control in inches.</summary>
        Public Sub SetWidth(ByVal afInches As Single)
            Me.Width = CInt(Math.Round(afInches * PixelsPerInch))
        End Sub

        Public Sub SetCell(ByVal aiRow As Integer, ByVal aiCol As Integer, ByVal asText As String)
            Me.Item(aiRow, aiCol) = asText
        End Sub

        Public ReadOnly Property LastRow() As Integer
            Get
                Return Me.Rows.Count - 1
            End Get
        End Property

        Public ReadOnly Property LastCol() As Integer
            Get
                Return Me.Cols.Count - 1
            End Get
        End Property

        ''' <summary>CopyGrid copies the whole grid.</summary>
        Public Overloads Sub SetCopyRange()
            miCopyTop = -1
            miCopyLeft = -1
            miCopyBottom = -1
            miCopyRight = -1
        End Sub

        ''' <summary>CopyGrid copies only these cells (inclusive).</summary>
        Public Overloads Sub SetCopyRange(ByVal aiTopRow As Integer, ByVal aiLeftCol As Integer, ByVal aiBottomRow As Integer, ByVal aiRightCol As Integer)
            miCopyTop = aiTopRow
            miCopyLeft = aiLeftCol
            miCopyBottom = aiBottomRow
            miCopyRight = aiRightCol
        End Sub

        ''' <summary>Puts the copy range on the clipboard as text, cells separated by tabs, rows by line breaks.</summary>
        Public Sub CopyGrid()
            Dim liTop As Integer = miCopyTop
            Dim liLeft As Integer = miCopyLeft
            Dim liBottom As Integer = miCopyBottom
            Dim liRight As Integer = miCopyRight
            Dim loText As New Text.StringBuilder

            If liTop < 0 Then
                liTop = 0
                liLeft = 0
                liBottom = Me.LastRow
                liRight = Me.LastCol
            End If
            liBottom = Math.Min(liBottom, Me.LastRow)
            liRight = Math.Min(liRight, Me.LastCol)

            For liRow As Integer = liTop To liBottom
                If Not Me.Rows(liRow).Visible Then Continue For
                For liCol As Integer = liLeft To liRight
                    If liCol > liLeft Then loText.Append(vbTab)
                    Dim loValue As Object = Me.Item(liRow, liCol)
                    If loValue IsNot Nothing Then loText.Append(loValue.ToString.Replace(vbCrLf, " ").Replace(vbLf, " "))
                Next
                loText.Append(vbCrLf)
            Next
            If loText.Length > 0 Then Clipboard.SetText(loText.ToString)
        End Sub

        ''' <summary>Makes the control as wide as its columns.</summary>
        Public Sub AutoSizeWidth()
            If Me.Cols.Count = 0 Then Return
            Me.Width = Me.Cols(Me.LastCol).Right + (Me.Width - Me.ClientSize.Width)
        End Sub

        ''' <summary>Makes the control as high as its visible rows.</summary>
        Public Sub AutoSizeHeight()
            Dim liHeight As Integer = 0
            For liRow As Integer = 0 To Me.LastRow
                If Me.Rows(liRow).Visible Then liHeight += Me.Rows(liRow).Height
            Next
            Me.Height = liHeight + (Me.Height - Me.ClientSize.Height)
        End Sub

    End Class

End Namespace
