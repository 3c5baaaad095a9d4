' Shows one knowledge-base property as a link that toggles a hidden definition box and resizes the
' control to fit. A second link keeps the property's page in its Tag and opens the bundled manual
' at that page in an external reader. Initialize must run first.
Imports System.IO

Imports Compass.Common
Imports Microsoft.Win32

Friend NotInheritable Class ucPCProperty 

  Friend Sub Initialize(ByVal aiPropertyID As Integer)

    Dim loProp As KBProperty = KnowledgeBase.KBProperty(aiPropertyID)

    lnkProperty.Text = loProp.Text

    lnkMore.Tag = loProp.Page

    txtDefinition.AutoSize = LORDATIX.TextBoxEx.eAutoSize.VertBounds
    txtDefinition.Text = loProp.Definition
    txtDefinition.Visible = False
    
    'adjust height of the pnlTop (won't expand properly as docked)
    pnlTop.Height = lnkProperty.Height + 3

    'adjust height of the user control
    SetHeight()

  End Sub

  Private Sub lnkMore_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMore.LinkClicked
    OpenPDF(CStr(lnkMore.Tag))
  End Sub

  Private Sub lnkProperty_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkProperty.LinkClicked
    txtDefinition.Visible = Not txtDefinition.Visible
    SetHeight()
  End Sub

  Private Sub OpenPDF(ByVal asPage As String)
    Dim loPSI As New ProcessStartInfo
    Dim loKey As RegistryKey
    Dim loProcess As New Process
    ' Finds the reader under App Paths, falling back to a second executable name.
    loKey = Registry.LocalMachine.OpenSubKey( _
          "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\" & _
          "AcroRd32.exe", False)
    If loKey Is Nothing Then
      loKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft" & _
                    "\Windows\CurrentVersion\App Paths\Acrobat.exe", False)
    End If

    If Not loKey Is Nothing Then
      loPSI.FileName = CStr(loKey.GetValue(""))
      loKey.Close()

      ' Quotes are stripped from the page so it cannot end the quoted page= option early; the
      ' document lies under the executable's Data folder.
      loPSI.Arguments = "/n /A ""page=" & Replace(asPage, """", "") & """ """ & _
           Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\Data\IMCP Dec2006.pdf"""
      loProcess.StartInfo = loPSI
      loProcess.Start()
    Else
      MessageBox.Show("Could not find Adobe Acrobat.")
    End If
  End Sub

  ''' <summary>
  ''' Height follows the lowest visible element, definition box or top panel, plus a 10-pixel
  ''' margin.
  ''' </summary>
  Private Sub SetHeight()
    If txtDefinition.Visible Then
      Me.Height = txtDefinition.Bottom + 10
    Else
      Me.Height = pnlTop.Bottom + 10
    End If
  End Sub
End Class
