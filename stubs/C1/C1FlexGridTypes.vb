' Stand-in for ComponentOne's C1FlexGrid support types (rows, columns, styles, ranges, enums, event
' arguments), written from the program's calls; not the vendor's code.

Imports System.Globalization

Namespace C1.Win.C1FlexGrid.Util.BaseControls

    ''' <summary>
    ''' Supplies the grid's enums, cell styles, row and column collections, cell ranges and event
    ''' arguments. Styles, rows, columns and collections keep a back reference to their C1FlexGrid,
    ''' and setters call its LayoutChanged or RedrawIfAllowed so that changes reach the drawing.
    ''' Strings written by the designer reach styles and columns through StyleParser, which splits
    ''' "Key:Value;" text, reads colors by name or as comma-separated numbers, and maps alignment
    ''' names onto TextAlignEnum. Cell values and per-cell styles are held on each Row in
    ''' dictionaries keyed by Column, and a column's caption comes from the value stored in row 0
    ''' when there is one.
    ''' </summary>
    Public Enum BorderStyleEnum
        None = 0
        FixedSingle = 1
    End Enum

End Namespace

Namespace C1.Win.C1FlexGrid

    Public Enum AggregateEnum
        Sum = 1
    End Enum

    Public Enum AllowDraggingEnum
        None = 0
    End Enum

    Public Enum AllowResizingEnum
        None = 0
    End Enum

    Public Enum AllowSortingEnum
        None = 0
    End Enum

    <Flags()> _
    Public Enum ClearFlags
        Content = 1
        Style = 2
        UserData = 4
        All = 7
    End Enum

    Public Enum DrawModeEnum
        Normal = 0
        OwnerDraw = 1
    End Enum

    Public Enum HighLightEnum
        Never = 0
        WithFocus = 1
    End Enum

    Public Enum KeyActionEnum
        None = 0
        MoveAcrossOut = 1
    End Enum

    Public Enum SelectionModeEnum
        Cell = 0
        CellRange = 1
    End Enum

    <Flags()> _
    Public Enum SortFlags
        Ascending = 1
        Descending = 2
    End Enum

    ''' <summary>
    ''' The library's TextAlignEnum also has center, bottom and general alignments, but this stub
    ''' has only these four. So TryParseAlign turns a name such as CenterCenter into LeftCenter, and
    ''' RightBottom into RightCenter.
    ''' </summary>
    Public Enum TextAlignEnum
        LeftTop = 0
        LeftCenter = 1
        RightTop = 2
        RightCenter = 3
    End Enum

    ' ---------------------------------------------------------------------------------------------
    ' Styles
    ' ---------------------------------------------------------------------------------------------

    Public Class CellStyle

        Private moGrid As C1FlexGrid
        Private moBackColor As Color = Color.Empty
        Private moForeColor As Color = Color.Empty
        Private meTextAlign As Nullable(Of TextAlignEnum)

        Friend Sub New(ByVal grid As C1FlexGrid)
            moGrid = grid
        End Sub

        Public Property BackColor() As Color
            Get
                Return moBackColor
            End Get
            Set(ByVal value As Color)
                moBackColor = value
                If moGrid IsNot Nothing Then moGrid.RedrawIfAllowed()
            End Set
        End Property

        Public Property TextAlign() As TextAlignEnum
            Get
                If meTextAlign.HasValue Then Return meTextAlign.Value
                Return TextAlignEnum.LeftCenter
            End Get
            Set(ByVal value As TextAlignEnum)
                meTextAlign = value
                If moGrid IsNot Nothing Then moGrid.RedrawIfAllowed()
            End Set
        End Property

        ''' <summary>
        ''' The library's CellStyle exposes ForeColor publicly. Here it is Friend, and unlike
        ''' BackColor and TextAlign, setting it does not call RedrawIfAllowed.
        ''' </summary>
        Friend Property ForeColor() As Color
            Get
                Return moForeColor
            End Get
            Set(ByVal value As Color)
                moForeColor = value
            End Set
        End Property

        Friend ReadOnly Property HasTextAlign() As Boolean
            Get
                Return meTextAlign.HasValue
            End Get
        End Property

        ' Applies a "Key:Value;Key:Value;" description (BackColor, ForeColor, TextAlign).
        Friend Sub ParseDefinition(ByVal definition As String)
            For Each loPair As KeyValuePair(Of String, String) In StyleParser.Split(definition)
                Select Case loPair.Key
                    Case "BackColor"
                        moBackColor = StyleParser.ParseColor(loPair.Value, moBackColor)
                    Case "ForeColor"
                        moForeColor = StyleParser.ParseColor(loPair.Value, moForeColor)
                    Case "TextAlign"
                        Dim leAlign As TextAlignEnum
                        If StyleParser.TryParseAlign(loPair.Value, leAlign) Then meTextAlign = leAlign
                End Select
            Next
        End Sub

    End Class

    ''' <summary>
    ''' The library's collection also looks up and adds styles by name. This stub has only the named
    ''' properties below, and Highlight and EmptyArea are Friend rather than public.
    ''' </summary>
    Public Class CellStyleCollection

        Private moGrid As C1FlexGrid
        Private moStyles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal grid As C1FlexGrid)
            moGrid = grid
            Get_("Normal").BackColor = SystemColors.Window
            Get_("Normal").ForeColor = SystemColors.WindowText
            Get_("Normal").TextAlign = TextAlignEnum.LeftCenter
            Get_("Fixed").BackColor = SystemColors.Control
            Get_("Fixed").ForeColor = SystemColors.ControlText
            Get_("Fixed").TextAlign = TextAlignEnum.LeftCenter
            Get_("Highlight").BackColor = SystemColors.Highlight
            Get_("Highlight").ForeColor = SystemColors.HighlightText
            Get_("EmptyArea").BackColor = SystemColors.Control
        End Sub

        Private Function Get_(ByVal name As String) As CellStyle
            Dim loStyle As CellStyle = Nothing
            If Not moStyles.TryGetValue(name, loStyle) Then
                loStyle = New CellStyle(moGrid)
                moStyles.Add(name, loStyle)
            End If
            Return loStyle
        End Function

        Public ReadOnly Property Normal() As CellStyle
            Get
                Return Get_("Normal")
            End Get
        End Property

        Public ReadOnly Property Fixed() As CellStyle
            Get
                Return Get_("Fixed")
            End Get
        End Property

        Public ReadOnly Property SelectedColumnHeader() As CellStyle
            Get
                Return Get_("SelectedColumnHeader")
            End Get
        End Property

        Public ReadOnly Property SelectedRowHeader() As CellStyle
            Get
                Return Get_("SelectedRowHeader")
            End Get
        End Property

        Friend ReadOnly Property Highlight() As CellStyle
            Get
                Return Get_("Highlight")
            End Get
        End Property

        Friend ReadOnly Property EmptyArea() As CellStyle
            Get
                Return Get_("EmptyArea")
            End Get
        End Property

        ' Applies the tab-separated "Name{Key:Value;...}" list the designer writes.
        Friend Sub ParseStyleInfo(ByVal info As String)
            If String.IsNullOrEmpty(info) Then Return
            For Each lsPart As String In info.Split(ControlChars.Tab)
                Dim liOpen As Integer = lsPart.IndexOf("{"c)
                Dim liClose As Integer = lsPart.LastIndexOf("}"c)
                If liOpen > 0 AndAlso liClose > liOpen Then
                    Dim lsName As String = lsPart.Substring(0, liOpen).Trim()
                    Get_(lsName).ParseDefinition(lsPart.Substring(liOpen + 1, liClose - liOpen - 1))
                End If
            Next
        End Sub

    End Class

    ' Splits the designer's "Key:Value;Key:""quoted;value"";" strings.
    Friend NotInheritable Class StyleParser

        Friend Shared Function Split(ByVal text As String) As List(Of KeyValuePair(Of String, String))
            Dim loResult As New List(Of KeyValuePair(Of String, String))
            Dim liPos As Integer = 0
            If text Is Nothing Then Return loResult
            While liPos < text.Length
                Dim liColon As Integer = text.IndexOf(":"c, liPos)
                If liColon < 0 Then Exit While
                Dim lsKey As String = text.Substring(liPos, liColon - liPos).Trim()
                Dim lsValue As String
                liPos = liColon + 1
                If liPos < text.Length AndAlso text(liPos) = """"c Then
                    Dim liEnd As Integer = text.IndexOf(""""c, liPos + 1)
                    If liEnd < 0 Then liEnd = text.Length
                    lsValue = text.Substring(liPos + 1, liEnd - liPos - 1)
                    liPos = liEnd + 1
                    If liPos < text.Length AndAlso text(liPos) = ";"c Then liPos += 1
                Else
                    Dim liEnd As Integer = text.IndexOf(";"c, liPos)
                    If liEnd < 0 Then liEnd = text.Length
                    lsValue = text.Substring(liPos, liEnd - liPos)
                    liPos = liEnd + 1
                End If
                loResult.Add(New KeyValuePair(Of String, String)(lsKey, lsValue))
            End While
            Return loResult
        End Function

        Friend Shared Function ParseColor(ByVal text As String, ByVal fallback As Color) As Color
            Dim lsText As String = text.Trim()
            Dim loColor As Color = Color.FromName(lsText)
            If loColor.IsKnownColor OrElse loColor.IsSystemColor Then Return loColor
            Dim lsParts() As String = lsText.Split(","c)
            If lsParts.Length >= 3 Then
                Dim liValues(lsParts.Length - 1) As Integer
                For liIndex As Integer = 0 To lsParts.Length - 1
                    If Not Integer.TryParse(lsParts(liIndex).Trim(), liValues(liIndex)) Then Return fallback
                Next
                If lsParts.Length = 3 Then Return Color.FromArgb(liValues(0), liValues(1), liValues(2))
                Return Color.FromArgb(liValues(0), liValues(1), liValues(2), liValues(3))
            End If
            Return fallback
        End Function

        Friend Shared Function TryParseAlign(ByVal text As String, ByRef align As TextAlignEnum) As Boolean
            Dim lsText As String = text.Trim()
            For Each leValue As TextAlignEnum In [Enum].GetValues(GetType(TextAlignEnum))
                If String.Equals(leValue.ToString(), lsText, StringComparison.OrdinalIgnoreCase) Then
                    align = leValue
                    Return True
                End If
            Next
            ' Alignments this stand-in does not have fall back to the nearest left or right one.
            If lsText.StartsWith("Right", StringComparison.OrdinalIgnoreCase) Then
                align = TextAlignEnum.RightCenter
                Return True
            ElseIf lsText.StartsWith("Left", StringComparison.OrdinalIgnoreCase) OrElse lsText.StartsWith("General", StringComparison.OrdinalIgnoreCase) OrElse lsText.StartsWith("Center", StringComparison.OrdinalIgnoreCase) Then
                align = TextAlignEnum.LeftCenter
                Return True
            End If
            Return False
        End Function

    End Class

    ' ---------------------------------------------------------------------------------------------
    ' Rows and columns
    ' ---------------------------------------------------------------------------------------------

    Public MustInherit Class RowCol

        Friend moGrid As C1FlexGrid
        Private moUserData As Object

        Public Property UserData() As Object
            Get
                Return moUserData
            End Get
            Set(ByVal value As Object)
                moUserData = value
            End Set
        End Property

    End Class

    Public Class Row
        Inherits RowCol

        Friend Values As New Dictionary(Of Column, Object)
        Friend Styles As New Dictionary(Of Column, CellStyle)
        Private mbVisible As Boolean = True
        Private miHeight As Integer = -1

        Friend Sub New(ByVal grid As C1FlexGrid)
            moGrid = grid
        End Sub

        Public ReadOnly Property Index() As Integer
            Get
                Return moGrid.Rows.IndexOf(Me)
            End Get
        End Property

        Public Property Visible() As Boolean
            Get
                Return mbVisible
            End Get
            Set(ByVal value As Boolean)
                mbVisible = value
                moGrid.LayoutChanged()
            End Set
        End Property

        ' Height in pixels; -1 means the collection's DefaultSize.
        Public Property Height() As Integer
            Get
                If miHeight < 0 Then Return moGrid.Rows.DefaultSize
                Return miHeight
            End Get
            Set(ByVal value As Integer)
                miHeight = value
                moGrid.LayoutChanged()
            End Set
        End Property

        Friend ReadOnly Property HeightDisplay() As Integer
            Get
                If Not mbVisible Then Return 0
                Return Height
            End Get
        End Property

    End Class

    Public Class Column
        Inherits RowCol

        Private miWidth As Integer = -1
        Private msCaption As String = ""
        Private moDataType As Type
        Private mbAllowEditing As Boolean = True
        Private meTextAlign As Nullable(Of TextAlignEnum)
        Private meTextAlignFixed As Nullable(Of TextAlignEnum)

        Friend Sub New(ByVal grid As C1FlexGrid)
            moGrid = grid
        End Sub

        ''' <summary>
        ''' Column.Index is public in the library. Here it is Friend, so only code in this assembly
        ''' can read a column's position.
        ''' </summary>
        Friend ReadOnly Property Index() As Integer
            Get
                Return moGrid.Cols.IndexOf(Me)
            End Get
        End Property

        ' The caption is the text of the first fixed row.
        Public Property Caption() As String
            Get
                If moGrid.Rows.Count > 0 Then
                    Dim loValue As Object = Nothing
                    If moGrid.Rows(0).Values.TryGetValue(Me, loValue) AndAlso loValue IsNot Nothing Then Return loValue.ToString()
                End If
                Return msCaption
            End Get
            Set(ByVal value As String)
                msCaption = If(value, "")
                If moGrid.Rows.Count > 0 Then moGrid.Rows(0).Values.Remove(Me)
                moGrid.RedrawIfAllowed()
            End Set
        End Property

        Friend ReadOnly Property StoredCaption() As String
            Get
                Return msCaption
            End Get
        End Property

        ' Clearing the grid's content clears the caption too, as it is the text of row 0.
        Friend Sub ClearCaption()
            msCaption = ""
        End Sub

        Public Property DataType() As Type
            Get
                Return moDataType
            End Get
            Set(ByVal value As Type)
                moDataType = value
            End Set
        End Property

        ' Width in pixels; the collection's default width until set.
        Public Property Width() As Integer
            Get
                If miWidth < 0 Then Return moGrid.Cols.DefaultSize
                Return miWidth
            End Get
            Set(ByVal value As Integer)
                miWidth = value
                moGrid.LayoutChanged()
            End Set
        End Property

        ' Right edge in pixels, measured from the grid's left edge with no scrolling.
        Public ReadOnly Property Right() As Integer
            Get
                Dim liRight As Integer = 0
                For liIndex As Integer = 0 To Index
                    liRight += moGrid.Cols(liIndex).Width
                Next
                Return liRight
            End Get
        End Property

        Public Property AllowEditing() As Boolean
            Get
                Return mbAllowEditing
            End Get
            Set(ByVal value As Boolean)
                mbAllowEditing = value
            End Set
        End Property

        Public Property TextAlign() As TextAlignEnum
            Get
                If meTextAlign.HasValue Then Return meTextAlign.Value
                Return moGrid.Styles.Normal.TextAlign
            End Get
            Set(ByVal value As TextAlignEnum)
                meTextAlign = value
                moGrid.RedrawIfAllowed()
            End Set
        End Property

        Public Property TextAlignFixed() As TextAlignEnum
            Get
                If meTextAlignFixed.HasValue Then Return meTextAlignFixed.Value
                Return moGrid.Styles.Fixed.TextAlign
            End Get
            Set(ByVal value As TextAlignEnum)
                meTextAlignFixed = value
                moGrid.RedrawIfAllowed()
            End Set
        End Property

        ' Applies one column of the designer's ColumnInfo string.
        Friend Sub ParseDefinition(ByVal definition As String)
            For Each loPair As KeyValuePair(Of String, String) In StyleParser.Split(definition)
                Select Case loPair.Key
                    Case "Width"
                        Integer.TryParse(loPair.Value, miWidth)
                    Case "Caption"
                        msCaption = loPair.Value
                    Case "AllowEditing"
                        Boolean.TryParse(loPair.Value, mbAllowEditing)
                    Case "Style", "StyleFixed"
                        For Each loStyle As KeyValuePair(Of String, String) In StyleParser.Split(loPair.Value)
                            If loStyle.Key = "TextAlign" Then
                                Dim leAlign As TextAlignEnum
                                If StyleParser.TryParseAlign(loStyle.Value, leAlign) Then
                                    If loPair.Key = "Style" Then meTextAlign = leAlign Else meTextAlignFixed = leAlign
                                End If
                            ElseIf loStyle.Key = "DataType" AndAlso loPair.Key = "Style" Then
                                Dim loType As Type = Type.GetType(loStyle.Value.Trim(), False)
                                If loType IsNot Nothing Then moDataType = loType
                            End If
                        Next
                End Select
            Next
        End Sub

    End Class

    Public Class RowCollection
        Implements IEnumerable

        Private moGrid As C1FlexGrid
        Private moRows As New List(Of Row)
        Private miFixed As Integer = 1
        Private miDefaultSize As Integer = 17

        Friend Sub New(ByVal grid As C1FlexGrid)
            moGrid = grid
        End Sub

        Public Property Count() As Integer
            Get
                Return moRows.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                While moRows.Count < value
                    moRows.Add(New Row(moGrid))
                End While
                If moRows.Count > value Then moRows.RemoveRange(value, moRows.Count - value)
                moGrid.LayoutChanged()
            End Set
        End Property

        Public Property Fixed() As Integer
            Get
                Return miFixed
            End Get
            Set(ByVal value As Integer)
                miFixed = Math.Max(0, value)
                If moRows.Count < miFixed Then Count = miFixed
                moGrid.LayoutChanged()
            End Set
        End Property

        Public Property DefaultSize() As Integer
            Get
                Return miDefaultSize
            End Get
            Set(ByVal value As Integer)
                miDefaultSize = value
                moGrid.LayoutChanged()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return moRows(index)
            End Get
        End Property

        Public Function Add() As Row
            Dim loRow As New Row(moGrid)
            moRows.Add(loRow)
            moGrid.LayoutChanged()
            Return loRow
        End Function

        Public Function Insert(ByVal index As Integer) As Row
            Dim loRow As New Row(moGrid)
            moRows.Insert(index, loRow)
            moGrid.LayoutChanged()
            Return loRow
        End Function

        Friend Function IndexOf(ByVal row As Row) As Integer
            Return moRows.IndexOf(row)
        End Function

        Friend ReadOnly Property List() As List(Of Row)
            Get
                Return moRows
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return moRows.ToArray().GetEnumerator()
        End Function

    End Class

    Public Class ColumnCollection

        Private moGrid As C1FlexGrid
        Private moCols As New List(Of Column)
        Private miFixed As Integer = 1
        Private miDefaultSize As Integer = 75

        Friend Sub New(ByVal grid As C1FlexGrid)
            moGrid = grid
        End Sub

        Public Property Count() As Integer
            Get
                Return moCols.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                While moCols.Count < value
                    moCols.Add(New Column(moGrid))
                End While
                If moCols.Count > value Then
                    For liIndex As Integer = value To moCols.Count - 1
                        moGrid.ForgetColumn(moCols(liIndex))
                    Next
                    moCols.RemoveRange(value, moCols.Count - value)
                End If
                moGrid.LayoutChanged()
            End Set
        End Property

        Public Property Fixed() As Integer
            Get
                Return miFixed
            End Get
            Set(ByVal value As Integer)
                miFixed = Math.Max(0, value)
                If moCols.Count < miFixed Then Count = miFixed
                moGrid.LayoutChanged()
            End Set
        End Property

        ''' <summary>
        ''' Cols.DefaultSize is public in the library. Here it is Friend, so outside code can set
        ''' widths only column by column.
        ''' </summary>
        Friend Property DefaultSize() As Integer
            Get
                Return miDefaultSize
            End Get
            Set(ByVal value As Integer)
                miDefaultSize = value
                moGrid.LayoutChanged()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return moCols(index)
            End Get
        End Property

        Public Function Add() As Column
            Dim loCol As New Column(moGrid)
            moCols.Add(loCol)
            moGrid.LayoutChanged()
            Return loCol
        End Function

        Friend Function IndexOf(ByVal col As Column) As Integer
            Return moCols.IndexOf(col)
        End Function

        ' Rebuilds the columns from the designer's ColumnInfo string:
        ' "count,fixed,0,0,0,defaultWidth,Columns:0{...}<tab>1{...}<tab>".
        Friend Sub ParseColumnInfo(ByVal info As String)
            If String.IsNullOrEmpty(info) Then Return
            Dim liColumns As Integer = info.IndexOf("Columns:", StringComparison.Ordinal)
            Dim lsHeader As String = If(liColumns >= 0, info.Substring(0, liColumns), info)
            Dim lsFields() As String = lsHeader.Split(","c)
            Dim liValue As Integer
            For Each loCol As Column In moCols
                moGrid.ForgetColumn(loCol)
            Next
            moCols.Clear()
            If lsFields.Length > 5 AndAlso Integer.TryParse(lsFields(5), liValue) AndAlso liValue > 0 Then miDefaultSize = liValue
            If lsFields.Length > 0 AndAlso Integer.TryParse(lsFields(0), liValue) Then Count = liValue
            If lsFields.Length > 1 AndAlso Integer.TryParse(lsFields(1), liValue) Then miFixed = liValue
            If liColumns < 0 Then Return
            For Each lsPart As String In info.Substring(liColumns + 8).Split(ControlChars.Tab)
                Dim liOpen As Integer = lsPart.IndexOf("{"c)
                Dim liClose As Integer = lsPart.LastIndexOf("}"c)
                If liOpen > 0 AndAlso liClose > liOpen AndAlso Integer.TryParse(lsPart.Substring(0, liOpen).Trim(), liValue) Then
                    If liValue >= 0 AndAlso liValue < moCols.Count Then
                        moCols(liValue).ParseDefinition(lsPart.Substring(liOpen + 1, liClose - liOpen - 1))
                    End If
                End If
            Next
            moGrid.LayoutChanged()
        End Sub

    End Class

    ' ---------------------------------------------------------------------------------------------
    ' Ranges, tree, event arguments
    ' ---------------------------------------------------------------------------------------------

    Public Structure CellRange

        Private moGrid As C1FlexGrid
        Private miTopRow As Integer
        Private miLeftCol As Integer
        Private miBottomRow As Integer
        Private miRightCol As Integer

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            moGrid = grid
            miTopRow = Math.Min(row1, row2)
            miBottomRow = Math.Max(row1, row2)
            miLeftCol = Math.Min(col1, col2)
            miRightCol = Math.Max(col1, col2)
        End Sub

        Public ReadOnly Property TopRow() As Integer
            Get
                Return miTopRow
            End Get
        End Property

        Public ReadOnly Property BottomRow() As Integer
            Get
                Return miBottomRow
            End Get
        End Property

        Public ReadOnly Property LeftCol() As Integer
            Get
                Return miLeftCol
            End Get
        End Property

        Public ReadOnly Property RightCol() As Integer
            Get
                Return miRightCol
            End Get
        End Property

        ' Cell texts of the range, columns separated by tabs and rows by CR.
        Public ReadOnly Property Clip() As String
            Get
                If moGrid Is Nothing Then Return ""
                Dim loText As New System.Text.StringBuilder()
                For liRow As Integer = miTopRow To miBottomRow
                    If liRow > miTopRow Then loText.Append(ControlChars.Cr)
                    For liCol As Integer = miLeftCol To miRightCol
                        If liCol > miLeftCol Then loText.Append(ControlChars.Tab)
                        loText.Append(moGrid.GetDataDisplay(liRow, liCol))
                    Next
                Next
                Return loText.ToString()
            End Get
        End Property

        ' A style shared by every cell of the range; changing it changes how those cells look.
        Public ReadOnly Property StyleDisplay() As CellStyle
            Get
                Dim loStyle As New CellStyle(moGrid)
                If moGrid Is Nothing Then Return loStyle
                For liRow As Integer = Math.Max(0, miTopRow) To Math.Min(miBottomRow, moGrid.Rows.Count - 1)
                    For liCol As Integer = Math.Max(0, miLeftCol) To Math.Min(miRightCol, moGrid.Cols.Count - 1)
                        moGrid.Rows(liRow).Styles(moGrid.Cols(liCol)) = loStyle
                    Next
                Next
                Return loStyle
            End Get
        End Property

    End Structure

    Public Class GridTree

        Private miColumn As Integer = -1

        Public Property Column() As Integer
            Get
                Return miColumn
            End Get
            Set(ByVal value As Integer)
                miColumn = value
            End Set
        End Property

    End Class

    Public Class RowColEventArgs
        Inherits EventArgs

        Private miRow As Integer
        Private miCol As Integer
        Private mbCancel As Boolean

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            miRow = row
            miCol = col
        End Sub

        Public ReadOnly Property Row() As Integer
            Get
                Return miRow
            End Get
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return miCol
            End Get
        End Property

        Public Property Cancel() As Boolean
            Get
                Return mbCancel
            End Get
            Set(ByVal value As Boolean)
                mbCancel = value
            End Set
        End Property

    End Class

    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)

    ''' <summary>
    ''' The library's OwnerDrawCellEventArgs also carries the Graphics, the cell bounds, the cell
    ''' style and a Handled flag for custom drawing. This stub passes only the row, the column and
    ''' the text.
    ''' </summary>
    Public Class OwnerDrawCellEventArgs
        Inherits EventArgs

        Private miRow As Integer
        Private miCol As Integer
        Private msText As String

        Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal text As String)
            miRow = row
            miCol = col
            msText = text
        End Sub

        Public ReadOnly Property Row() As Integer
            Get
                Return miRow
            End Get
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return miCol
            End Get
        End Property

        ' The text drawn in the cell; a handler may replace it.
        Public Property Text() As String
            Get
                Return msText
            End Get
            Set(ByVal value As String)
                msText = value
            End Set
        End Property

    End Class

    Public Delegate Sub OwnerDrawCellEventHandler(ByVal sender As Object, ByVal e As OwnerDrawCellEventArgs)

End Namespace
