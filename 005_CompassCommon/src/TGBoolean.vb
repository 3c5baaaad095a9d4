' Holds one Boolean property read from an XML Property element: the constructor records the type,
' reads the ID, name and optional string-table index, then the Value element, and Save writes the
' value back into the same element found by ID under a parent node.
Imports System.Xml

''' <summary>
''' Container for Boolean Property.
''' </summary>
Public NotInheritable Class TGBoolean
  Inherits IProperty

#Region " Instance "

#Region " Attributes "

  ''' <summary>
  ''' The minimum value the actual value takes on
  ''' </summary>
  Private miMin As Integer
  ''' <summary>
  ''' The maximum value the actual value takes on
  ''' </summary>
  Private miMax As Integer

  Private mbValue As Boolean

#End Region

#Region " Constructors "

  Friend Sub New(ByVal aoNode As XmlNode)
    MyBase.miDataType = TypeCode.Boolean

    LoadStructure(aoNode)

    LoadValue(aoNode)

  End Sub

#End Region

#Region " Methods "

  Public Function GetValue() As Boolean
    Return mbValue

  End Function

#Region " Load/Parse/Save "

  Private Sub LoadStructure(ByVal aoNode As XmlNode)
    With aoNode
      ' The attribute text is converted to Integer implicitly; StringID is taken only when
      ' non-empty, otherwise it stays 0 and Name falls back to msName.
      MyBase.miID = .SelectSingleNode("@ID").InnerText
      MyBase.msName = .SelectSingleNode("@Name").InnerText
      If .SelectSingleNode("@StringID").InnerText.Length > 0 Then
        MyBase.miStringID = _
          .SelectSingleNode("@StringID").InnerText

      End If

    End With

  End Sub

  Private Sub LoadValue(ByVal aoNode As XmlNode)
    ' An empty Value element leaves the field at False.
    If aoNode.SelectSingleNode("Value").InnerText.Length > 0 Then
      mbValue = aoNode.SelectSingleNode("Value").InnerText

    End If

  End Sub

  Friend Overrides Sub Save(ByVal aoParentNode As XmlNode)
    Dim loNode As XmlNode = _
      aoParentNode.SelectSingleNode("Property[@ID=" & _
        CStr(MyBase.miID) & "]")

    ' The Boolean is converted implicitly to "True" or "False", which LoadValue can read back.
    loNode.SelectSingleNode("Value").InnerText = mbValue

  End Sub

#End Region

  Public Sub SetValue(ByVal Value As Boolean)
    mbValue = Value

  End Sub

  ''' <summary>
  ''' Declared with Overloads, so a call made through an Object reference still reaches
  ''' Object.ToString rather than this "Yes"/"No" text.
  ''' </summary>
  Public Overloads Function ToString() As String
    If mbValue Then
      Return "Yes"

    End If

    Return "No"

  End Function

#End Region

#End Region

End Class
