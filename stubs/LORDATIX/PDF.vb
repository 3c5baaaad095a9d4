' Stand-in for the maker's utility library: PDF report writer (on PDFsharp), written from the program's calls.

Imports PdfSharp.Drawing
Imports PdfSharp.Fonts

Namespace LORDATIX.PDF

    ''' <summary>
    ''' Paragraph styles. The program names them in three ways; names of the same style share a
    ''' number: _1Heading = Heading1, _2Subtitle = eHeading2 = Heading2, _3Subheading = eHeading3 =
    ''' Heading3, _5Note = Heading5.
    ''' </summary>
    Public Enum eStyle As Integer
        Title = 0
        Heading1 = 1
        _1Heading = 1
        Heading2 = 2
        _2Subtitle = 2
        eHeading2 = 2
        Heading3 = 3
        _3Subheading = 3
        eHeading3 = 3
        Heading4 = 4
        Heading5 = 5
        _5Note = 5
        Text = 6
        eText = 6
        Reference = 7
    End Enum

    Public Enum eListStyle As Integer
        eBullet = 0
    End Enum

    ''' <summary>Serves DejaVu Sans (regular and bold) to PDFsharp for every font family.</summary>
    Friend Class DejaVuFontResolver
        Implements IFontResolver

        Private Const FONT_FOLDER As String = "/usr/share/fonts/truetype/dejavu/"
        Private Const REGULAR As String = "DejaVuSans"
        Private Const BOLD As String = "DejaVuSans-Bold"

        Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            If isBold Then Return New FontResolverInfo(BOLD, False, isItalic)
            Return New FontResolverInfo(REGULAR, False, isItalic)
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return IO.File.ReadAllBytes(FONT_FOLDER & faceName & ".ttf")
        End Function

    End Class

    ''' <summary>
    ''' A PDF document built from the top of each page downwards. Items (paragraphs, list items,
    ''' tables, images) are placed with their top left corner at the cursor; CurrentArea is the
    ''' rectangle of the last item (points, page coordinates). MoveDown puts the cursor below it,
    ''' Move shifts the cursor. An item that does not fit below the cursor goes to a new page
    ''' (a table continues there, with its header rows repeated).
    ''' </summary>
    Public Class PDFDocument

        Private Const FONT_FAMILY As String = "DejaVu Sans"
        Private Const PAGE_WIDTH As Double = 612   ' US Letter, points
        Private Const PAGE_HEIGHT As Double = 792
        Private Const GAP As Double = 4            ' space left by MoveDown below the last item
        Private Const TABLE_FONT_SIZE As Double = 8
        Private Const CELL_PADDING As Double = 2
        Private Const BULLET_INDENT As Double = 14

        Private Shared ReadOnly moFontLock As New Object

        Private moDocument As PdfSharp.Pdf.PdfDocument
        Private moPage As PdfSharp.Pdf.PdfPage
        Private moGraphics As XGraphics
        Private mdMargin As Double
        Private mbLandscape As Boolean
        Private mdX As Double
        Private mdY As Double
        Private moCurrentArea As RectangleF
        Private moStreams As New List(Of IO.Stream)

        Public Sub New(ByVal afMarginInches As Single)
            SyncLock moFontLock
                If GlobalFontSettings.FontResolver Is Nothing Then
                    GlobalFontSettings.FontResolver = New DejaVuFontResolver
                End If
            End SyncLock
            mdMargin = afMarginInches * 72.0
            moDocument = New PdfSharp.Pdf.PdfDocument
        End Sub

        ''' <summary>
        ''' A free file name "prefixNN.pdf" (NN = 00 to 99) in the temporary folder, after removing the
        ''' earlier files of that name that can be removed. False when all names are taken.
        ''' </summary>
        Public Shared Function GetTempFile(ByVal asPrefix As String, ByRef asPath As String) As Boolean
            Dim lsFolder As String = IO.Path.GetTempPath
            For Each lsFile As String In IO.Directory.GetFiles(lsFolder, asPrefix & "??.pdf")
                Try
                    IO.File.Delete(lsFile)
                Catch ex As Exception
                    ' Still open (e.g. in a viewer): its name is skipped below.
                End Try
            Next
            For i As Integer = 0 To 99
                Dim lsFile As String = IO.Path.Combine(lsFolder, asPrefix & i.ToString("00") & ".pdf")
                If Not IO.File.Exists(lsFile) Then
                    asPath = lsFile
                    Return True
                End If
            Next
            Return False
        End Function

#Region " Pages and cursor "

        Public Overloads Sub AddPage()
            AddPage(False)
        End Sub

        Public Overloads Sub AddPage(ByVal abLandscape As Boolean)
            mbLandscape = abLandscape
            NewPage()
            mdX = mdMargin
            mdY = mdMargin
            moCurrentArea = New RectangleF(CSng(mdX), CSng(mdY), 0, 0)
        End Sub

        Private Sub NewPage()
            If moGraphics IsNot Nothing Then moGraphics.Dispose()
            moPage = moDocument.AddPage()
            If mbLandscape Then
                moPage.Width = XUnit.FromPoint(PAGE_HEIGHT)
                moPage.Height = XUnit.FromPoint(PAGE_WIDTH)
            Else
                moPage.Width = XUnit.FromPoint(PAGE_WIDTH)
                moPage.Height = XUnit.FromPoint(PAGE_HEIGHT)
            End If
            moGraphics = XGraphics.FromPdfPage(moPage)
        End Sub

        Private Sub EnsurePage()
            If moPage Is Nothing Then AddPage(False)
        End Sub

        Private ReadOnly Property PageWidth() As Double
            Get
                Return If(mbLandscape, PAGE_HEIGHT, PAGE_WIDTH)
            End Get
        End Property

        Private ReadOnly Property PageBottom() As Double
            Get
                Return If(mbLandscape, PAGE_WIDTH, PAGE_HEIGHT) - mdMargin
            End Get
        End Property

        ''' <summary>Width from the cursor to the right margin.</summary>
        Private ReadOnly Property AvailableWidth() As Double
            Get
                Return Math.Max(PageWidth - mdMargin - mdX, 72)
            End Get
        End Property

        ''' <summary>Starts a new page of the same orientation when adHeight does not fit below the cursor.</summary>
        Private Sub Fit(ByVal adHeight As Double)
            If mdY + adHeight > PageBottom AndAlso mdY > mdMargin Then
                NewPage()
                mdY = mdMargin
            End If
        End Sub

        ''' <summary>The rectangle (points) of the last item added.</summary>
        Public ReadOnly Property CurrentArea() As RectangleF
            Get
                Return moCurrentArea
            End Get
        End Property

        ''' <summary>Moves the cursor by (afX, afY) points.</summary>
        Public Sub Move(ByVal afX As Single, ByVal afY As Single)
            mdX += afX
            mdY += afY
        End Sub

        ''' <summary>Puts the cursor just below the last item, keeping its horizontal position.</summary>
        Public Sub MoveDown()
            EnsurePage()
            mdY = moCurrentArea.Bottom + GAP
        End Sub

#End Region

#Region " Text "

        Private Shared Function StyleFont(ByVal aeStyle As eStyle) As XFont
            Select Case aeStyle
                Case eStyle.Title
                    Return New XFont(FONT_FAMILY, 18, XFontStyleEx.Bold)
                Case eStyle.Heading1
                    Return New XFont(FONT_FAMILY, 16, XFontStyleEx.Bold)
                Case eStyle.Heading2
                    Return New XFont(FONT_FAMILY, 14, XFontStyleEx.Bold)
                Case eStyle.Heading3
                    Return New XFont(FONT_FAMILY, 12, XFontStyleEx.Bold)
                Case eStyle.Heading4
                    Return New XFont(FONT_FAMILY, 11, XFontStyleEx.Bold)
                Case eStyle.Reference
                    Return New XFont(FONT_FAMILY, 9, XFontStyleEx.Regular)
                Case Else
                    Return New XFont(FONT_FAMILY, 10, XFontStyleEx.Regular)
            End Select
        End Function

        ''' <summary>Breaks asText into lines no wider than adWidth (at spaces; explicit line breaks kept).</summary>
        Private Function WrapText(ByVal asText As String, ByVal aoFont As XFont, ByVal adWidth As Double) As List(Of String)
            Dim loLines As New List(Of String)
            Dim lsText As String = If(asText, "").Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
            For Each lsParagraph As String In lsText.Split(CChar(vbLf))
                Dim lsLine As String = ""
                For Each lsWord As String In lsParagraph.Split(" "c)
                    Dim lsTry As String = If(lsLine.Length = 0, lsWord, lsLine & " " & lsWord)
                    If lsLine.Length > 0 AndAlso moGraphics.MeasureString(lsTry, aoFont).Width > adWidth Then
                        loLines.Add(lsLine)
                        lsLine = lsWord
                    Else
                        lsLine = lsTry
                    End If
                Next
                loLines.Add(lsLine)
            Next
            Return loLines
        End Function

        ''' <summary>Draws wrapped lines at (adX, cursor), breaking to a new page where needed; sets CurrentArea.</summary>
        Private Sub DrawLines(ByVal aoLines As List(Of String), ByVal aoFont As XFont, ByVal adX As Double, ByVal adAreaLeft As Double)
            Dim ldLineHeight As Double = aoFont.GetHeight()
            Dim ldTop As Double
            Dim ldWidth As Double = 0
            Fit(ldLineHeight)
            ldTop = mdY
            Dim ldY As Double = mdY
            For Each lsLine As String In aoLines
                If ldY + ldLineHeight > PageBottom AndAlso ldY > mdMargin Then
                    NewPage()
                    ldY = mdMargin
                    ldTop = ldY
                End If
                If lsLine.Length > 0 Then
                    moGraphics.DrawString(lsLine, aoFont, XBrushes.Black, adX, ldY, XStringFormats.TopLeft)
                    ldWidth = Math.Max(ldWidth, adX - adAreaLeft + moGraphics.MeasureString(lsLine, aoFont).Width)
                End If
                ldY += ldLineHeight
            Next
            mdY = ldTop
            moCurrentArea = New RectangleF(CSng(adAreaLeft), CSng(ldTop), CSng(ldWidth), CSng(ldY - ldTop))
        End Sub

        Public Sub AddParagraph(ByVal asText As String, ByVal aeStyle As eStyle)
            EnsurePage()
            Dim loFont As XFont = StyleFont(aeStyle)
            DrawLines(WrapText(asText, loFont, AvailableWidth), loFont, mdX, mdX)
        End Sub

        Public Sub AddListItem(ByVal asText As String, ByVal aeStyle As eListStyle)
            EnsurePage()
            Dim loFont As XFont = StyleFont(eStyle.Text)
            Dim loLines As List(Of String) = WrapText(asText, loFont, AvailableWidth - BULLET_INDENT)
            Fit(loFont.GetHeight())
            moGraphics.DrawString(ChrW(&H2022), loFont, XBrushes.Black, mdX + 3, mdY, XStringFormats.TopLeft)
            DrawLines(loLines, loFont, mdX + BULLET_INDENT, mdX)
        End Sub

#End Region

#Region " Tables "

        Private Enum eAlign
            Left
            Center
            Right
        End Enum

        Private Shared Function HorizontalAlign(ByVal aoAlign As C1.Win.C1FlexGrid.TextAlignEnum) As eAlign
            Dim lsName As String = aoAlign.ToString
            If lsName.StartsWith("Right") Then Return eAlign.Right
            If lsName.StartsWith("Center") Then Return eAlign.Center
            Return eAlign.Left
        End Function

        Private Shared Function CellText(ByVal aoGrid As GridEx, ByVal aiRow As Integer, ByVal aiCol As Integer) As String
            Dim loValue As Object = aoGrid.Item(aiRow, aiCol)
            If loValue Is Nothing OrElse TypeOf loValue Is DBNull Then Return ""
            Return loValue.ToString
        End Function

        ''' <summary>
        ''' Draws the grid's cells: column widths from the grid (pixels at GridEx.PixelsPerInch),
        ''' header rows (Rows.Fixed) shaded and repeated on each page, hidden rows left out,
        ''' alignment from TextAlignFixed / TextAlign, text wrapped within its cell.
        ''' </summary>
        Public Sub AddTable(ByVal aoGrid As GridEx)
            EnsurePage()
            Dim liCols As Integer = aoGrid.Cols.Count
            Dim liRows As Integer = aoGrid.Rows.Count
            If liCols = 0 OrElse liRows = 0 Then
                moCurrentArea = New RectangleF(CSng(mdX), CSng(mdY), 0, 0)
                Return
            End If

            Dim loFont As New XFont(FONT_FAMILY, TABLE_FONT_SIZE, XFontStyleEx.Regular)
            Dim ldLineHeight As Double = loFont.GetHeight()
            Dim liFixedRows As Integer = Math.Min(aoGrid.Rows.Fixed, liRows)
            Dim liFixedCols As Integer = aoGrid.Cols.Fixed
            Dim ldScale As Double = 72.0 / GridEx.PixelsPerInch

            ' Column widths in points; a column without a width gets the width of its widest text.
            Dim ldWidths(liCols - 1) As Double
            Dim ldTotal As Double = 0
            For liCol As Integer = 0 To liCols - 1
                If aoGrid.Cols(liCol).Width > 0 Then
                    ldWidths(liCol) = aoGrid.Cols(liCol).Width * ldScale
                Else
                    ldWidths(liCol) = 2 * CELL_PADDING
                    For liRow As Integer = 0 To liRows - 1
                        For Each lsLine As String In CellText(aoGrid, liRow, liCol).Replace(vbCrLf, vbLf).Split(CChar(vbLf))
                            ldWidths(liCol) = Math.Max(ldWidths(liCol), moGraphics.MeasureString(lsLine, loFont).Width + 2 * CELL_PADDING)
                        Next
                    Next
                End If
                ldTotal += ldWidths(liCol)
            Next
            ' A table wider than the space right of the cursor is scaled down to fit.
            If ldTotal > AvailableWidth Then
                For liCol As Integer = 0 To liCols - 1
                    ldWidths(liCol) *= AvailableWidth / ldTotal
                Next
                ldTotal = AvailableWidth
            End If

            ' Lines and height of every visible row.
            Dim loRowLines As New Dictionary(Of Integer, List(Of String)())
            Dim loRowHeights As New Dictionary(Of Integer, Double)
            For liRow As Integer = 0 To liRows - 1
                If Not aoGrid.Rows(liRow).Visible Then Continue For
                Dim loLines(liCols - 1) As List(Of String)
                Dim liMaxLines As Integer = 1
                For liCol As Integer = 0 To liCols - 1
                    loLines(liCol) = WrapText(CellText(aoGrid, liRow, liCol), loFont, ldWidths(liCol) - 2 * CELL_PADDING)
                    liMaxLines = Math.Max(liMaxLines, loLines(liCol).Count)
                Next
                loRowLines(liRow) = loLines
                loRowHeights(liRow) = liMaxLines * ldLineHeight + 2 * CELL_PADDING
            Next

            ' The header rows and the first data row should start on the same page.
            Dim ldStart As Double = 0
            For liRow As Integer = 0 To Math.Min(liFixedRows, liRows - 1)
                If loRowHeights.ContainsKey(liRow) Then ldStart += loRowHeights(liRow)
            Next
            Fit(ldStart)

            Dim ldTop As Double = mdY
            Dim ldY As Double = mdY
            For liRow As Integer = 0 To liRows - 1
                If Not loRowHeights.ContainsKey(liRow) Then Continue For
                If liRow >= liFixedRows AndAlso ldY + loRowHeights(liRow) > PageBottom AndAlso ldY > mdMargin Then
                    NewPage()
                    ldY = mdMargin
                    ldTop = ldY
                    For liHeader As Integer = 0 To liFixedRows - 1
                        If loRowHeights.ContainsKey(liHeader) Then
                            DrawRow(aoGrid, liHeader, True, liFixedCols, loRowLines(liHeader), ldWidths, loRowHeights(liHeader), ldY, loFont)
                            ldY += loRowHeights(liHeader)
                        End If
                    Next
                End If
                DrawRow(aoGrid, liRow, liRow < liFixedRows, liFixedCols, loRowLines(liRow), ldWidths, loRowHeights(liRow), ldY, loFont)
                ldY += loRowHeights(liRow)
            Next

            mdY = ldTop
            moCurrentArea = New RectangleF(CSng(mdX), CSng(ldTop), CSng(ldTotal), CSng(ldY - ldTop))
        End Sub

        Private Sub DrawRow(ByVal aoGrid As GridEx, ByVal aiRow As Integer, ByVal abFixedRow As Boolean, ByVal aiFixedCols As Integer, _
                            ByVal aoLines() As List(Of String), ByVal adWidths() As Double, ByVal adHeight As Double, _
                            ByVal adY As Double, ByVal aoFont As XFont)
            Dim loPen As New XPen(XColors.Gray, 0.5)
            Dim loShade As New XSolidBrush(XColor.FromArgb(230, 230, 230))
            Dim ldLineHeight As Double = aoFont.GetHeight()
            Dim ldX As Double = mdX

            For liCol As Integer = 0 To adWidths.Length - 1
                Dim lbFixed As Boolean = abFixedRow OrElse liCol < aiFixedCols
                Dim loAlign As C1.Win.C1FlexGrid.TextAlignEnum
                If lbFixed Then
                    loAlign = aoGrid.Cols(liCol).TextAlignFixed
                Else
                    loAlign = aoGrid.Cols(liCol).TextAlign
                End If

                If lbFixed Then moGraphics.DrawRectangle(loShade, ldX, adY, adWidths(liCol), adHeight)
                moGraphics.DrawRectangle(loPen, ldX, adY, adWidths(liCol), adHeight)

                ' Vertical position: top, bottom or centre of the cell, from the alignment's name.
                Dim lsAlign As String = loAlign.ToString
                Dim ldTextHeight As Double = aoLines(liCol).Count * ldLineHeight
                Dim ldY As Double
                If lsAlign.EndsWith("Top") Then
                    ldY = adY + CELL_PADDING
                ElseIf lsAlign.EndsWith("Bottom") Then
                    ldY = adY + adHeight - CELL_PADDING - ldTextHeight
                Else
                    ldY = adY + (adHeight - ldTextHeight) / 2
                End If

                For Each lsLine As String In aoLines(liCol)
                    If lsLine.Length > 0 Then
                        Dim ldWidth As Double = moGraphics.MeasureString(lsLine, aoFont).Width
                        Dim ldTextX As Double
                        Select Case HorizontalAlign(loAlign)
                            Case eAlign.Right
                                ldTextX = ldX + adWidths(liCol) - CELL_PADDING - ldWidth
                            Case eAlign.Center
                                ldTextX = ldX + (adWidths(liCol) - ldWidth) / 2
                            Case Else
                                ldTextX = ldX + CELL_PADDING
                        End Select
                        moGraphics.DrawString(lsLine, aoFont, XBrushes.Black, ldTextX, ldY, XStringFormats.TopLeft)
                    End If
                    ldY += ldLineHeight
                Next
                ldX += adWidths(liCol)
            Next
        End Sub

#End Region

#Region " Images "

        ''' <summary>
        ''' Places the chart as an image of its size (SetSize). The second argument is always True
        ''' in the program; its meaning is not visible from the callers, so it is not used.
        ''' </summary>
        Public Sub AddChart(ByVal aoChart As ChartEx, ByVal abFlag As Boolean)
            Dim loImage As Image = aoChart.GetImage(Imaging.ImageFormat.Png)
            PlaceImage(loImage, aoChart.Width / ChartEx.PixelsPerInch * 72.0, aoChart.Height / ChartEx.PixelsPerInch * 72.0)
            loImage.Dispose()
        End Sub

        ''' <summary>
        ''' Places the image at its own size (pixels at its resolution). The second argument is
        ''' always False in the program; its meaning is not visible from the callers, so it is not used.
        ''' </summary>
        Public Overloads Sub AddImage(ByVal aoImage As Image, ByVal abFlag As Boolean)
            Dim ldResolutionX As Double = If(aoImage.HorizontalResolution > 0, aoImage.HorizontalResolution, 96)
            Dim ldResolutionY As Double = If(aoImage.VerticalResolution > 0, aoImage.VerticalResolution, 96)
            PlaceImage(aoImage, aoImage.Width / ldResolutionX * 72.0, aoImage.Height / ldResolutionY * 72.0)
        End Sub

        ''' <summary>Places the image (e.g. a metafile) scaled to the given size in inches.</summary>
        Public Overloads Sub AddImage(ByVal aoImage As Image, ByVal abFlag As Boolean, ByVal afWidthInches As Single, ByVal afHeightInches As Single)
            PlaceImage(aoImage, afWidthInches * 72.0, afHeightInches * 72.0)
        End Sub

        ''' <summary>Draws the image at the cursor with the given size in points (shrunk to fit a page).</summary>
        Private Sub PlaceImage(ByVal aoImage As Image, ByVal adWidth As Double, ByVal adHeight As Double)
            EnsurePage()
            Dim ldScale As Double = 1
            If adWidth > AvailableWidth Then ldScale = AvailableWidth / adWidth
            If adHeight * ldScale > PageBottom - mdMargin Then ldScale = (PageBottom - mdMargin) / adHeight
            adWidth *= ldScale
            adHeight *= ldScale
            Fit(adHeight)

            Dim loStream As IO.Stream = ToPng(aoImage, adWidth, adHeight)
            moStreams.Add(loStream)
            Dim loXImage As XImage = XImage.FromStream(loStream)
            moGraphics.DrawImage(loXImage, mdX, mdY, adWidth, adHeight)
            moCurrentArea = New RectangleF(CSng(mdX), CSng(mdY), CSng(adWidth), CSng(adHeight))
        End Sub

        ''' <summary>The image as PNG data; a metafile is first drawn on a white bitmap at 150 dpi.</summary>
        Private Shared Function ToPng(ByVal aoImage As Image, ByVal adWidth As Double, ByVal adHeight As Double) As IO.Stream
            Dim loStream As New IO.MemoryStream
            If TypeOf aoImage Is Imaging.Metafile Then
                Using loBitmap As New Bitmap(Math.Max(CInt(adWidth / 72.0 * 150), 1), Math.Max(CInt(adHeight / 72.0 * 150), 1))
                    loBitmap.SetResolution(150, 150)
                    Using loGraphics As Graphics = Graphics.FromImage(loBitmap)
                        loGraphics.Clear(Color.White)
                        loGraphics.DrawImage(aoImage, 0, 0, loBitmap.Width, loBitmap.Height)
                    End Using
                    loBitmap.Save(loStream, Imaging.ImageFormat.Png)
                End Using
            Else
                aoImage.Save(loStream, Imaging.ImageFormat.Png)
            End If
            loStream.Position = 0
            Return loStream
        End Function

#End Region

        Public Sub Save(ByVal asPath As String)
            EnsurePage()
            If moGraphics IsNot Nothing Then
                moGraphics.Dispose()
                moGraphics = Nothing
            End If
            moDocument.Save(asPath)
            For Each loStream As IO.Stream In moStreams
                loStream.Dispose()
            Next
            moStreams.Clear()
        End Sub

    End Class

    ''' <summary>A grid to build a PDF table in; Reset replaces it by a fresh one.</summary>
    Public Class PDFTable

        Private moGrid As Global.LORDATIX.GridEx

        Public Sub New()
            moGrid = New Global.LORDATIX.GridEx
        End Sub

        Public ReadOnly Property GridEx() As Global.LORDATIX.GridEx
            Get
                Return moGrid
            End Get
        End Property

        Public Sub Reset()
            If moGrid IsNot Nothing Then moGrid.Dispose()
            moGrid = New Global.LORDATIX.GridEx
        End Sub

    End Class

End Namespace
