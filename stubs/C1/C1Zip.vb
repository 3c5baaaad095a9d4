' Stand-in for ComponentOne's C1Zip archive classes, written from the program's calls; not the vendor's code.
' Works over System.IO.Compression. The archive file is opened for each operation and closed again,
' so no file stays locked between calls.

Imports System.IO
Imports System.IO.Compression

Namespace C1.C1Zip

    Public Class C1ZipFile

        Private msFileName As String
        Private msPassword As String = ""
        Private moEntries As C1ZipEntryCollection

        Public Sub New()
            moEntries = New C1ZipEntryCollection(Me)
        End Sub

        ' Opens an existing archive.
        Public Sub New(ByVal fileName As String)
            Me.New()
            Open(fileName)
        End Sub

        ' With create = True a new empty archive replaces any file of that name.
        Public Sub New(ByVal fileName As String, ByVal create As Boolean)
            Me.New()
            If create Then
                Me.Create(fileName)
            Else
                Open(fileName)
            End If
        End Sub

        Public Sub Open(ByVal fileName As String)
            If Not File.Exists(fileName) Then
                Throw New FileNotFoundException("Zip file not found.", fileName)
            End If
            If Not IsZipFile(fileName) Then
                Throw New IOException("Not a zip file: " & fileName)
            End If
            msFileName = fileName
        End Sub

        Private Sub Create(ByVal fileName As String)
            Using loFile As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                Using loArchive As New ZipArchive(loFile, ZipArchiveMode.Create)
                End Using
            End Using
            msFileName = fileName
        End Sub

        Public Sub Close()
            msFileName = Nothing
        End Sub

        ' The archives used are not encrypted; the password is kept but not needed.
        Public Property Password() As String
            Get
                Return msPassword
            End Get
            Set(ByVal value As String)
                msPassword = value
            End Set
        End Property

        Public ReadOnly Property Entries() As C1ZipEntryCollection
            Get
                Return moEntries
            End Get
        End Property

        Friend ReadOnly Property FileName() As String
            Get
                If msFileName Is Nothing Then
                    Throw New InvalidOperationException("No zip file is open.")
                End If
                Return msFileName
            End Get
        End Property

        Public Shared Function IsZipFile(ByVal fileName As String) As Boolean
            If fileName Is Nothing OrElse Not File.Exists(fileName) Then Return False
            Try
                Using loFile As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Using loArchive As New ZipArchive(loFile, ZipArchiveMode.Read)
                        Dim liCount As Integer = loArchive.Entries.Count
                    End Using
                End Using
                Return True
            Catch
                Return False
            End Try
        End Function

    End Class

    Public Class C1ZipEntryCollection

        Private moZip As C1ZipFile

        Friend Sub New(ByVal zip As C1ZipFile)
            moZip = zip
        End Sub

        ' Returns Nothing when the archive holds no entry of that name.
        Default Public ReadOnly Property Item(ByVal name As String) As C1ZipEntry
            Get
                Using loFile As New FileStream(moZip.FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Using loArchive As New ZipArchive(loFile, ZipArchiveMode.Read)
                        If FindEntry(loArchive, name) Is Nothing Then Return Nothing
                    End Using
                End Using
                Return New C1ZipEntry(moZip, name)
            End Get
        End Property

        ' Returns a stream whose content becomes the entry (replacing one of the same name)
        ' when the stream is closed.
        Public Function OpenWriter(ByVal entryName As String, ByVal useDateTime As Boolean) As Stream
            ' Nothing written through this stream is ever encrypted, and Password is never read.
            ' The library encrypts the entries it adds when a password is set.
            Return New ZipEntryWriter(moZip.FileName, entryName)
        End Function

        ' Writes the entry's content to destFileName, replacing that file.
        Public Sub Extract(ByVal entryName As String, ByVal destFileName As String)
            Using loFile As New FileStream(moZip.FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using loArchive As New ZipArchive(loFile, ZipArchiveMode.Read)
                    Dim loEntry As ZipArchiveEntry = FindEntry(loArchive, entryName)
                    If loEntry Is Nothing Then
                        Throw New ArgumentException("Entry not found in zip file: " & entryName)
                    End If
                    Using loIn As Stream = loEntry.Open()
                        Using loOut As New FileStream(destFileName, FileMode.Create, FileAccess.Write)
                            loIn.CopyTo(loOut)
                        End Using
                    End Using
                End Using
            End Using
        End Sub

        Friend Shared Function FindEntry(ByVal archive As ZipArchive, ByVal name As String) As ZipArchiveEntry
            For Each loEntry As ZipArchiveEntry In archive.Entries
                If String.Equals(loEntry.FullName.Replace("\", "/"), name.Replace("\", "/"), StringComparison.OrdinalIgnoreCase) Then
                    Return loEntry
                End If
            Next
            Return Nothing
        End Function

    End Class

    Public Class C1ZipEntry

        Private moZip As C1ZipFile
        Private msName As String

        Friend Sub New(ByVal zip As C1ZipFile, ByVal name As String)
            moZip = zip
            msName = name
        End Sub

        ' The entry is read into memory, so the archive is closed again at once.
        Public Function OpenReader() As Stream
            Dim loResult As New MemoryStream()
            Using loFile As New FileStream(moZip.FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using loArchive As New ZipArchive(loFile, ZipArchiveMode.Read)
                    Dim loEntry As ZipArchiveEntry = C1ZipEntryCollection.FindEntry(loArchive, msName)
                    If loEntry Is Nothing Then
                        Throw New ArgumentException("Entry not found in zip file: " & msName)
                    End If
                    Using loIn As Stream = loEntry.Open()
                        loIn.CopyTo(loResult)
                    End Using
                End Using
            End Using
            loResult.Position = 0
            Return loResult
        End Function

    End Class

    ' Collects what is written and stores it as the entry when closed.
    Friend Class ZipEntryWriter
        Inherits MemoryStream

        Private msFileName As String
        Private msEntryName As String
        Private mbCommitted As Boolean

        Friend Sub New(ByVal fileName As String, ByVal entryName As String)
            msFileName = fileName
            msEntryName = entryName
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso Not mbCommitted Then
                mbCommitted = True
                Commit()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private Sub Commit()
            Dim lbData() As Byte = Me.ToArray()
            Using loFile As New FileStream(msFileName, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                Dim loMode As ZipArchiveMode = ZipArchiveMode.Update
                If loFile.Length = 0 Then loMode = ZipArchiveMode.Create
                Using loArchive As New ZipArchive(loFile, loMode)
                    If loMode = ZipArchiveMode.Update Then
                        Dim loOld As ZipArchiveEntry = C1ZipEntryCollection.FindEntry(loArchive, msEntryName)
                        If loOld IsNot Nothing Then loOld.Delete()
                    End If
                    Dim loEntry As ZipArchiveEntry = loArchive.CreateEntry(msEntryName, CompressionLevel.Optimal)
                    Using loOut As Stream = loEntry.Open()
                        loOut.Write(lbData, 0, lbData.Length)
                    End Using
                End Using
            End Using
        End Sub

    End Class

End Namespace
