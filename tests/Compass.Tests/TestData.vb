Imports System.Windows.Forms

' The program finds its Data folder beside its executable (Application.ExecutablePath). Under the
' test runner that executable is the test host, so the host's folder is given a Data link to the
' Data folder the build put beside the tests.
Friend Module TestData

  Private mbLinked As Boolean

  Friend Sub UseProgramData()
    SyncLock GetType(TestData)
      If mbLinked Then Return
      Dim lsLink As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Data")
      Dim lsTarget As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")
      If Path.GetFullPath(lsLink) <> Path.GetFullPath(lsTarget) Then
        Using loLn As Process = Process.Start(New ProcessStartInfo("ln", "-sfn """ & lsTarget & """ """ & lsLink & """") With {.UseShellExecute = False})
          loLn.WaitForExit()
        End Using
      End If
      mbLinked = True
    End SyncLock
  End Sub

End Module
