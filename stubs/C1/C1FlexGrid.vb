' Stand-in for ComponentOne's C1FlexGrid grid control, written from the program's calls; not the vendor's code.
' Holds the cells in rows and columns, paints them with fixed rows and columns, scrolls, selects,
' and edits a cell with a TextBox.

Imports System.ComponentModel
Imports System.Globalization

Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private moRows As RowCollection
        Private moCols As ColumnCollection
        Private moStyles As CellStyleCollection
        Private moTree As New GridTree

        Private miRow As Integer = -1
        Private miCol As Integer = -1
        Private miAnchorRow As Integer = -1
        Private miAnchorCol As Integer = -1
        Private miTopRow As Integer
        Private miLeftCol As Integer
        Private miSortCol As Integer = -1
        Private meSortFlags As SortFlags

        Private mbRedraw As Boolean = True
        Private mbInitializing As Boolean
        Private mbAllowEditing As Boolean = True
        Private mbAutoClipboard As Boolean
        Private mbAutoResize As Boolean
        Private mbExtendLastCol As Boolean
        Private mbShowCursor As Boolean
        Private mbShowSort As Boolean = True
        Private mbMouseSelecting As Boolean
        Private msColumnInfo As String = ""
        Private msStyleInfo As String = ""
        Private meAllowDragging As AllowDraggingEnum
        Private meAllowResizing As AllowResizingEnum
        Private meAllowSorting As AllowSortingEnum
        Private meBorderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle
        Private meDrawMode As DrawModeEnum = DrawModeEnum.Normal
        Private meHighLight As HighLightEnum = HighLightEnum.WithFocus
        Private meKeyActionTab As KeyActionEnum = KeyActionEnum.None
        Private meScrollBars As ScrollBars = ScrollBars.Both
        Private meSelectionMode As SelectionModeEnum = SelectionModeEnum.CellRange

        Private WithEvents moVBar As VScrollBar
        Private WithEvents moHBar As HScrollBar
        Private WithEvents moEditor As GridEditor
        Private miEditRow As Integer = -1
        Private miEditCol As Integer = -1
        Private msEditOriginal As String

        Public Event BeforeEdit As RowColEventHandler
        Public Event AfterEdit As RowColEventHandler
        Public Event CellChanged As RowColEventHandler
        Public Event RowColChange As EventHandler
        Public Event OwnerDrawCell As OwnerDrawCellEventHandler

        Public Sub New()
            moRows = New RowCollection(Me)
            moCols = New ColumnCollection(Me)
            moStyles = New CellStyleCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            moVBar = New VScrollBar()
            moVBar.Visible = False
            moHBar = New HScrollBar()
            moHBar.Visible = False
            Controls.Add(moVBar)
            Controls.Add(moHBar)
            moRows.Count = 50
            moCols.Count = 10
            miRow = 1
            miCol = 1
            miAnchorRow = 1
            miAnchorCol = 1
            miTopRow = 1
            miLeftCol = 1
        End Sub

#Region " ISupportInitialize "

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mbInitializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mbInitializing = False
            LayoutChanged()
        End Sub

#End Region

#Region " Designer properties "

        ''' <summary>
        ''' Only stored; nothing in this stub reads it, so the mouse can never drag columns or rows
        ''' here, unlike C1FlexGrid, which moves them by dragging when this setting allows it.
        ''' </summary>
        Public Property AllowDragging() As AllowDraggingEnum
            Get
                Return meAllowDragging
            End Get
            Set(ByVal value As AllowDraggingEnum)
                meAllowDragging = value
            End Set
        End Property

        Public Property AllowEditing() As Boolean
            Get
                Return mbAllowEditing
            End Get
            Set(ByVal value As Boolean)
                mbAllowEditing = value
            End Set
        End Property

        ''' <summary>
        ''' Only stored; nothing in this stub reads it, so column widths and row heights cannot be
        ''' changed with the mouse, unlike C1FlexGrid, which resizes them by dragging header edges
        ''' when this setting allows it.
        ''' </summary>
        Public Property AllowResizing() As AllowResizingEnum
            Get
                Return meAllowResizing
            End Get
            Set(ByVal value As AllowResizingEnum)
                meAllowResizing = value
            End Set
        End Property

        ''' <summary>
        ''' Only stored; clicking a column header never sorts in this stub, because OnMouseDown
        ''' ignores fixed cells and only Sort reorders rows. C1FlexGrid sorts by the clicked column
        ''' when this setting allows it.
        ''' </summary>
        Public Property AllowSorting() As AllowSortingEnum
            Get
                Return meAllowSorting
            End Get
            Set(ByVal value As AllowSortingEnum)
                meAllowSorting = value
            End Set
        End Property

        ' With AutoClipboard the grid itself copies (Ctrl+C, Ctrl+Insert), pastes (Ctrl+V,
        ' Shift+Insert) and clears (Delete) the selection.
        Public Property AutoClipboard() As Boolean
            Get
                Return mbAutoClipboard
            End Get
            Set(ByVal value As Boolean)
                mbAutoClipboard = value
            End Set
        End Property

        Public Property AutoResize() As Boolean
            Get
                Return mbAutoResize
            End Get
            Set(ByVal value As Boolean)
                mbAutoResize = value
            End Set
        End Property

        Public Property BorderStyle() As Util.BaseControls.BorderStyleEnum
            Get
                Return meBorderStyle
            End Get
            Set(ByVal value As Util.BaseControls.BorderStyleEnum)
                meBorderStyle = value
                RedrawIfAllowed()
            End Set
        End Property

        ' Column count, fixed columns, default width and per-column settings (see ColumnCollection).
        Public Property ColumnInfo() As String
            Get
                Return msColumnInfo
            End Get
            Set(ByVal value As String)
                msColumnInfo = value
                moCols.ParseColumnInfo(value)
            End Set
        End Property

        Public Property DrawMode() As DrawModeEnum
            Get
                Return meDrawMode
            End Get
            Set(ByVal value As DrawModeEnum)
                meDrawMode = value
                RedrawIfAllowed()
            End Set
        End Property

        Public Property ExtendLastCol() As Boolean
            Get
                Return mbExtendLastCol
            End Get
            Set(ByVal value As Boolean)
                mbExtendLastCol = value
                LayoutChanged()
            End Set
        End Property

        Public Property HighLight() As HighLightEnum
            Get
                Return meHighLight
            End Get
            Set(ByVal value As HighLightEnum)
                meHighLight = value
                RedrawIfAllowed()
            End Set
        End Property

        Public Property KeyActionTab() As KeyActionEnum
            Get
                Return meKeyActionTab
            End Get
            Set(ByVal value As KeyActionEnum)
                meKeyActionTab = value
            End Set
        End Property

        Public Property ScrollBars() As ScrollBars
            Get
                Return meScrollBars
            End Get
            Set(ByVal value As ScrollBars)
                meScrollBars = value
                LayoutChanged()
            End Set
        End Property

        Public Property SelectionMode() As SelectionModeEnum
            Get
                Return meSelectionMode
            End Get
            Set(ByVal value As SelectionModeEnum)
                meSelectionMode = value
                miAnchorRow = miRow
                miAnchorCol = miCol
                RedrawIfAllowed()
            End Set
        End Property

        ' Shows a marker in the first fixed column of the cursor row.
        Public Property ShowCursor() As Boolean
            Get
                Return mbShowCursor
            End Get
            Set(ByVal value As Boolean)
                mbShowCursor = value
                RedrawIfAllowed()
            End Set
        End Property

        ' Shows a marker in the header of the column last sorted by.
        Public Property ShowSort() As Boolean
            Get
                Return mbShowSort
            End Get
            Set(ByVal value As Boolean)
                mbShowSort = value
                RedrawIfAllowed()
            End Set
        End Property

        ' Named styles, tab separated: "Normal{BackColor:...;ForeColor:...;TextAlign:...;}".
        Public Property StyleInfo() As String
            Get
                Return msStyleInfo
            End Get
            Set(ByVal value As String)
                msStyleInfo = value
                moStyles.ParseStyleInfo(value)
                RedrawIfAllowed()
            End Set
        End Property

        Public ReadOnly Property Tree() As GridTree
            Get
                Return moTree
            End Get
        End Property

        Public ReadOnly Property Styles() As CellStyleCollection
            Get
                Return moStyles
            End Get
        End Property

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return moRows
            End Get
        End Property

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return moCols
            End Get
        End Property

        ' While False the grid is not repainted; setting True repaints once.
        Public Property Redraw() As Boolean
            Get
                Return mbRedraw
            End Get
            Set(ByVal value As Boolean)
                mbRedraw = value
                If value Then LayoutChanged()
            End Set
        End Property

#End Region

#Region " Data "

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return GetData(row, col)
            End Get
            Set(ByVal value As Object)
                SetData(row, col, value)
            End Set
        End Property

        Friend Function GetData(ByVal row As Integer, ByVal col As Integer) As Object
            Dim loCol As Column = moCols(col)
            Dim loValue As Object = Nothing
            If moRows(row).Values.TryGetValue(loCol, loValue) Then Return loValue
            If row = 0 AndAlso moRows.Fixed > 0 AndAlso loCol.StoredCaption.Length > 0 Then Return loCol.StoredCaption
            Return Nothing
        End Function

        Friend Sub SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object)
            Dim loCol As Column = moCols(col)
            Dim loRow As Row = moRows(row)
            Dim loValue As Object = ConvertValue(loCol, row, value)
            If loValue Is Nothing Then
                loRow.Values.Remove(loCol)
                ' An empty header cell stays empty rather than showing the column caption again.
                If row = 0 AndAlso loCol.StoredCaption.Length > 0 Then loRow.Values(loCol) = Nothing
            Else
                loRow.Values(loCol) = loValue
            End If
            RaiseEvent CellChanged(Me, New RowColEventArgs(row, col))
            RedrawIfAllowed()
        End Sub

        ' Values in scrollable cells are stored as the column's DataType when they convert to it.
        Private Function ConvertValue(ByVal col As Column, ByVal row As Integer, ByVal value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
            Dim loType As Type = col.DataType
            If loType Is Nothing OrElse row < moRows.Fixed OrElse loType Is GetType(Object) OrElse loType.IsInstanceOfType(value) Then Return value
            If TypeOf value Is String AndAlso CStr(value).Trim().Length = 0 AndAlso loType IsNot GetType(String) Then Return Nothing
            Try
                Return System.Convert.ChangeType(value, loType, CultureInfo.CurrentCulture)
            Catch
                Return value
            End Try
        End Function

        Friend Function GetDataDisplay(ByVal row As Integer, ByVal col As Integer) As String
            Dim loValue As Object = GetData(row, col)
            If loValue Is Nothing Then Return ""
            Return loValue.ToString()
        End Function

        Friend Sub ForgetColumn(ByVal col As Column)
            For Each loRow As Row In moRows.List
                loRow.Values.Remove(col)
                loRow.Styles.Remove(col)
            Next
        End Sub

        ' Appends a row; the text holds the cells separated by tabs.
        Public Function AddItem(ByVal item As String) As Row
            Dim loRow As Row = moRows.Add()
            Dim liRow As Integer = moRows.Count - 1
            Dim lsCells() As String = If(item, "").Split(ControlChars.Tab)
            For liCol As Integer = 0 To Math.Min(lsCells.Length, moCols.Count) - 1
                SetData(liRow, liCol, lsCells(liCol))
            Next
            Return loRow
        End Function

        Public Sub Clear()
            Clear(ClearFlags.All)
        End Sub

        Public Sub Clear(ByVal flags As ClearFlags)
            For Each loRow As Row In moRows.List
                If (flags And ClearFlags.Content) <> 0 Then loRow.Values.Clear()
                If (flags And ClearFlags.Style) <> 0 Then loRow.Styles.Clear()
                If (flags And ClearFlags.UserData) <> 0 Then loRow.UserData = Nothing
            Next
            For liCol As Integer = 0 To moCols.Count - 1
                If (flags And ClearFlags.Content) <> 0 Then moCols(liCol).ClearCaption()
            Next
            If (flags And ClearFlags.UserData) <> 0 Then
                For liCol As Integer = 0 To moCols.Count - 1
                    moCols(liCol).UserData = Nothing
                Next
            End If
            RedrawIfAllowed()
        End Sub

        ''' <summary>
        ''' The function argument is ignored. The stub always returns the sum of the numeric cells
        ''' in the range, unlike C1FlexGrid, which computes the requested aggregate (count, average,
        ''' maximum, minimum and others).
        ''' </summary>
        Public Function Aggregate(ByVal [function] As AggregateEnum, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As Double
            Dim ldSum As Double = 0
            Dim ldValue As Double
            For liRow As Integer = Math.Min(row1, row2) To Math.Max(row1, row2)
                For liCol As Integer = Math.Min(col1, col2) To Math.Max(col1, col2)
                    If TryGetNumber(GetData(liRow, liCol), ldValue) Then ldSum += ldValue
                Next
            Next
            Return ldSum
        End Function

        Private Shared Function TryGetNumber(ByVal value As Object, ByRef number As Double) As Boolean
            If value Is Nothing Then Return False
            If TypeOf value Is String Then
                Return Double.TryParse(CStr(value), NumberStyles.Any, CultureInfo.CurrentCulture, number)
            End If
            If TypeOf value Is IConvertible AndAlso Not TypeOf value Is Boolean AndAlso Not TypeOf value Is Date Then
                Try
                    number = System.Convert.ToDouble(value, CultureInfo.CurrentCulture)
                    Return True
                Catch
                    Return False
                End Try
            End If
            Return False
        End Function

        Public Function GetCellRange(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As CellRange
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function

        ''' <summary>
        ''' The stub knows only Cell and a rectangle from the anchor to the cursor, and it uses that
        ''' rectangle for every other mode. In C1FlexGrid the Row and Column modes select whole rows
        ''' or columns, and ListBox mode selects rows that are not contiguous.
        ''' </summary>
        Public ReadOnly Property Selection() As CellRange
            Get
                If meSelectionMode = SelectionModeEnum.Cell Then Return New CellRange(Me, miRow, miCol, miRow, miCol)
                Return New CellRange(Me, miAnchorRow, miAnchorCol, miRow, miCol)
            End Get
        End Property

        ' Text of the selection, columns separated by tabs and rows by CR.
        Public ReadOnly Property Clip() As String
            Get
                If miRow < 0 OrElse miCol < 0 Then Return ""
                Return Selection.Clip
            End Get
        End Property

        ' Sorts the scrollable rows by one column.
        Public Sub Sort(ByVal flags As SortFlags, ByVal col As Integer)
            SortRows(flags, moRows.Fixed, moRows.Count - 1, col, col)
        End Sub

        ' Sorts the rows of the range by the range's columns, left to right.
        Public Sub Sort(ByVal flags As SortFlags, ByVal range As CellRange)
            SortRows(flags, range.TopRow, range.BottomRow, range.LeftCol, range.RightCol)
        End Sub

        Private Sub SortRows(ByVal flags As SortFlags, ByVal row1 As Integer, ByVal row2 As Integer, ByVal col1 As Integer, ByVal col2 As Integer)
            If row2 <= row1 OrElse row1 < 0 OrElse row2 >= moRows.Count Then Return
            Dim loList As List(Of Row) = moRows.List
            Dim loSlice As List(Of Row) = loList.GetRange(row1, row2 - row1 + 1)
            Dim loOrder As New Dictionary(Of Row, Integer)
            For liIndex As Integer = 0 To loSlice.Count - 1
                loOrder(loSlice(liIndex)) = liIndex
            Next
            Dim liSign As Integer = If((flags And SortFlags.Descending) <> 0, -1, 1)
            ' Of the flags, only Descending changes the order here. Text is always compared
            ' without regard to case, and stored values are compared, never displayed text. In
            ' C1FlexGrid, case is ignored only when SortFlags.IgnoreCase is set, and
            ' SortFlags.AsDisplayed sorts by the formatted text.
            loSlice.Sort(Function(a As Row, b As Row) As Integer
                             For liCol As Integer = col1 To col2
                                 Dim liResult As Integer = CompareValues(a, b, moCols(liCol))
                                 If liResult <> 0 Then Return liSign * liResult
                             Next
                             Return loOrder(a).CompareTo(loOrder(b))
                         End Function)
            For liIndex As Integer = 0 To loSlice.Count - 1
                loList(row1 + liIndex) = loSlice(liIndex)
            Next
            miSortCol = col1
            meSortFlags = flags
            RedrawIfAllowed()
        End Sub

        ' Numbers sort by value and before text; text sorts without regard to case.
        Private Shared Function CompareValues(ByVal a As Row, ByVal b As Row, ByVal col As Column) As Integer
            Dim loA As Object = Nothing
            Dim loB As Object = Nothing
            a.Values.TryGetValue(col, loA)
            b.Values.TryGetValue(col, loB)
            If loA Is Nothing AndAlso loB Is Nothing Then Return 0
            If loA Is Nothing Then Return -1
            If loB Is Nothing Then Return 1
            If TypeOf loA Is Date AndAlso TypeOf loB Is Date Then Return CDate(loA).CompareTo(CDate(loB))
            Dim ldA, ldB As Double
            Dim lbA As Boolean = TryGetNumber(loA, ldA)
            Dim lbB As Boolean = TryGetNumber(loB, ldB)
            If lbA AndAlso lbB Then Return ldA.CompareTo(ldB)
            If lbA Then Return -1
            If lbB Then Return 1
            Return String.Compare(loA.ToString(), loB.ToString(), StringComparison.CurrentCultureIgnoreCase)
        End Function

#End Region

#Region " Sizing "

        Public Sub AutoSizeCol(ByVal col As Integer)
            AutoSizeCols(col, col, 0)
        End Sub

        Public Sub AutoSizeCols()
            AutoSizeCols(0, moCols.Count - 1, 0)
        End Sub

        ' Makes each column wide enough for its widest text plus extraSpace pixels.
        Public Sub AutoSizeCols(ByVal col1 As Integer, ByVal col2 As Integer, ByVal extraSpace As Integer)
            For liCol As Integer = Math.Max(0, Math.Min(col1, col2)) To Math.Min(moCols.Count - 1, Math.Max(col1, col2))
                Dim liWidth As Integer = 0
                For liRow As Integer = 0 To moRows.Count - 1
                    If moRows(liRow).Visible Then
                        Dim lsText As String = GetDataDisplay(liRow, liCol)
                        If lsText.Length > 0 Then
                            liWidth = Math.Max(liWidth, TextRenderer.MeasureText(lsText, Font).Width)
                        End If
                    End If
                Next
                If liWidth > 0 Then moCols(liCol).Width = liWidth + 6 + extraSpace
            Next
        End Sub

        ' Makes the row tall enough for its tallest (multi-line) text.
        Public Sub AutoSizeRow(ByVal row As Integer)
            Dim liHeight As Integer = moRows.DefaultSize
            For liCol As Integer = 0 To moCols.Count - 1
                Dim lsText As String = GetDataDisplay(row, liCol)
                If lsText.Length > 0 Then
                    liHeight = Math.Max(liHeight, TextRenderer.MeasureText(lsText, Font).Height + 4)
                End If
            Next
            moRows(row).Height = liHeight
        End Sub

#End Region

#Region " Cursor "

        Public Property Row() As Integer
            Get
                Return miRow
            End Get
            Set(ByVal value As Integer)
                MoveCursor(value, miCol, False)
            End Set
        End Property

        Public Property Col() As Integer
            Get
                Return miCol
            End Get
            Set(ByVal value As Integer)
                MoveCursor(miRow, value, False)
            End Set
        End Property

        Private Sub MoveCursor(ByVal row As Integer, ByVal col As Integer, ByVal extend As Boolean)
            If row >= moRows.Count Then row = moRows.Count - 1
            If col >= moCols.Count Then col = moCols.Count - 1
            If row < -1 Then row = -1
            If col < -1 Then col = -1
            Dim lbChanged As Boolean = (row <> miRow OrElse col <> miCol)
            If miEditRow >= 0 AndAlso lbChanged Then FinishEditing(True)
            miRow = row
            miCol = col
            If Not extend OrElse meSelectionMode = SelectionModeEnum.Cell Then
                miAnchorRow = row
                miAnchorCol = col
            End If
            ShowCell(row, col)
            RedrawIfAllowed()
            If lbChanged Then RaiseEvent RowColChange(Me, EventArgs.Empty)
        End Sub

        ' Keeps the cursor inside the grid after rows or columns were removed.
        Private Sub ClampCursor()
            If miRow >= moRows.Count Then miRow = moRows.Count - 1
            If miCol >= moCols.Count Then miCol = moCols.Count - 1
            If miAnchorRow >= moRows.Count Then miAnchorRow = miRow
            If miAnchorCol >= moCols.Count Then miAnchorCol = miCol
            If miRow < 0 AndAlso moRows.Count > moRows.Fixed AndAlso moCols.Count > moCols.Fixed Then
                miRow = moRows.Fixed
                miAnchorRow = miRow
            End If
            If miCol < 0 AndAlso moCols.Count > moCols.Fixed AndAlso moRows.Count > moRows.Fixed Then
                miCol = moCols.Fixed
                miAnchorCol = miCol
            End If
        End Sub

#End Region

#Region " Layout "

        Friend Sub RedrawIfAllowed()
            If mbRedraw AndAlso Not mbInitializing Then Invalidate()
        End Sub

        Friend Sub LayoutChanged()
            ClampCursor()
            If mbInitializing OrElse Not mbRedraw Then Return
            UpdateScrollBars()
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            LayoutChanged()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            LayoutChanged()
        End Sub

        Private Function FixedHeight() As Integer
            Dim liHeight As Integer = 0
            For liRow As Integer = 0 To Math.Min(moRows.Fixed, moRows.Count) - 1
                liHeight += moRows(liRow).HeightDisplay
            Next
            Return liHeight
        End Function

        Private Function FixedWidth() As Integer
            Dim liWidth As Integer = 0
            For liCol As Integer = 0 To Math.Min(moCols.Fixed, moCols.Count) - 1
                liWidth += moCols(liCol).Width
            Next
            Return liWidth
        End Function

        Private Function DataWidth() As Integer
            Return ClientSize.Width - If(moVBar.Visible, moVBar.Width, 0)
        End Function

        Private Function DataHeight() As Integer
            Return ClientSize.Height - If(moHBar.Visible, moHBar.Height, 0)
        End Function

        ' Number of scrollable rows starting at first that fit in the given height (at least 1).
        Private Function RowsFitting(ByVal first As Integer, ByVal height As Integer) As Integer
            Dim liCount As Integer = 0
            Dim liUsed As Integer = 0
            For liRow As Integer = first To moRows.Count - 1
                liUsed += moRows(liRow).HeightDisplay
                If liUsed > height AndAlso liCount > 0 Then Exit For
                liCount += 1
            Next
            Return Math.Max(1, liCount)
        End Function

        Private Function ColsFitting(ByVal first As Integer, ByVal width As Integer) As Integer
            Dim liCount As Integer = 0
            Dim liUsed As Integer = 0
            For liCol As Integer = first To moCols.Count - 1
                liUsed += moCols(liCol).Width
                If liUsed > width AndAlso liCount > 0 Then Exit For
                liCount += 1
            Next
            Return Math.Max(1, liCount)
        End Function

        Private Sub UpdateScrollBars()
            Dim liAllHeight As Integer = 0
            For liRow As Integer = 0 To moRows.Count - 1
                liAllHeight += moRows(liRow).HeightDisplay
            Next
            Dim liAllWidth As Integer = 0
            For liCol As Integer = 0 To moCols.Count - 1
                liAllWidth += moCols(liCol).Width
            Next
            Dim lbV As Boolean = False
            Dim lbH As Boolean = False
            Dim lbAllowV As Boolean = (meScrollBars And ScrollBars.Vertical) <> 0
            Dim lbAllowH As Boolean = (meScrollBars And ScrollBars.Horizontal) <> 0
            For liPass As Integer = 1 To 2
                lbV = lbAllowV AndAlso liAllHeight > ClientSize.Height - If(lbH, SystemInformation.HorizontalScrollBarHeight, 0)
                lbH = lbAllowH AndAlso liAllWidth > ClientSize.Width - If(lbV, SystemInformation.VerticalScrollBarWidth, 0)
            Next
            moVBar.Visible = lbV
            moHBar.Visible = lbH
            If lbV Then
                moVBar.SetBounds(ClientSize.Width - SystemInformation.VerticalScrollBarWidth, 0, SystemInformation.VerticalScrollBarWidth, ClientSize.Height - If(lbH, SystemInformation.HorizontalScrollBarHeight, 0))
            End If
            If lbH Then
                moHBar.SetBounds(0, ClientSize.Height - SystemInformation.HorizontalScrollBarHeight, ClientSize.Width - If(lbV, SystemInformation.VerticalScrollBarWidth, 0), SystemInformation.HorizontalScrollBarHeight)
            End If
            Dim liScrollRows As Integer = Math.Max(0, moRows.Count - moRows.Fixed)
            Dim liScrollCols As Integer = Math.Max(0, moCols.Count - moCols.Fixed)
            If Not lbV Then miTopRow = moRows.Fixed
            If Not lbH Then miLeftCol = moCols.Fixed
            If miTopRow < moRows.Fixed Then miTopRow = moRows.Fixed
            If miLeftCol < moCols.Fixed Then miLeftCol = moCols.Fixed
            If lbV AndAlso liScrollRows > 0 Then
                Dim liPage As Integer = RowsFitting(moRows.Fixed, DataHeight() - FixedHeight())
                moVBar.Minimum = 0
                moVBar.Maximum = liScrollRows - 1
                moVBar.LargeChange = Math.Max(1, Math.Min(liPage, liScrollRows))
                moVBar.SmallChange = 1
                moVBar.Value = Math.Max(0, Math.Min(miTopRow - moRows.Fixed, liScrollRows - moVBar.LargeChange))
                miTopRow = moRows.Fixed + moVBar.Value
            End If
            If lbH AndAlso liScrollCols > 0 Then
                Dim liPage As Integer = ColsFitting(moCols.Fixed, DataWidth() - FixedWidth())
                moHBar.Minimum = 0
                moHBar.Maximum = liScrollCols - 1
                moHBar.LargeChange = Math.Max(1, Math.Min(liPage, liScrollCols))
                moHBar.SmallChange = 1
                moHBar.Value = Math.Max(0, Math.Min(miLeftCol - moCols.Fixed, liScrollCols - moHBar.LargeChange))
                miLeftCol = moCols.Fixed + moHBar.Value
            End If
        End Sub

        Private Sub moVBar_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles moVBar.Scroll
            FinishEditing(True)
            miTopRow = moRows.Fixed + e.NewValue
            Invalidate()
        End Sub

        Private Sub moHBar_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles moHBar.Scroll
            FinishEditing(True)
            miLeftCol = moCols.Fixed + e.NewValue
            Invalidate()
        End Sub

        ' Scrolls so that the cell is in view.
        Private Sub ShowCell(ByVal row As Integer, ByVal col As Integer)
            If mbInitializing OrElse Not IsHandleCreated Then Return
            Dim lbMoved As Boolean = False
            If row >= moRows.Fixed AndAlso moVBar.Visible Then
                If row < miTopRow Then
                    miTopRow = row
                    lbMoved = True
                Else
                    Dim liAvail As Integer = DataHeight() - FixedHeight()
                    While miTopRow < row AndAlso RowSpan(miTopRow, row) > liAvail
                        miTopRow += 1
                        lbMoved = True
                    End While
                End If
            End If
            If col >= moCols.Fixed AndAlso moHBar.Visible Then
                If col < miLeftCol Then
                    miLeftCol = col
                    lbMoved = True
                Else
                    Dim liAvail As Integer = DataWidth() - FixedWidth()
                    While miLeftCol < col AndAlso ColSpan(miLeftCol, col) > liAvail
                        miLeftCol += 1
                        lbMoved = True
                    End While
                End If
            End If
            If lbMoved Then UpdateScrollBars()
        End Sub

        Private Function RowSpan(ByVal first As Integer, ByVal last As Integer) As Integer
            Dim liHeight As Integer = 0
            For liRow As Integer = first To last
                liHeight += moRows(liRow).HeightDisplay
            Next
            Return liHeight
        End Function

        Private Function ColSpan(ByVal first As Integer, ByVal last As Integer) As Integer
            Dim liWidth As Integer = 0
            For liCol As Integer = first To last
                liWidth += moCols(liCol).Width
            Next
            Return liWidth
        End Function

        ' Rows on screen: index, top and height.
        Private Function DisplayRows() As List(Of Integer())
            Dim loResult As New List(Of Integer())
            Dim liY As Integer = 0
            Dim liLimit As Integer = DataHeight()
            For liRow As Integer = 0 To Math.Min(moRows.Fixed, moRows.Count) - 1
                Dim liHeight As Integer = moRows(liRow).HeightDisplay
                If liHeight > 0 Then loResult.Add(New Integer() {liRow, liY, liHeight})
                liY += liHeight
            Next
            For liRow As Integer = Math.Max(miTopRow, moRows.Fixed) To moRows.Count - 1
                If liY >= liLimit Then Exit For
                Dim liHeight As Integer = moRows(liRow).HeightDisplay
                If liHeight > 0 Then loResult.Add(New Integer() {liRow, liY, liHeight})
                liY += liHeight
            Next
            Return loResult
        End Function

        ' Columns on screen: index, left and width (the last one widened with ExtendLastCol).
        Private Function DisplayCols() As List(Of Integer())
            Dim loResult As New List(Of Integer())
            Dim liX As Integer = 0
            Dim liLimit As Integer = DataWidth()
            For liCol As Integer = 0 To Math.Min(moCols.Fixed, moCols.Count) - 1
                Dim liWidth As Integer = moCols(liCol).Width
                If liWidth > 0 Then loResult.Add(New Integer() {liCol, liX, liWidth})
                liX += liWidth
            Next
            For liCol As Integer = Math.Max(miLeftCol, moCols.Fixed) To moCols.Count - 1
                If liX >= liLimit Then Exit For
                Dim liWidth As Integer = moCols(liCol).Width
                If liWidth > 0 Then loResult.Add(New Integer() {liCol, liX, liWidth})
                liX += liWidth
            Next
            If mbExtendLastCol AndAlso loResult.Count > 0 Then
                Dim loLast As Integer() = loResult(loResult.Count - 1)
                If loLast(0) = moCols.Count - 1 AndAlso loLast(1) + loLast(2) < liLimit Then loLast(2) = liLimit - loLast(1)
            End If
            Return loResult
        End Function

        Private Function CellBounds(ByVal row As Integer, ByVal col As Integer) As Rectangle
            For Each loRow As Integer() In DisplayRows()
                If loRow(0) = row Then
                    For Each loCol As Integer() In DisplayCols()
                        If loCol(0) = col Then Return New Rectangle(loCol(1), loRow(1), loCol(2), loRow(2))
                    Next
                End If
            Next
            Return Rectangle.Empty
        End Function

        Private Function HitTest(ByVal point As Point, ByRef row As Integer, ByRef col As Integer) As Boolean
            row = -1
            col = -1
            For Each loRow As Integer() In DisplayRows()
                If point.Y >= loRow(1) AndAlso point.Y < loRow(1) + loRow(2) Then row = loRow(0)
            Next
            For Each loCol As Integer() In DisplayCols()
                If point.X >= loCol(1) AndAlso point.X < loCol(1) + loCol(2) Then col = loCol(0)
            Next
            Return row >= 0 AndAlso col >= 0
        End Function

#End Region

#Region " Painting "

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(ColorOr(moStyles.EmptyArea.BackColor, SystemColors.Control))
            Dim loRows As List(Of Integer()) = DisplayRows()
            Dim loCols As List(Of Integer()) = DisplayCols()
            Dim loSelection As CellRange = Selection
            ' Only WithFocus ever produces a highlight in this stub. Always shows no selection
            ' colours at all, unlike C1FlexGrid, where Always highlights the selection even when
            ' the grid does not have the focus.
            Dim lbHighlight As Boolean = (meHighLight = HighLightEnum.WithFocus AndAlso ContainsFocus)
            Using loGridPen As New Pen(SystemColors.ControlLight), loFixedPen As New Pen(SystemColors.ControlDark)
                For Each loRow As Integer() In loRows
                    For Each loCol As Integer() In loCols
                        Dim liRow As Integer = loRow(0)
                        Dim liCol As Integer = loCol(0)
                        Dim loRect As New Rectangle(loCol(1), loRow(1), loCol(2), loRow(2))
                        Dim lbFixed As Boolean = liRow < moRows.Fixed OrElse liCol < moCols.Fixed
                        Dim loBase As CellStyle = If(lbFixed, moStyles.Fixed, moStyles.Normal)
                        Dim loBack As Color = ColorOr(loBase.BackColor, If(lbFixed, SystemColors.Control, SystemColors.Window))
                        Dim loFore As Color = ColorOr(loBase.ForeColor, If(lbFixed, SystemColors.ControlText, SystemColors.WindowText))
                        Dim leAlign As TextAlignEnum = If(lbFixed, moCols(liCol).TextAlignFixed, moCols(liCol).TextAlign)
                        Dim loCellStyle As CellStyle = Nothing
                        If moRows(liRow).Styles.TryGetValue(moCols(liCol), loCellStyle) Then
                            If Not loCellStyle.BackColor.IsEmpty Then loBack = loCellStyle.BackColor
                            If Not loCellStyle.ForeColor.IsEmpty Then loFore = loCellStyle.ForeColor
                            If loCellStyle.HasTextAlign Then leAlign = loCellStyle.TextAlign
                        End If
                        If lbFixed AndAlso lbHighlight Then
                            If liRow < moRows.Fixed AndAlso liCol >= loSelection.LeftCol AndAlso liCol <= loSelection.RightCol AndAlso Not moStyles.SelectedColumnHeader.BackColor.IsEmpty Then
                                loBack = moStyles.SelectedColumnHeader.BackColor
                            ElseIf liCol < moCols.Fixed AndAlso liRow >= loSelection.TopRow AndAlso liRow <= loSelection.BottomRow AndAlso Not moStyles.SelectedRowHeader.BackColor.IsEmpty Then
                                loBack = moStyles.SelectedRowHeader.BackColor
                            End If
                        ElseIf Not lbFixed AndAlso lbHighlight AndAlso IsSelected(loSelection, liRow, liCol) AndAlso Not (liRow = miRow AndAlso liCol = miCol) Then
                            loBack = ColorOr(moStyles.Highlight.BackColor, SystemColors.Highlight)
                            loFore = ColorOr(moStyles.Highlight.ForeColor, SystemColors.HighlightText)
                        End If
                        Using loBrush As New SolidBrush(loBack)
                            g.FillRectangle(loBrush, loRect)
                        End Using
                        Dim lsText As String = GetDataDisplay(liRow, liCol)
                        ' The stub paints each cell itself and only takes back the Text that the
                        ' handler leaves in the arguments. C1FlexGrid's OwnerDrawCell also gives
                        ' the handler the Graphics, bounds and style, so that it can paint the
                        ' cell or take over drawing it.
                        If meDrawMode = DrawModeEnum.OwnerDraw Then
                            Dim loArgs As New OwnerDrawCellEventArgs(liRow, liCol, lsText)
                            RaiseEvent OwnerDrawCell(Me, loArgs)
                            lsText = If(loArgs.Text, "")
                        End If
                        If lsText.Length > 0 Then
                            Dim loTextRect As New Rectangle(loRect.X + 2, loRect.Y + 1, loRect.Width - 4, loRect.Height - 2)
                            TextRenderer.DrawText(g, lsText, Font, loTextRect, loFore, TextFlags(leAlign))
                        End If
                        If lbFixed Then
                            g.DrawLine(loFixedPen, loRect.Right - 1, loRect.Top, loRect.Right - 1, loRect.Bottom - 1)
                            g.DrawLine(loFixedPen, loRect.Left, loRect.Bottom - 1, loRect.Right - 1, loRect.Bottom - 1)
                            g.DrawLine(SystemPens.ControlLightLight, loRect.Left, loRect.Top, loRect.Right - 2, loRect.Top)
                            g.DrawLine(SystemPens.ControlLightLight, loRect.Left, loRect.Top, loRect.Left, loRect.Bottom - 2)
                            If mbShowCursor AndAlso liCol = 0 AndAlso liRow = miRow AndAlso liRow >= moRows.Fixed Then
                                DrawTriangle(g, loRect, True)
                            End If
                            If mbShowSort AndAlso liRow = moRows.Fixed - 1 AndAlso liCol = miSortCol AndAlso miSortCol >= 0 Then
                                DrawTriangle(g, loRect, False)
                            End If
                        Else
                            g.DrawLine(loGridPen, loRect.Right - 1, loRect.Top, loRect.Right - 1, loRect.Bottom - 1)
                            g.DrawLine(loGridPen, loRect.Left, loRect.Bottom - 1, loRect.Right - 1, loRect.Bottom - 1)
                        End If
                        If Focused AndAlso liRow = miRow AndAlso liCol = miCol AndAlso Not lbFixed Then
                            ControlPaint.DrawFocusRectangle(g, New Rectangle(loRect.X, loRect.Y, loRect.Width - 1, loRect.Height - 1))
                        End If
                    Next
                Next
            End Using
            If meBorderStyle <> Util.BaseControls.BorderStyleEnum.None Then
                ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            End If
            MyBase.OnPaint(e)
        End Sub

        Private Shared Function ColorOr(ByVal value As Color, ByVal fallback As Color) As Color
            If value.IsEmpty Then Return fallback
            Return value
        End Function

        Private Shared Function IsSelected(ByVal range As CellRange, ByVal row As Integer, ByVal col As Integer) As Boolean
            Return row >= range.TopRow AndAlso row <= range.BottomRow AndAlso col >= range.LeftCol AndAlso col <= range.RightCol
        End Function

        Private Shared Function TextFlags(ByVal align As TextAlignEnum) As TextFormatFlags
            Dim leFlags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis
            Select Case align
                Case TextAlignEnum.LeftTop
                    leFlags = leFlags Or TextFormatFlags.Left Or TextFormatFlags.Top
                Case TextAlignEnum.RightTop
                    leFlags = leFlags Or TextFormatFlags.Right Or TextFormatFlags.Top
                Case TextAlignEnum.RightCenter
                    leFlags = leFlags Or TextFormatFlags.Right Or TextFormatFlags.VerticalCenter
                Case Else
                    leFlags = leFlags Or TextFormatFlags.Left Or TextFormatFlags.VerticalCenter
            End Select
            Return leFlags
        End Function

        ' A small right-pointing (cursor) or down-pointing (sort) triangle at the cell's right side.
        Private Sub DrawTriangle(ByVal g As Graphics, ByVal rect As Rectangle, ByVal pointsRight As Boolean)
            Dim liX As Integer = rect.Right - 10
            Dim liY As Integer = rect.Top + rect.Height \ 2
            Dim loPoints() As Point
            If pointsRight Then
                loPoints = New Point() {New Point(liX, liY - 4), New Point(liX + 4, liY), New Point(liX, liY + 4)}
            ElseIf (meSortFlags And SortFlags.Descending) <> 0 Then
                loPoints = New Point() {New Point(liX - 4, liY - 2), New Point(liX + 4, liY - 2), New Point(liX, liY + 2)}
            Else
                loPoints = New Point() {New Point(liX - 4, liY + 2), New Point(liX + 4, liY + 2), New Point(liX, liY - 2)}
            End If
            g.FillPolygon(SystemBrushes.ControlDarkDark, loPoints)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

#End Region

#Region " Mouse and keyboard "

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Not Focused Then Focus()
            Dim liRow, liCol As Integer
            If e.Button = MouseButtons.Left AndAlso HitTest(e.Location, liRow, liCol) Then
                If liRow >= moRows.Fixed AndAlso liCol >= moCols.Fixed Then
                    MoveCursor(liRow, liCol, (ModifierKeys And Keys.Shift) <> 0)
                    mbMouseSelecting = True
                End If
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim liRow, liCol As Integer
            If mbMouseSelecting AndAlso e.Button = MouseButtons.Left AndAlso meSelectionMode = SelectionModeEnum.CellRange Then
                If HitTest(e.Location, liRow, liCol) AndAlso liRow >= moRows.Fixed AndAlso liCol >= moCols.Fixed Then
                    If liRow <> miRow OrElse liCol <> miCol Then MoveCursor(liRow, liCol, True)
                End If
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            mbMouseSelecting = False
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            StartEditing(miRow, miCol, Nothing)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If moVBar.Visible Then
                Dim liValue As Integer = moVBar.Value - Math.Sign(e.Delta) * 3
                liValue = Math.Max(0, Math.Min(liValue, moVBar.Maximum - moVBar.LargeChange + 1))
                moVBar.Value = liValue
                miTopRow = moRows.Fixed + liValue
                Invalidate()
            End If
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter
                    Return True
                Case Keys.Tab
                    Return meKeyActionTab <> KeyActionEnum.None AndAlso (keyData And (Keys.Control Or Keys.Alt)) = 0
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ' A typed character is the grid's input, not a mnemonic of the form's buttons.
        Protected Overrides Function IsInputChar(ByVal charCode As Char) As Boolean
            Return True
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Dim lbExtend As Boolean = e.Shift AndAlso meSelectionMode = SelectionModeEnum.CellRange
            Select Case e.KeyCode
                Case Keys.Up
                    If miRow > moRows.Fixed Then MoveCursor(NextVisibleRow(miRow, -1), miCol, lbExtend)
                    e.Handled = True
                Case Keys.Down
                    MoveCursor(NextVisibleRow(miRow, 1), miCol, lbExtend)
                    e.Handled = True
                Case Keys.Left
                    If miCol > moCols.Fixed Then MoveCursor(miRow, miCol - 1, lbExtend)
                    e.Handled = True
                Case Keys.Right
                    If miCol < moCols.Count - 1 Then MoveCursor(miRow, miCol + 1, lbExtend)
                    e.Handled = True
                Case Keys.Enter
                    MoveCursor(NextVisibleRow(miRow, 1), miCol, False)
                    e.Handled = True
                ' Only MoveAcrossOut is acted on. With MoveDown or MoveAcross, IsInputKey still
                ' keeps Tab for the grid, so Tab neither moves the cursor nor leaves the grid. In
                ' C1FlexGrid those settings move the cursor down or across.
                Case Keys.Tab
                    If meKeyActionTab = KeyActionEnum.MoveAcrossOut Then
                        TabMove(Not e.Shift)
                        e.Handled = True
                    End If
                Case Keys.F2
                    StartEditing(miRow, miCol, Nothing)
                    e.Handled = True
                Case Keys.C, Keys.Insert
                    If mbAutoClipboard AndAlso e.Control Then
                        Clipboard.SetDataObject(Clip.Replace(ControlChars.Cr, ControlChars.CrLf))
                        e.Handled = True
                    ElseIf mbAutoClipboard AndAlso e.Shift AndAlso e.KeyCode = Keys.Insert Then
                        PasteClip()
                        e.Handled = True
                    End If
                Case Keys.V
                    If mbAutoClipboard AndAlso e.Control Then
                        PasteClip()
                        e.Handled = True
                    End If
                Case Keys.Delete
                    If mbAutoClipboard Then
                        ClearSelection()
                        e.Handled = True
                    End If
            End Select
        End Sub

        Private Function NextVisibleRow(ByVal row As Integer, ByVal direction As Integer) As Integer
            Dim liRow As Integer = row + direction
            While liRow >= moRows.Fixed AndAlso liRow < moRows.Count
                If moRows(liRow).Visible Then Return liRow
                liRow += direction
            End While
            Return row
        End Function

        ' Tab moves across the row and on to the next; past the last cell focus leaves the grid.
        Private Sub TabMove(ByVal forward As Boolean)
            Dim liRow As Integer = miRow
            Dim liCol As Integer = miCol + If(forward, 1, -1)
            If liCol >= moCols.Count Then
                liCol = moCols.Fixed
                liRow = NextVisibleRow(miRow, 1)
                If liRow = miRow Then
                    Parent.SelectNextControl(Me, True, True, True, True)
                    Return
                End If
            ElseIf liCol < moCols.Fixed Then
                liCol = moCols.Count - 1
                liRow = NextVisibleRow(miRow, -1)
                If liRow = miRow Then
                    Parent.SelectNextControl(Me, False, True, True, True)
                    Return
                End If
            End If
            MoveCursor(liRow, liCol, False)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) Then Return
            If StartEditing(miRow, miCol, e.KeyChar.ToString()) Then e.Handled = True
        End Sub

        Private Sub PasteClip()
            If Not Clipboard.ContainsText() Then Return
            Dim lsText As String = Clipboard.GetText().Replace(ControlChars.CrLf, ControlChars.Cr).TrimEnd(ControlChars.Cr)
            Dim loRange As CellRange = Selection
            Dim lsRows() As String = lsText.Split(ControlChars.Cr)
            For liRow As Integer = 0 To lsRows.Length - 1
                Dim lsCells() As String = lsRows(liRow).Split(ControlChars.Tab)
                For liCol As Integer = 0 To lsCells.Length - 1
                    Dim liTargetRow As Integer = loRange.TopRow + liRow
                    Dim liTargetCol As Integer = loRange.LeftCol + liCol
                    If liTargetRow < moRows.Count AndAlso liTargetCol < moCols.Count AndAlso CanEdit(liTargetRow, liTargetCol) Then
                        SetData(liTargetRow, liTargetCol, lsCells(liCol))
                    End If
                Next
            Next
        End Sub

        Private Sub ClearSelection()
            Dim loRange As CellRange = Selection
            For liRow As Integer = loRange.TopRow To loRange.BottomRow
                For liCol As Integer = loRange.LeftCol To loRange.RightCol
                    If CanEdit(liRow, liCol) Then SetData(liRow, liCol, Nothing)
                Next
            Next
        End Sub

#End Region

#Region " Editing "

        Private Function CanEdit(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return mbAllowEditing AndAlso row >= moRows.Fixed AndAlso col >= moCols.Fixed AndAlso row < moRows.Count AndAlso col < moCols.Count AndAlso moCols(col).AllowEditing
        End Function

        ' Opens the editor over the cell; BeforeEdit may cancel. initialText replaces the cell
        ' text when the edit starts with a typed character.
        Private Function StartEditing(ByVal row As Integer, ByVal col As Integer, ByVal initialText As String) As Boolean
            If miEditRow >= 0 OrElse Not CanEdit(row, col) Then Return False
            Dim loArgs As New RowColEventArgs(row, col)
            RaiseEvent BeforeEdit(Me, loArgs)
            If loArgs.Cancel Then Return False
            ShowCell(row, col)
            Dim loRect As Rectangle = CellBounds(row, col)
            If loRect.IsEmpty Then Return False
            If moEditor Is Nothing Then
                ' Every cell is edited in the same plain TextBox whatever its column's DataType.
                ' C1FlexGrid chooses the editor from the column instead, for example a check box
                ' for Boolean columns or a drop-down list for a column with a ComboList.
                moEditor = New GridEditor()
                moEditor.BorderStyle = Windows.Forms.BorderStyle.None
                moEditor.Visible = False
                Controls.Add(moEditor)
            End If
            miEditRow = row
            miEditCol = col
            msEditOriginal = GetDataDisplay(row, col)
            moEditor.Font = Font
            moEditor.TextAlign = If(moCols(col).TextAlign = TextAlignEnum.RightCenter OrElse moCols(col).TextAlign = TextAlignEnum.RightTop, HorizontalAlignment.Right, HorizontalAlignment.Left)
            moEditor.Bounds = New Rectangle(loRect.X + 1, loRect.Y + Math.Max(1, (loRect.Height - moEditor.PreferredHeight) \ 2), loRect.Width - 2, Math.Min(loRect.Height - 2, moEditor.PreferredHeight))
            If initialText Is Nothing Then
                moEditor.Text = msEditOriginal
                moEditor.SelectAll()
            Else
                moEditor.Text = initialText
                moEditor.SelectionStart = moEditor.Text.Length
            End If
            moEditor.Visible = True
            moEditor.Focus()
            Return True
        End Function

        ' Closes the editor; with commit the text is stored (CellChanged) and AfterEdit is raised.
        Private Sub FinishEditing(ByVal commit As Boolean)
            If miEditRow < 0 Then Return
            Dim liRow As Integer = miEditRow
            Dim liCol As Integer = miEditCol
            Dim lsText As String = moEditor.Text
            miEditRow = -1
            miEditCol = -1
            Dim lbHadFocus As Boolean = moEditor.Focused
            moEditor.Visible = False
            If lbHadFocus Then Focus()
            If commit AndAlso liRow < moRows.Count AndAlso liCol < moCols.Count Then
                ' The text is stored without any validation step. The stub declares no
                ' ValidateEdit event, whereas C1FlexGrid raises ValidateEdit before storing an
                ' edit and lets the handler cancel it.
                If lsText <> msEditOriginal Then SetData(liRow, liCol, lsText)
                RaiseEvent AfterEdit(Me, New RowColEventArgs(liRow, liCol))
            End If
            Invalidate()
        End Sub

        Private Sub moEditor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles moEditor.KeyDown
            Select Case e.KeyCode
                Case Keys.Escape
                    FinishEditing(False)
                    e.Handled = True
                Case Keys.Tab
                    FinishEditing(True)
                    If meKeyActionTab = KeyActionEnum.MoveAcrossOut Then
                        TabMove(Not e.Shift)
                    Else
                        Parent.SelectNextControl(Me, Not e.Shift, True, True, True)
                    End If
                    e.Handled = True
                Case Keys.Up
                    FinishEditing(True)
                    MoveCursor(NextVisibleRow(miRow, -1), miCol, False)
                    e.Handled = True
                Case Keys.Down, Keys.Enter
                    FinishEditing(True)
                    MoveCursor(NextVisibleRow(miRow, 1), miCol, False)
                    e.Handled = True
            End Select
            If e.Handled Then e.SuppressKeyPress = True
        End Sub

        Private Sub moEditor_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles moEditor.LostFocus
            FinishEditing(True)
        End Sub

        ' The cell editor; it keeps Enter, Escape and Tab for the grid's editing keys.
        Private Class GridEditor
            Inherits TextBox

            Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
                Select Case keyData And Keys.KeyCode
                    Case Keys.Enter, Keys.Escape, Keys.Tab
                        Return True
                End Select
                Return MyBase.IsInputKey(keyData)
            End Function

        End Class

#End Region

    End Class

End Namespace
