Imports System.Data.OleDb
Imports System.Windows.Forms

''' <summary>Globals for the Common project </summary>
Public NotInheritable Class Globals

  Public Shared ReadOnly Property VersionNumber() As String
    Get
      Return "1.00.0022"
    End Get
  End Property

  ''' <summary>
  ''' Opens an Access file through the Jet 4.0 OLE DB provider, adding the password part only when
  ''' one is given. Open errors are shown in a message box, not thrown. The result is True when
  ''' the state is not Closed (0). The connection is handed back through aoDBConnection even on
  ''' failure, and the caller must close it.
  ''' </summary>
  Friend Shared Function OpenDatabase( _
      ByRef aoDBConnection As OleDbConnection, _
      ByVal asFile As String, _
      Optional ByVal asPassword As String = "") As Boolean

    Dim lsProviderString As String

    ' Create the connection.
    lsProviderString = _
      "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & asFile & ";"

    ' Check if a password was passed.
    If asPassword.Length > 0 Then
      lsProviderString &= "Jet OLEDB:Database Password=" & asPassword

    End If 'asPassword.Length > 0

    ' Create the OleDBConnection object
    aoDBConnection = New OleDbConnection(lsProviderString)

    ' Open the OleDBConnetion object.
    Try
      aoDBConnection.Open()
    Catch loException As Exception
      MessageBox.Show(loException.ToString)
    End Try

    Return aoDBConnection.State > 0

  End Function

End Class
