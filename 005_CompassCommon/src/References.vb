' Formats literature references stored in an XML file packed inside the knowledge base zip. Each
' public method first calls Initialize, which loads that XML into the shared moXML once and reuses
' it afterwards. A reference is found by its numeric ID and written as a PDF paragraph, inserted
' into a rich text box, or returned as a string. The rich text and string forms share one layout,
' and the PDF form uses its own.
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
Imports System.IO
Imports C1.C1Zip
Imports LORDATIX.PDF

''' <summary>
''' Literature references of the knowledge base.
''' </summary>
Public NotInheritable Class References
  ''' <summary>
  ''' Kept for the life of the process once loaded. If the zip file is absent it stays Nothing, so
  ''' the lookups below need that file to exist.
  ''' </summary>
  Shared moXML As XmlDocument

  Private Shared Sub Initialize()
    Dim lsPath As String = Path.GetDirectoryName(Application.ExecutablePath) & "\Data\KnowledgeBase.zip"

    ' Because of the Nothing check, the archive is opened and parsed only once.
    If moXML Is Nothing AndAlso File.Exists(lsPath) Then

      Dim loZip As C1ZipFile = New C1ZipFile(lsPath)
      loZip.Password = "<zip-password>"
      Dim loStream As Stream = loZip.Entries("ttrefdb.xml").OpenReader
      moXML = New XmlDocument
      ' With no resolver set, external resources named in the XML are not fetched while it loads.
      moXML.XmlResolver = Nothing
      moXML.Load(loStream)
      loStream.Close()
      loStream = Nothing

      loZip.Close()
      loZip = Nothing

    End If

  End Sub

  ''' <summary>
  ''' Write the reference text to the PDF
  ''' </summary>
  Public Shared Sub ToPDF(ByVal aiID As Integer, ByVal aoPDF As PDFDocument)
    Dim loNode As XmlNode
    Dim lsText As String

    Initialize()

    ' Record[ID=n] selects the record whose ID child element equals n.
    loNode = moXML.SelectSingleNode("ttrefdb/tbl_References/Record[ID=" & aiID.ToString & "]")
    ' Unlike the other forms, this one always writes publisher and year, even when they are empty,
    ' so ID 7 gives "7 - Title, Publisher, Year.".
    lsText = aiID.ToString & " - "
    lsText &= loNode.SelectSingleNode("Title").InnerText & ", "
    lsText &= loNode.SelectSingleNode("Publisher").InnerText & ", "
    lsText &= loNode.SelectSingleNode("Year").InnerText & "."
    aoPDF.AddParagraph(lsText, eStyle.Reference)

  End Sub

  ''' <summary>
  ''' Writes the reference text to the rich text box
  ''' </summary>
  Public Shared Sub ToRichText(ByVal aoRichTextBox As RichTextBox, ByVal aiID As Integer)
    Dim loNode As XmlNode

    Initialize()

    loNode = moXML.SelectSingleNode("ttrefdb/tbl_References/Record[ID=" & aiID.ToString & "]")
    ' Each SelectedText assignment inserts at the caret and moves past the inserted text, so the
    ' parts appear in the order they are written.
    aoRichTextBox.SelectedText = Chr(34) & loNode.SelectSingleNode("Title").InnerText & "."""
    ' The country name comes from tbl_Countries in the same document, matched on the reference's
    ' CountryID.
    If loNode.SelectSingleNode("CountryID").InnerText.Length > 0 Then aoRichTextBox.SelectedText = ", " & loNode.OwnerDocument.SelectSingleNode("ttrefdb/tbl_Countries/Record[ID=" & loNode.SelectSingleNode("CountryID").InnerText & "]/Country").InnerText
    If loNode.SelectSingleNode("Publisher").InnerText.Length > 0 Then aoRichTextBox.SelectedText = ", " & loNode.SelectSingleNode("Publisher").InnerText
    If loNode.SelectSingleNode("Year").InnerText.Length > 0 Then aoRichTextBox.SelectedText = ", " & loNode.SelectSingleNode("Year").InnerText
    If loNode.SelectSingleNode("URL").InnerText.Length > 0 Then aoRichTextBox.SelectedText = " (" & loNode.SelectSingleNode("URL").InnerText & ")"
    aoRichTextBox.SelectedText = "."
  End Sub

  ''' <summary>
  ''' Returns the reference text
  ''' </summary>
  Public Shared Function ToText(ByVal aiID As Integer) As String
    Dim loResult As New StringBuilder
    Dim loNode As XmlNode

    Initialize()

    loNode = moXML.SelectSingleNode("ttrefdb/tbl_References/Record[ID=" & aiID.ToString & "]")
    ' Empty optional fields are left out together with their separators, so a record with only
    ' title T and year 1999 yields "T.", 1999.
    loResult.Append(Chr(34) & loNode.SelectSingleNode("Title").InnerText & ".""")
    If loNode.SelectSingleNode("CountryID").InnerText.Length > 0 Then loResult.Append(", " & loNode.OwnerDocument.SelectSingleNode("ttrefdb/tbl_Countries/Record[ID=" & loNode.SelectSingleNode("CountryID").InnerText & "]/Country").InnerText)
    If loNode.SelectSingleNode("Publisher").InnerText.Length > 0 Then loResult.Append(", " & loNode.SelectSingleNode("Publisher").InnerText)
    If loNode.SelectSingleNode("Year").InnerText.Length > 0 Then loResult.Append(", " & loNode.SelectSingleNode("Year").InnerText)
    If loNode.SelectSingleNode("URL").InnerText.Length > 0 Then loResult.Append(" (" & loNode.SelectSingleNode("URL").InnerText & ")")
    loResult.Append(".")

    Return loResult.ToString

  End Function
End Class
