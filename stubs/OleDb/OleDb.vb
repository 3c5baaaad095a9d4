' Stand-in for the parts of System.Data.OleDb that Compass.Common calls (Mono implements none of them).
' It opens the file named by "Data Source=" in the Jet connection string as a SQLite database through
' Mono.Data.Sqlite and runs the code's own SQL on it; a TableDirect or StoredProcedure command reads
' that table or view. Provider and password parts of the connection string are ignored.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

  ''' <summary>A connection to the database file named by Data Source.</summary>
  Public NotInheritable Class OleDbConnection
    Implements IDisposable

    Private ReadOnly msFile As String
    Private moConnection As SqliteConnection

    Public Sub New(ByVal connectionString As String)
      msFile = DataSource(connectionString)
    End Sub

    ''' <summary>The value of the Data Source part of a connection string.</summary>
    Private Shared Function DataSource(ByVal asConnectionString As String) As String
      For Each lsPart As String In asConnectionString.Split(";"c)
        Dim liEq As Integer = lsPart.IndexOf("="c)
        If liEq > 0 AndAlso String.Equals(lsPart.Substring(0, liEq).Trim, "Data Source", StringComparison.OrdinalIgnoreCase) Then
          Return lsPart.Substring(liEq + 1).Trim.Trim(""""c)
        End If
      Next
      Throw New ArgumentException("The connection string names no Data Source.")
    End Function

    ''' <summary>Opens the existing file; a missing or non-database file throws, as Jet does.</summary>
    Public Sub Open()
      Dim lsPath As String = msFile
      If Not IO.File.Exists(lsPath) Then lsPath = msFile.Replace("\"c, IO.Path.DirectorySeparatorChar)
      If Not IO.File.Exists(lsPath) Then
        Throw New InvalidOperationException("Could not find file '" & msFile & "'.")
      End If
      Dim lbHeader(15) As Byte
      Using loStream As New IO.FileStream(lsPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        If loStream.Read(lbHeader, 0, 16) < 16 OrElse Text.Encoding.ASCII.GetString(lbHeader, 0, 15) <> "SQLite format 3" Then
          Throw New InvalidOperationException("Unrecognized database format '" & msFile & "'.")
        End If
      End Using
      moConnection = New SqliteConnection("Data Source=" & lsPath & ";Version=3;Read Only=True;Pooling=False")
      moConnection.Open()
    End Sub

    Public Sub Close()
      If moConnection IsNot Nothing Then
        moConnection.Close()
        moConnection.Dispose()
        moConnection = Nothing
      End If
    End Sub

    Public ReadOnly Property State() As ConnectionState
      Get
        If moConnection Is Nothing Then Return ConnectionState.Closed
        Return moConnection.State
      End Get
    End Property

    Friend ReadOnly Property Engine() As SqliteConnection
      Get
        If moConnection Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
        Return moConnection
      End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
      Close()
    End Sub
  End Class

  ''' <summary>A Text, TableDirect or StoredProcedure command on an OleDbConnection.</summary>
  Public NotInheritable Class OleDbCommand
    Implements IDisposable

    Private msText As String = ""
    Private miType As CommandType = CommandType.Text
    Private moConnection As OleDbConnection

    Public Sub New()
    End Sub

    Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
      msText = cmdText
      moConnection = connection
    End Sub

    Public Property CommandText() As String
      Get
        Return msText
      End Get
      Set(ByVal value As String)
        msText = value
      End Set
    End Property

    Public Property CommandType() As CommandType
      Get
        Return miType
      End Get
      Set(ByVal value As CommandType)
        miType = value
      End Set
    End Property

    Public Property Connection() As OleDbConnection
      Get
        Return moConnection
      End Get
      Set(ByVal value As OleDbConnection)
        moConnection = value
      End Set
    End Property

    ''' <summary>The SQLite command that does the work: the text as given, or every row of the
    ''' named table or view in its stored order.</summary>
    Friend Function CreateEngineCommand() As SqliteCommand
      If moConnection Is Nothing Then Throw New InvalidOperationException("The command has no connection.")
      Dim loCmd As SqliteCommand = moConnection.Engine.CreateCommand()
      If miType = CommandType.Text Then
        loCmd.CommandText = msText
      Else
        loCmd.CommandText = "SELECT * FROM [" & msText.Trim.Trim("["c, "]"c).Replace("]", "]]") & "]"
      End If
      Return loCmd
    End Function

    Public Function ExecuteReader() As OleDbDataReader
      Dim loCmd As SqliteCommand = CreateEngineCommand()
      Return New OleDbDataReader(loCmd, loCmd.ExecuteReader())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
      moConnection = Nothing
    End Sub
  End Class

  ''' <summary>Fills DataSet tables from its SelectCommand.</summary>
  Public NotInheritable Class OleDbDataAdapter
    Implements IDisposable

    Private moSelect As OleDbCommand

    Public Sub New()
    End Sub

    Public Property SelectCommand() As OleDbCommand
      Get
        Return moSelect
      End Get
      Set(ByVal value As OleDbCommand)
        moSelect = value
      End Set
    End Property

    ''' <summary>Adds (or refills) the named table with the command's rows; returns the row count.</summary>
    Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
      If moSelect Is Nothing Then Throw New InvalidOperationException("SelectCommand is not set.")
      Using loCmd As SqliteCommand = moSelect.CreateEngineCommand()
        Using loAdapter As New SqliteDataAdapter(loCmd)
          Return loAdapter.Fill(dataSet, srcTable)
        End Using
      End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
      moSelect = Nothing
    End Sub
  End Class

  ''' <summary>Forward-only reader; the typed getters convert SQLite's Int64/Double/Text values to
  ''' the .NET types Jet would have returned.</summary>
  Public NotInheritable Class OleDbDataReader
    Implements IDisposable

    Private moCommand As SqliteCommand
    Private moReader As SqliteDataReader

    Friend Sub New(ByVal aoCommand As SqliteCommand, ByVal aoReader As SqliteDataReader)
      moCommand = aoCommand
      moReader = aoReader
    End Sub

    Public Function Read() As Boolean
      Return moReader IsNot Nothing AndAlso moReader.Read()
    End Function

    Private Function Value(ByVal ordinal As Integer) As Object
      If moReader Is Nothing Then Throw New InvalidOperationException("The reader is closed.")
      Dim loValue As Object = moReader.GetValue(ordinal)
      If loValue Is Nothing OrElse TypeOf loValue Is DBNull Then
        Throw New InvalidCastException("Column " & ordinal & " holds a null value.")
      End If
      Return loValue
    End Function

    Public Function GetString(ByVal ordinal As Integer) As String
      Return Convert.ToString(Value(ordinal), CultureInfo.InvariantCulture)
    End Function

    Public Function GetFloat(ByVal ordinal As Integer) As Single
      Return Convert.ToSingle(Value(ordinal), CultureInfo.InvariantCulture)
    End Function

    Public Function GetInt16(ByVal ordinal As Integer) As Short
      Return Convert.ToInt16(Value(ordinal), CultureInfo.InvariantCulture)
    End Function

    Public Function GetInt32(ByVal ordinal As Integer) As Integer
      Return Convert.ToInt32(Value(ordinal), CultureInfo.InvariantCulture)
    End Function

    Public Sub Close()
      If moReader IsNot Nothing Then
        moReader.Close()
        moReader = Nothing
      End If
      If moCommand IsNot Nothing Then
        moCommand.Dispose()
        moCommand = Nothing
      End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
      Close()
    End Sub
  End Class

End Namespace
