' Stand-in for the maker's utility library: MRU (the recent-files list on the File menu), written
' from the program's calls; not the vendor's code.

Namespace LORDATIX

  ''' <summary>
  ''' Keeps a list of recently used files, newest first, and shows them as numbered items in the
  ''' File menu in place of a placeholder item. Clicking one raises ItemClicked with its path.
  ''' </summary>
  Public Class MRU

    Private moParentMenu As MenuItem
    Private moPlaceholder As MenuItem
    Private moFiles As New List(Of String)
    Private moMenuItems As New Dictionary(Of MenuItem, String)
    Private msCurrentPath As String = ""
    Private miMaxDisplay As Integer = 4
    Private mbShowFullPaths As Boolean = True

    ''' <summary>Raised when a recent-file item of the menu is clicked.</summary>
    Public Event ItemClicked(ByVal asFile As String)

    ''' <summary>aoParentMenu holds the list; it is shown where aoPlaceholder stands.</summary>
    Public Sub New(ByVal aoParentMenu As MenuItem, ByVal aoPlaceholder As MenuItem)
      moParentMenu = aoParentMenu
      moPlaceholder = aoPlaceholder
      RebuildMenu()
    End Sub

    ''' <summary>The folder that relative paths given to AddFile are taken from.</summary>
    Public Property CurrentPath() As String
      Get
        Return msCurrentPath
      End Get
      Set(ByVal Value As String)
        msCurrentPath = Value
      End Set
    End Property

    ''' <summary>How many files the list keeps and shows; older ones drop off.</summary>
    Public Property MaxDisplay() As Integer
      Get
        Return miMaxDisplay
      End Get
      Set(ByVal Value As Integer)
        miMaxDisplay = Math.Max(0, Value)
        Trim()
        RebuildMenu()
      End Set
    End Property

    ''' <summary>True shows each file's full path on the menu; False only its name.</summary>
    Public Property ShowFullPaths() As Boolean
      Get
        Return mbShowFullPaths
      End Get
      Set(ByVal Value As Boolean)
        mbShowFullPaths = Value
        RebuildMenu()
      End Set
    End Property

    ''' <summary>The files, newest first.</summary>
    Public ReadOnly Property Files() As String()
      Get
        Return moFiles.ToArray()
      End Get
    End Property

    ''' <summary>Puts a file at the top of the list (moving it there if it is already listed).</summary>
    Public Sub AddFile(ByVal asFile As String)
      Dim lsFile As String

      If asFile Is Nothing OrElse asFile.Trim.Length = 0 Then Return
      lsFile = asFile.Trim
      If Not IO.Path.IsPathRooted(lsFile) AndAlso msCurrentPath.Length > 0 Then
        lsFile = IO.Path.GetFullPath(IO.Path.Combine(msCurrentPath, lsFile))
      End If
      For i As Integer = moFiles.Count - 1 To 0 Step -1
        If String.Compare(moFiles(i), lsFile, StringComparison.OrdinalIgnoreCase) = 0 Then moFiles.RemoveAt(i)
      Next
      moFiles.Insert(0, lsFile)
      Trim()
      RebuildMenu()
    End Sub

    Private Sub Trim()
      While moFiles.Count > miMaxDisplay
        moFiles.RemoveAt(moFiles.Count - 1)
      End While
    End Sub

    ''' <summary>Replaces the menu's recent-file items with the current list.</summary>
    Private Sub RebuildMenu()
      Dim loItem As MenuItem
      Dim liIndex As Integer
      Dim lsShown As String

      For Each loItem In moMenuItems.Keys
        RemoveHandler loItem.Click, AddressOf MenuItem_Click
        moParentMenu.MenuItems.Remove(loItem)
      Next
      moMenuItems.Clear()

      ' The placeholder stands in for an empty list, greyed; it is hidden while files are listed.
      moPlaceholder.Visible = (moFiles.Count = 0)
      moPlaceholder.Enabled = False
      liIndex = moParentMenu.MenuItems.IndexOf(moPlaceholder) + 1
      For i As Integer = 0 To moFiles.Count - 1
        If mbShowFullPaths Then
          lsShown = moFiles(i)
        Else
          lsShown = IO.Path.GetFileName(moFiles(i))
        End If
        loItem = New MenuItem("&" & (i + 1).ToString & " " & lsShown.Replace("&", "&&"))
        AddHandler loItem.Click, AddressOf MenuItem_Click
        moParentMenu.MenuItems.Add(liIndex + i, loItem)
        moMenuItems.Add(loItem, moFiles(i))
      Next
    End Sub

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
      Dim lsFile As String = Nothing

      If moMenuItems.TryGetValue(CType(sender, MenuItem), lsFile) Then RaiseEvent ItemClicked(lsFile)
    End Sub

  End Class

End Namespace
