' Driving.vb: the clicks, keystrokes and answers of a person, and the looks into grids, saved
' projects and reports, shared by the tests that drive the program's windows and modules.
Imports System.Reflection
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Friend Module Driving

  ''' <summary>Runs aoAnswer on the next modal window the program shows (a dialog or a message box).</summary>
  Friend Sub AnswerNextDialog(ByVal aoAnswer As Action(Of Form))
    Dim loTimer As New Timer With {.Interval = 100}
    AddHandler loTimer.Tick, Sub()
                               For Each loForm As Form In System.Windows.Forms.Application.OpenForms
                                 If loForm.Modal Then
                                   loTimer.Stop()
                                   aoAnswer(loForm)
                                   Return
                                 End If
                               Next
                             End Sub
    loTimer.Start()
  End Sub

  ''' <summary>Answers the next message box the program shows with the given button.</summary>
  Friend Sub AnswerNextMessageBox(ByVal aeResult As DialogResult)
    AnswerNextDialog(Sub(f) f.DialogResult = aeResult)
  End Sub

  ''' <summary>What a modal window says: a message box's text, else the window's title.</summary>
  Friend Function DialogText(ByVal aoForm As Form) As String
    Dim loText As FieldInfo = aoForm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
    Return If(loText Is Nothing, aoForm.Text, CStr(loText.GetValue(aoForm)))
  End Function

  Friend Sub Click(ByVal aoButton As Button)
    Assert.True(aoButton.Enabled, aoButton.Name & " is disabled")
    aoButton.PerformClick()
    System.Windows.Forms.Application.DoEvents()
  End Sub

  ''' <summary>Calls a control's protected On... method: the event a person's action raises.</summary>
  Friend Sub Raise(ByVal aoControl As Object, ByVal asMethod As String, ByVal aoArgs As Object)
    Dim loMethod As MethodInfo = Nothing
    Dim loType As Type = aoControl.GetType()
    While loMethod Is Nothing AndAlso loType IsNot Nothing
      loMethod = loType.GetMethod(asMethod, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
      loType = loType.BaseType
    End While
    loMethod.Invoke(aoControl, New Object() {aoArgs})
    System.Windows.Forms.Application.DoEvents()
  End Sub

  ''' <summary>Types a value into a grid cell, as the grid's editor stores the text when the edit ends.</summary>
  Friend Sub EditCell(ByVal aoGrid As C1FlexGrid, ByVal aiRow As Integer, ByVal aiCol As Integer, ByVal asValue As String)
    aoGrid.Row = aiRow
    aoGrid.Col = aiCol
    aoGrid.Item(aiRow, aiCol) = asValue
    System.Windows.Forms.Application.DoEvents()
  End Sub

  Friend Function Cell(ByVal aoGrid As C1FlexGrid, ByVal aiRow As Integer, ByVal aiCol As Integer) As String
    Return CStr(aoGrid.Item(aiRow, aiCol))
  End Function

  Friend Function Number(ByVal asText As String) As Double
    Return Double.Parse(asText, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture)
  End Function

  ''' <summary>A new empty folder under the temporary folder.</summary>
  Friend Function NewFolder(ByVal asPrefix As String) As String
    Dim lsFolder As String = Path.Combine(Path.GetTempPath(), asPrefix & Guid.NewGuid.ToString("N"))
    Directory.CreateDirectory(lsFolder)
    Return lsFolder
  End Function

  ''' <summary>The Project.xml inside a saved project file.</summary>
  Friend Function SavedXml(ByVal asFile As String) As XmlDocument
    Dim loDoc As New XmlDocument()
    Dim loZip As New C1.C1Zip.C1ZipFile()
    loZip.Open(asFile)
    Using loStream As Stream = loZip.Entries("Project.xml").OpenReader()
      loDoc.Load(loStream)
    End Using
    loZip.Close()
    Return loDoc
  End Function

  ''' <summary>The text of a PDF report, as pdftotext reads it (asOptions before the file).</summary>
  Friend Function PdfToText(ByVal asFile As String, Optional ByVal asOptions As String = "") As String
    Dim loText As Process = Process.Start(New ProcessStartInfo("pdftotext", asOptions & """" & asFile & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
    Dim lsText As String = loText.StandardOutput.ReadToEnd()
    loText.WaitForExit()
    Return lsText
  End Function

End Module
