' Stand-in for the maker's utility library: SendMessage and FileLibrary (window and shell helpers),
' written from the program's calls; not the vendor's code.
' No Windows API is called: the work is done through the program's own controls and files.

Imports System.Xml

Namespace LORDATIX

  ''' <summary>Window messages, as the pages send them to their own controls.</summary>
  Public NotInheritable Class SendMessage

    Private Const WM_SETREDRAW As Integer = &HB

    ' Controls stopped by WM_SETREDRAW 0.
    Private Shared moStopped As New List(Of Control)

    ''' <summary>
    ''' Handles WM_SETREDRAW for the control behind hWnd through the control itself: wParam 0
    ''' suspends its layout, so children added or removed meanwhile are not arranged and redrawn
    ''' one by one; nonzero resumes it and lays the control out once (the caller then refreshes).
    ''' Other messages, and handles that are not controls of this program, are ignored. Returns 0.
    ''' </summary>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
      Dim loControl As Control

      If wMsg <> WM_SETREDRAW Then Return 0
      loControl = Control.FromHandle(hWnd)
      If loControl Is Nothing Then Return 0
      If wParam = 0 Then
        If Not moStopped.Contains(loControl) Then
          moStopped.Add(loControl)
          loControl.SuspendLayout()
        End If
      ElseIf moStopped.Contains(loControl) Then
        moStopped.Remove(loControl)
        loControl.ResumeLayout(True)
      End If
      Return 0
    End Function

  End Class

  ''' <summary>File and window helpers of the main window.</summary>
  Public NotInheritable Class FileLibrary

    ''' <summary>
    ''' Adds a file to the desktop's list of recently used documents: the freedesktop.org list
    ''' (recently-used.xbel in the user's data folder), which is what this machine has.
    ''' </summary>
    Public Shared Sub AddToRecentDocs(ByVal asPath As String)
      Const XBEL_BOOKMARK As String = "http://www.freedesktop.org/standards/desktop-bookmarks"
      Const XBEL_MIME As String = "http://www.freedesktop.org/standards/shared-mime-info"
      Dim lsFolder As String
      Dim lsList As String
      Dim lsHref As String
      Dim lsNow As String
      Dim loDocument As New XmlDocument
      Dim loBookmark As XmlElement
      Dim loElement As XmlElement
      Dim loApplication As XmlElement
      Dim lsApplication As String

      If asPath Is Nothing OrElse asPath.Length = 0 Then Return
      Try
        lsFolder = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        If lsFolder Is Nothing OrElse lsFolder.Length = 0 Then
          lsFolder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        End If
        lsList = IO.Path.Combine(lsFolder, "recently-used.xbel")
        lsHref = New Uri(IO.Path.GetFullPath(asPath)).AbsoluteUri
        lsNow = DateTime.UtcNow.ToString("yyyy-MM-dd\THH:mm:ss.ffffff\Z", Globalization.CultureInfo.InvariantCulture)
        lsApplication = IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)

        If IO.File.Exists(lsList) Then loDocument.Load(lsList)
        If loDocument.DocumentElement Is Nothing OrElse loDocument.DocumentElement.Name <> "xbel" Then
          loDocument = New XmlDocument
          loDocument.AppendChild(loDocument.CreateXmlDeclaration("1.0", "UTF-8", Nothing))
          loElement = loDocument.CreateElement("xbel")
          loElement.SetAttribute("version", "1.0")
          loElement.SetAttribute("xmlns:bookmark", XBEL_BOOKMARK)
          loElement.SetAttribute("xmlns:mime", XBEL_MIME)
          loDocument.AppendChild(loElement)
        End If

        ' One bookmark per file: an existing one is replaced, keeping the date it was first added.
        loBookmark = Nothing
        For Each loNode As XmlNode In loDocument.DocumentElement.SelectNodes("bookmark")
          If CType(loNode, XmlElement).GetAttribute("href") = lsHref Then loBookmark = CType(loNode, XmlElement)
        Next
        If loBookmark Is Nothing Then
          loBookmark = loDocument.CreateElement("bookmark")
          loBookmark.SetAttribute("href", lsHref)
          loBookmark.SetAttribute("added", lsNow)
          loDocument.DocumentElement.AppendChild(loBookmark)
        Else
          loBookmark.RemoveAll()
          loBookmark.SetAttribute("href", lsHref)
          loBookmark.SetAttribute("added", lsNow)
        End If
        loBookmark.SetAttribute("modified", lsNow)
        loBookmark.SetAttribute("visited", lsNow)

        loElement = loDocument.CreateElement("info")
        loBookmark.AppendChild(loElement)
        loElement = CType(loElement.AppendChild(loDocument.CreateElement("metadata")), XmlElement)
        loElement.SetAttribute("owner", "http://freedesktop.org")
        CType(loElement.AppendChild(loDocument.CreateElement("mime", "mime-type", XBEL_MIME)), XmlElement).SetAttribute("type", "application/octet-stream")
        loApplication = loDocument.CreateElement("bookmark", "application", XBEL_BOOKMARK)
        loApplication.SetAttribute("name", lsApplication)
        loApplication.SetAttribute("exec", "'" & lsApplication & " %u'")
        loApplication.SetAttribute("modified", lsNow)
        loApplication.SetAttribute("count", "1")
        loElement.AppendChild(loDocument.CreateElement("bookmark", "applications", XBEL_BOOKMARK)).AppendChild(loApplication)

        IO.Directory.CreateDirectory(lsFolder)
        ' Written without a byte order mark, as the desktop's readers expect.
        Using loWriter As New IO.StreamWriter(lsList, False, New Text.UTF8Encoding(False))
          loDocument.Save(loWriter)
        End Using
      Catch ex As IO.IOException
        ' Like the shell's list, a list that cannot be written is left alone.
      Catch ex As UnauthorizedAccessException
      Catch ex As XmlException
      End Try
    End Sub

    ''' <summary>
    ''' The bounds the form behind hWnd has when it is neither maximized nor minimized. False when
    ''' hWnd is not a form of this program.
    ''' </summary>
    Public Shared Function GetWindowNormalBounds(ByVal hWnd As IntPtr, ByRef aoBounds As Rectangle) As Boolean
      Dim loForm As Form = TryCast(Control.FromHandle(hWnd), Form)

      If loForm Is Nothing Then Return False
      If loForm.WindowState = FormWindowState.Normal Then
        aoBounds = loForm.DesktopBounds
      Else
        aoBounds = loForm.RestoreBounds
      End If
      Return True
    End Function

  End Class

End Namespace
