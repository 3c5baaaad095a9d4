' Stand-in for vbAccelerator.Components.Controls.acclExplorerBar (the explorer bar of the start
' page) and its bars and link items, written from the program's calls; not the vendor's code.
' It draws each bar's title with its links below it, and raises ItemClick when a link is clicked.

Imports System.Collections.ObjectModel

Namespace vbAccelerator.Components.Controls

  Public Enum ExplorerBarDrawingStyle
    XPExplorer
  End Enum

  Public Enum ExplorerBarMode
    Vertical_Two
  End Enum

  ''' <summary>A clickable link inside a bar.</summary>
  Public Class ExplorerBarLinkItem
    Private msText As String = ""
    Private miIconIndex As Integer = -1
    Private moTag As Object
    Private msToolTipText As String = ""
    Friend Owner As acclExplorerBar

    Public Property Text() As String
      Get
        Return msText
      End Get
      Set(ByVal Value As String)
        msText = Value
        acclExplorerBar.Relayout(Owner)
      End Set
    End Property

    ''' <summary>Index of the link's icon in the explorer bar's ImageList; -1 for none.</summary>
    Public Property IconIndex() As Integer
      Get
        Return miIconIndex
      End Get
      Set(ByVal Value As Integer)
        miIconIndex = Value
        acclExplorerBar.Relayout(Owner)
      End Set
    End Property

    Public Property Tag() As Object
      Get
        Return moTag
      End Get
      Set(ByVal Value As Object)
        moTag = Value
      End Set
    End Property

    Public Property ToolTipText() As String
      Get
        Return msToolTipText
      End Get
      Set(ByVal Value As String)
        msToolTipText = Value
      End Set
    End Property
  End Class

  ''' <summary>The links of a bar; changing them lays the explorer bar out again.</summary>
  Public Class ExplorerBarItemCollection
    Inherits Collection(Of ExplorerBarLinkItem)

    Friend Owner As acclExplorerBar

    Protected Overrides Sub InsertItem(ByVal aiIndex As Integer, ByVal aoItem As ExplorerBarLinkItem)
      MyBase.InsertItem(aiIndex, aoItem)
      aoItem.Owner = Owner
      acclExplorerBar.Relayout(Owner)
    End Sub

    Protected Overrides Sub RemoveItem(ByVal aiIndex As Integer)
      Me(aiIndex).Owner = Nothing
      MyBase.RemoveItem(aiIndex)
      acclExplorerBar.Relayout(Owner)
    End Sub

    Protected Overrides Sub SetItem(ByVal aiIndex As Integer, ByVal aoItem As ExplorerBarLinkItem)
      MyBase.SetItem(aiIndex, aoItem)
      aoItem.Owner = Owner
      acclExplorerBar.Relayout(Owner)
    End Sub

    Protected Overrides Sub ClearItems()
      For Each loItem As ExplorerBarLinkItem In Me
        loItem.Owner = Nothing
      Next
      MyBase.ClearItems()
      acclExplorerBar.Relayout(Owner)
    End Sub

    Friend Sub Attach(ByVal aoOwner As acclExplorerBar)
      Owner = aoOwner
      For Each loItem As ExplorerBarLinkItem In Me
        loItem.Owner = aoOwner
      Next
    End Sub
  End Class

  ''' <summary>A titled group of links.</summary>
  Public Class ExplorerBar
    Private msText As String = ""
    Private moItems As New ExplorerBarItemCollection
    Private moOwner As acclExplorerBar

    Public Property Text() As String
      Get
        Return msText
      End Get
      Set(ByVal Value As String)
        msText = Value
        acclExplorerBar.Relayout(moOwner)
      End Set
    End Property

    Public ReadOnly Property Items() As ExplorerBarItemCollection
      Get
        Return moItems
      End Get
    End Property

    Friend Sub Attach(ByVal aoOwner As acclExplorerBar)
      moOwner = aoOwner
      moItems.Attach(aoOwner)
    End Sub
  End Class

  ''' <summary>The bars of an explorer bar.</summary>
  Public Class ExplorerBarCollection
    Inherits Collection(Of ExplorerBar)

    Private moOwner As acclExplorerBar

    Friend Sub New(ByVal aoOwner As acclExplorerBar)
      moOwner = aoOwner
    End Sub

    Protected Overrides Sub InsertItem(ByVal aiIndex As Integer, ByVal aoBar As ExplorerBar)
      MyBase.InsertItem(aiIndex, aoBar)
      aoBar.Attach(moOwner)
      acclExplorerBar.Relayout(moOwner)
    End Sub

    Protected Overrides Sub RemoveItem(ByVal aiIndex As Integer)
      Me(aiIndex).Attach(Nothing)
      MyBase.RemoveItem(aiIndex)
      acclExplorerBar.Relayout(moOwner)
    End Sub

    Protected Overrides Sub SetItem(ByVal aiIndex As Integer, ByVal aoBar As ExplorerBar)
      MyBase.SetItem(aiIndex, aoBar)
      aoBar.Attach(moOwner)
      acclExplorerBar.Relayout(moOwner)
    End Sub

    Protected Overrides Sub ClearItems()
      For Each loBar As ExplorerBar In Me
        loBar.Attach(Nothing)
      Next
      MyBase.ClearItems()
      acclExplorerBar.Relayout(moOwner)
    End Sub
  End Class

  ''' <summary>The link that was clicked.</summary>
  Public Class ExplorerBarItemClickEventArgs
    Inherits EventArgs

    Private moItem As ExplorerBarLinkItem

    Public Sub New(ByVal aoItem As ExplorerBarLinkItem)
      moItem = aoItem
    End Sub

    Public ReadOnly Property Item() As ExplorerBarLinkItem
      Get
        Return moItem
      End Get
    End Property
  End Class

  ''' <summary>A vertical list of bars, each a title followed by its links.</summary>
  Public Class acclExplorerBar
    Inherits Control

    Private Const miMargin As Integer = 8
    Private Const miTitleHeight As Integer = 24
    Private Const miLinkHeight As Integer = 20
    Private Const miIconSize As Integer = 16

    Private moBars As ExplorerBarCollection
    Private mbAnimateStateChanges As Boolean
    Private moBackColorStart As Color = SystemColors.AppWorkspace
    Private moBackColorEnd As Color = SystemColors.AppWorkspace
    Private meDrawingStyle As ExplorerBarDrawingStyle = ExplorerBarDrawingStyle.XPExplorer
    Private moImageList As ImageList
    Private moTitleImageList As ImageList
    Private meMode As ExplorerBarMode = ExplorerBarMode.Vertical_Two
    Private mbRedraw As Boolean = True
    Private mbShowFocusRect As Boolean
    Private moToolTip As ToolTip

    ' Where each link was last laid out, for hit testing.
    Private moLinkBounds As New List(Of KeyValuePair(Of Rectangle, ExplorerBarLinkItem))
    Private moHotItem As ExplorerBarLinkItem

    Public Event ItemClick(ByVal sender As Object, ByVal args As ExplorerBarItemClickEventArgs)

    Public Sub New()
      MyBase.New()
      moBars = New ExplorerBarCollection(Me)
      Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Friend Shared Sub Relayout(ByVal aoOwner As acclExplorerBar)
      If aoOwner IsNot Nothing Then
        aoOwner.LayoutLinks()
        If aoOwner.mbRedraw Then aoOwner.Invalidate()
      End If
    End Sub

#Region " Properties "

    Public ReadOnly Property Bars() As ExplorerBarCollection
      Get
        Return moBars
      End Get
    End Property

    ''' <summary>
    ''' The stub only stores this flag. Its bars cannot be collapsed, so every link is always laid
    ''' out and drawn and nothing is ever animated. The vbAccelerator control, by contrast, lets a
    ''' person expand and collapse each bar and animates that change when this is True.
    ''' </summary>
    Public Property AnimateStateChanges() As Boolean
      Get
        Return mbAnimateStateChanges
      End Get
      Set(ByVal Value As Boolean)
        mbAnimateStateChanges = Value
      End Set
    End Property

    ''' <summary>Top colour of the background behind the bars.</summary>
    Public Property BackColorStart() As Color
      Get
        Return moBackColorStart
      End Get
      Set(ByVal Value As Color)
        moBackColorStart = Value
        Me.Invalidate()
      End Set
    End Property

    ''' <summary>Bottom colour of the background behind the bars.</summary>
    Public Property BackColorEnd() As Color
      Get
        Return moBackColorEnd
      End Get
      Set(ByVal Value As Color)
        moBackColorEnd = Value
        Me.Invalidate()
      End Set
    End Property

    ''' <summary>
    ''' No drawing code in this stub reads the style, so it paints the same look for any value. The
    ''' vbAccelerator control uses it to choose how bars are painted.
    ''' </summary>
    Public Property DrawingStyle() As ExplorerBarDrawingStyle
      Get
        Return meDrawingStyle
      End Get
      Set(ByVal Value As ExplorerBarDrawingStyle)
        meDrawingStyle = Value
        Me.Invalidate()
      End Set
    End Property

    ''' <summary>Icons of the links (ExplorerBarLinkItem.IconIndex).</summary>
    Public Property ImageList() As ImageList
      Get
        Return moImageList
      End Get
      Set(ByVal Value As ImageList)
        moImageList = Value
        Relayout(Me)
      End Set
    End Property

    ''' <summary>
    ''' Titles in this stub are drawn as bold text only, and nothing here reads this list. The
    ''' vbAccelerator control draws title icons from it.
    ''' </summary>
    Public Property TitleImageList() As ImageList
      Get
        Return moTitleImageList
      End Get
      Set(ByVal Value As ImageList)
        moTitleImageList = Value
      End Set
    End Property

    Public Property Mode() As ExplorerBarMode
      Get
        Return meMode
      End Get
      Set(ByVal Value As ExplorerBarMode)
        meMode = Value
      End Set
    End Property

    ''' <summary>False stops repainting while bars are changed; True repaints.</summary>
    Public Property Redraw() As Boolean
      Get
        Return mbRedraw
      End Get
      Set(ByVal Value As Boolean)
        mbRedraw = Value
        If mbRedraw Then Me.Invalidate()
      End Set
    End Property

    Public Property ShowFocusRect() As Boolean
      Get
        Return mbShowFocusRect
      End Get
      Set(ByVal Value As Boolean)
        mbShowFocusRect = Value
        Me.Invalidate()
      End Set
    End Property

    ''' <summary>Shows each link's ToolTipText when the mouse rests on it.</summary>
    Public Property ToolTip() As ToolTip
      Get
        Return moToolTip
      End Get
      Set(ByVal Value As ToolTip)
        moToolTip = Value
      End Set
    End Property

#End Region

#Region " Layout and drawing "

    Private Function TitleFont() As Font
      Return New Font(Me.Font, FontStyle.Bold)
    End Function

    ''' <summary>Works out where every title and link lies.</summary>
    Private Sub LayoutLinks()
      Dim liTop As Integer = miMargin
      Dim liWidth As Integer = Math.Max(1, Me.ClientSize.Width - 2 * miMargin)

      moLinkBounds.Clear()
      For Each loBar As ExplorerBar In moBars
        liTop += miTitleHeight + 4
        For Each loItem As ExplorerBarLinkItem In loBar.Items
          moLinkBounds.Add(New KeyValuePair(Of Rectangle, ExplorerBarLinkItem)( _
            New Rectangle(miMargin + 6, liTop, liWidth - 12, miLinkHeight), loItem))
          liTop += miLinkHeight
        Next
        liTop += 4 + miMargin
      Next
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
      MyBase.OnResize(e)
      Relayout(Me)
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
      MyBase.OnFontChanged(e)
      Relayout(Me)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
      If Me.ClientSize.Width < 1 OrElse Me.ClientSize.Height < 1 Then Return
      Using loBrush As New Drawing2D.LinearGradientBrush(Me.ClientRectangle, moBackColorStart, moBackColorEnd, Drawing2D.LinearGradientMode.Vertical)
        e.Graphics.FillRectangle(loBrush, Me.ClientRectangle)
      End Using
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      Dim liTop As Integer = miMargin
      Dim liWidth As Integer = Math.Max(1, Me.ClientSize.Width - 2 * miMargin)
      Dim liLink As Integer = 0
      Dim loTitle As Rectangle
      Dim loBody As Rectangle
      Dim loLink As Rectangle
      Dim loItem As ExplorerBarLinkItem
      Dim loFormat As New StringFormat

      loFormat.LineAlignment = StringAlignment.Center
      loFormat.Trimming = StringTrimming.EllipsisCharacter
      loFormat.FormatFlags = StringFormatFlags.NoWrap

      Using loTitleFont As Font = TitleFont(), loLinkFont As New Font(Me.Font, FontStyle.Regular), _
        loHotFont As New Font(Me.Font, FontStyle.Underline), loTitleBrush As New SolidBrush(SystemColors.ActiveCaptionText), _
        loLinkBrush As New SolidBrush(SystemColors.HotTrack), loTitleBack As New SolidBrush(SystemColors.ActiveCaption), _
        loBodyBack As New SolidBrush(SystemColors.Window), loBorder As New Pen(SystemColors.ControlDark)

        For Each loBar As ExplorerBar In moBars
          loTitle = New Rectangle(miMargin, liTop, liWidth, miTitleHeight)
          loBody = New Rectangle(miMargin, liTop + miTitleHeight, liWidth, loBar.Items.Count * miLinkHeight + 8)
          e.Graphics.FillRectangle(loTitleBack, loTitle)
          e.Graphics.FillRectangle(loBodyBack, loBody)
          e.Graphics.DrawRectangle(loBorder, New Rectangle(loTitle.X, loTitle.Y, loTitle.Width - 1, loTitle.Height + loBody.Height - 1))
          e.Graphics.DrawString(loBar.Text, loTitleFont, loTitleBrush, _
            New RectangleF(loTitle.X + 6, loTitle.Y, loTitle.Width - 12, loTitle.Height), loFormat)

          For Each loItem In loBar.Items
            If liLink >= moLinkBounds.Count Then Exit For
            loLink = moLinkBounds(liLink).Key
            liLink += 1
            Dim liTextLeft As Integer = loLink.X
            If moImageList IsNot Nothing AndAlso loItem.IconIndex >= 0 AndAlso loItem.IconIndex < moImageList.Images.Count Then
              moImageList.Draw(e.Graphics, loLink.X, loLink.Y + (loLink.Height - miIconSize) \ 2, miIconSize, miIconSize, loItem.IconIndex)
            End If
            liTextLeft += miIconSize + 4
            e.Graphics.DrawString(loItem.Text, CType(IIf(loItem Is moHotItem, loHotFont, loLinkFont), Font), loLinkBrush, _
              New RectangleF(liTextLeft, loLink.Y, loLink.Right - liTextLeft, loLink.Height), loFormat)
            If mbShowFocusRect AndAlso Me.Focused AndAlso loItem Is moHotItem Then
              ControlPaint.DrawFocusRectangle(e.Graphics, loLink)
            End If
          Next
          liTop = loBody.Bottom + miMargin
        Next
      End Using
      loFormat.Dispose()
      MyBase.OnPaint(e)
    End Sub

#End Region

#Region " Mouse "

    Private Function ItemAt(ByVal aoPoint As Point) As ExplorerBarLinkItem
      For Each loPair As KeyValuePair(Of Rectangle, ExplorerBarLinkItem) In moLinkBounds
        If loPair.Key.Contains(aoPoint) Then Return loPair.Value
      Next
      Return Nothing
    End Function

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
      Dim loItem As ExplorerBarLinkItem = ItemAt(e.Location)

      MyBase.OnMouseMove(e)
      If loItem IsNot moHotItem Then
        moHotItem = loItem
        If loItem Is Nothing Then
          Me.Cursor = Cursors.Default
        Else
          Me.Cursor = Cursors.Hand
        End If
        If moToolTip IsNot Nothing Then
          If loItem Is Nothing Then
            moToolTip.SetToolTip(Me, "")
          Else
            moToolTip.SetToolTip(Me, loItem.ToolTipText)
          End If
        End If
        Me.Invalidate()
      End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
      MyBase.OnMouseLeave(e)
      If moHotItem IsNot Nothing Then
        moHotItem = Nothing
        Me.Cursor = Cursors.Default
        Me.Invalidate()
      End If
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
      Dim loItem As ExplorerBarLinkItem

      MyBase.OnMouseClick(e)
      If e.Button = MouseButtons.Left Then
        loItem = ItemAt(e.Location)
        If loItem IsNot Nothing Then OnItemClick(New ExplorerBarItemClickEventArgs(loItem))
      End If
    End Sub

    Protected Overridable Sub OnItemClick(ByVal e As ExplorerBarItemClickEventArgs)
      RaiseEvent ItemClick(Me, e)
    End Sub

#End Region

  End Class

End Namespace
