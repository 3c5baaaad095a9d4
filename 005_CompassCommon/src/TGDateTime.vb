Imports System.Xml

''' <summary>
''' Container of DateTime Property.
''' </summary>
''' <remarks>Should store datetime as strings according to ISO 8601
''' to avoid problems with conversions between date formats in different
''' languages.  Just need to use "s" so: "2003-12-13T13:45:30" format.
''' </remarks>
Public NotInheritable Class TGDateTime
  Inherits IProperty

#Region " Instance "

#Region " Attributes "

  Private mdValue As DateTime

#End Region

#Region " Constructors "

  Friend Sub New(ByVal aoNode As XmlNode)

    MyBase.miDataType = TypeCode.DateTime

    LoadStructure(aoNode)

    LoadValue(aoNode)

  End Sub

#End Region

#Region " Methods "

  Public Function GetValue() As DateTime
    Return mdValue

  End Function

#Region " Load/Parse/Save "

  Private Sub LoadStructure(ByVal aoNode As XmlNode)
    With aoNode
      MyBase.miID = CInt(.SelectSingleNode("@ID").InnerText)

      MyBase.msName = .SelectSingleNode("@Name").InnerText

      If .SelectSingleNode("@StringID").InnerText.Length > 0 Then
        MyBase.miStringID = CInt( _
          .SelectSingleNode("@StringID").InnerText)

      End If

    End With

  End Sub

  Private Sub LoadValue(ByVal aoNode As XmlNode)
    If aoNode.SelectSingleNode("Value").InnerText.Length > 0 Then
      ' DateTime.Parse uses the current culture. The sortable "s" form written by Save
      ' (yyyy-MM-ddTHH:mm:ss) reads the same under any culture. An empty Value keeps
      ' DateTime.MinValue.
      mdValue = DateTime.Parse(aoNode.SelectSingleNode("Value").InnerText)

    End If

  End Sub

  Friend Overrides Sub Save(ByVal aoParentNode As XmlNode)

    Dim loNode As XmlNode = _
      aoParentNode.SelectSingleNode("Property[@ID=" & _
        CStr(MyBase.miID) & "]")

    ' The "s" format has no fractional seconds or time zone, so milliseconds and Kind are not
    ' saved.
    loNode.SelectSingleNode("Value").InnerText = mdValue.ToString("s")

  End Sub

#End Region

  Public Sub SetValue(ByVal Value As DateTime)
    mdValue = Value

  End Sub

  Public Overloads Function ToString() As String
    ' Uses the current culture's general date and time format, so the display text differs
    ' between machines.
    Return mdValue.ToString()

  End Function

#End Region

#End Region

End Class
