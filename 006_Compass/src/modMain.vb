' Program entry point and shared globals. Main first looks for another running copy of the same
' executable. If one exists, Main hands it this command line through WM_COPYDATA and ends without
' showing a window. Otherwise it creates the per-user application data folder, opens the event log
' there, loads options into goOptions, enables visual styles and runs frmMain on this thread.
' LogEvent and LogTrace are the shared logging entry points; both do nothing until goEventLog
' exists, and LogTrace also needs goOptions loaded.
Imports LORDATIX
Imports System.Runtime.InteropServices

Friend Module modMain
    Public Const gsTitle As String = "COMPASS"

    Public gsCommandLine() As String
    Public gsPathData As String ' Default folder for data files (and eventually prints)
    Public gsPathAppData As String 'Default folder for options and event log
    ''' <summary>
    ''' Copy of the loaded DefaultPath, set once in Main.
    ''' </summary>
    Public gsDefaultPath As String
    Public goEventLog As LORDATIX.EventLog
    Public goOptions As Options

    Public gsNewLine As String = Environment.NewLine

    ''' <summary>
    ''' Tells the user the program will close and logs the exception at Critical level.
    ''' </summary>
    Private Sub UnhandledExceptionHandler(ByVal sender As Object, ByVal args As UnhandledExceptionEventArgs)
        Dim loException As Exception = args.ExceptionObject
        MessageBox.Show("The application has encountered a serious error and will be shut down." & gsNewLine & loException.Message, "Unhandled Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        LogEvent(loException, LORDATIX.EventLog.eEventType.Critical)
    End Sub

    ''' <summary>
    ''' Handles exceptions on the UI thread: it warns the user and logs at Error level, and the
    ''' program keeps running.
    ''' </summary>
    Private Sub UnhandledGUIExceptionHandler(ByVal sender As Object, ByVal args As Threading.ThreadExceptionEventArgs)
        Dim loException As Exception = args.Exception
        MessageBox.Show("The application has encountered an unhandled error." & gsNewLine & "Please save your work and restart the software.", "Unhandled GUI Exception", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        LogEvent(loException, LORDATIX.EventLog.eEventType.Error)
    End Sub

    Public Sub LogEvent(ByVal aoException As Exception, Optional ByVal aiEventType As LORDATIX.EventLog.eEventType = LORDATIX.EventLog.eEventType.Error)
        If Not goEventLog Is Nothing Then
            goEventLog.AddEvent(aoException, aiEventType)
        End If
    End Sub

    Public Sub LogTrace(ByVal asSource As String, ByVal asMethod As String, ByVal asParameters As String)
        ' Writes only when the log exists and the Trace option is on; Main also passes Trace to
        ' the log's TraceEnabled.
        If Not goEventLog Is Nothing And goOptions.Trace Then
            goEventLog.AddTrace(asSource, asMethod, asParameters)
        End If
    End Sub

#Region "Check for Previous Instance"

    ''' <summary>
    ''' The structure is passed by reference so that its address goes in lParam, as WM_COPYDATA
    ''' expects.
    ''' </summary>
    Private Declare Function SendMessageCopyData Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As COPYDATASTRUCT) As Integer
    Public Const WM_COPYDATA As Integer = &H4A
    Public Structure COPYDATASTRUCT
        Public dwData As IntPtr
        Public cbData As Int32
        Public lpData As IntPtr
    End Structure

    Private Function CheckPreviousInstance() As Boolean
        'This routine checks if an instance is already running. And if it is, send the command line arguments to it.
        Dim lbFound As Boolean = False

        Dim loThisProcess As Process = Process.GetCurrentProcess
        Dim loOther As Process
        ' Matches by process name and then by full executable path, so a different program with
        ' the same name is ignored; every matching copy is sent the arguments. The joined string
        ' starts with this program's path, for example C:\App\Compass.exe|C:\Data\Mix1.cmpgrd.
        For Each loOther In Process.GetProcessesByName(loThisProcess.ProcessName)
            If loOther.Id <> loThisProcess.Id AndAlso _
               loOther.MainModule.FileName = loThisProcess.MainModule.FileName Then
                SendStringData(loOther.MainWindowHandle, String.Join("|", Environment.GetCommandLineArgs))
                lbFound = True
            End If
        Next
        Return lbFound
    End Function

    Public Sub SendStringData(ByVal aiHandle As IntPtr, ByVal asData As String)
        Dim loCData As COPYDATASTRUCT
        ' A process with no main window reports a zero handle, so nothing is sent to it.
        If aiHandle.ToInt32 > 0 Then
            With loCData
                ' Byte count of the UTF-16 text without a terminator: "a|b" gives 6.
                .cbData = asData.Length * 2
                .lpData = Marshal.StringToHGlobalUni(asData)
            End With
            ' SendMessage returns only after the receiver has handled the message, which is why
            ' the unmanaged copy can be freed on the next line.
            SendMessageCopyData(aiHandle, WM_COPYDATA, 0, loCData)
            Marshal.FreeHGlobal(loCData.lpData)
        End If
    End Sub

#End Region

    <STAThread()> Public Sub Main(ByVal asParameters() As String)
        Try
            If Not CheckPreviousInstance() Then
                ' Registered before any form exists, so UI-thread exceptions from frmMain reach
                ' the handler.
                AddHandler Application.ThreadException, AddressOf UnhandledGUIExceptionHandler
                'Application data path
                gsPathAppData = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\The Prisavia Group\Compass\"
                ' Created first because the event log and the options file both live in this
                ' folder.
                If Not IO.Directory.Exists(gsPathAppData) Then
                    IO.Directory.CreateDirectory(gsPathAppData)
                End If
                goEventLog = New LORDATIX.EventLog(gsPathAppData & "EventLog.xml")
                ' Must come before the next two lines and any LogTrace call, all of which read
                ' goOptions.
                Options.LoadOptions()
                gsDefaultPath = goOptions.DefaultPath
                goEventLog.TraceEnabled = goOptions.Trace

                gsCommandLine = Environment.GetCommandLineArgs()

                ' Visual styles must be enabled before the first control is created, that is,
                ' before frmMain below.
                If Windows.Forms.OSFeature.Feature.IsPresent(System.Windows.Forms.OSFeature.Themes) Then
                    Application.EnableVisualStyles()
                    Application.DoEvents()
                End If

                Application.Run(New frmMain)
            End If

        Catch ex As Exception
            ' Failures before goEventLog exists are only shown, because LogEvent skips logging
            ' then.
            MessageBox.Show(ex.ToString, "Main")
            LogEvent(ex)
        End Try
    End Sub
End Module
