' Holds a plain text property that is read from an XML Property element's Value child and written
' back to it by Save, with no units, range or number formatting.
Option Explicit On
Option Strict On

Public NotInheritable Class TGString
	Inherits IProperty

	Private msValue As String = ""

#Region " Constructors/Destructors "

	Friend Sub New(ByVal aoNode As Xml.XmlNode)
		MyBase.New()
		Me.miDataType = TypeCode.String
		Me.mbHasUnits = False

    '  Set property characteristics
    LoadStructure(aoNode)

    '  Set property value
    LoadValue(aoNode)

	End Sub

#End Region

#Region " Public Methods (all read only) "

	Public Function GetValue() As String
		Return msValue
	End Function

#End Region

#Region " Loading and Saving "

	Private Sub LoadStructure(ByVal aoNode As Xml.XmlNode)

		With aoNode

			Me.miID = CInt(.SelectSingleNode("@ID").InnerText)
			Me.msName = .SelectSingleNode("@Name").InnerText

			If .SelectSingleNode("@StringID").InnerText.Length > 0 Then
				Me.miStringID = CInt(.SelectSingleNode("@StringID").InnerText)
			End If

		End With

	End Sub

	Private Sub LoadValue(ByVal aoNode As Xml.XmlNode)
		' The text is kept verbatim, including an empty Value.
		Me.msValue = aoNode.SelectSingleNode("Value").InnerText
	End Sub

	Friend Overrides Sub Save(ByVal aoParentNode As Xml.XmlNode)
		Dim lo As Xml.XmlNode

		' The Property element with this ID and a Value child must already exist; its text is
		' replaced.
		lo = aoParentNode.SelectSingleNode("Property[@ID=" & CStr(Me.miID) & "]")
		lo.SelectSingleNode("Value").InnerText = Me.msValue

	End Sub

#End Region

#Region " Public Methods (writable) "

	Public Sub SetValue(ByVal Value As String)
		msValue = Value
	End Sub

	''' <summary>
	''' Returns the raw stored text with no formatting.
	''' </summary>
	Public Overloads Function ToString() As String
		Return msValue
	End Function

#End Region

End Class
