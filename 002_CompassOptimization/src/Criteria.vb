' Keeps criteria in a dictionary keyed by each criterion's Key string. It loads them from XML
' nodes and saves them back by replacing the target node's children with one filled template per
' criterion.
Imports Compass.Common

Friend NotInheritable Class Criteria

	Inherits Collections.DictionaryBase

#Region "Constructor"

	Friend Sub New(ByVal aoNodeList As Xml.XmlNodeList)

		Dim loNode As Xml.XmlNode

		'cycle through nodes
		For Each loNode In aoNodeList
			' The node's Key attribute is used both as the dictionary key and as the criterion's
			' own key, so a repeated key makes Dictionary.Add throw.
			Me.Dictionary.Add(loNode.SelectSingleNode("@Key").InnerText, New Criterion(loNode.SelectSingleNode("@Key").InnerText, loNode))
		Next
	End Sub

#End Region

#Region "Removal"

	Friend Sub Remove(ByVal asKey As String)
		Me.Dictionary.Remove(asKey)
	End Sub

#End Region

#Region "Save"


	Friend Sub Save(ByVal aoNode As Xml.XmlNode)

		Dim loNode As Xml.XmlNode
		Dim loItem As Criterion

		'remove all nodes in scenario node.  Do this rather than replacing the scenario node
		'  to avoid setInnerXML problems
		aoNode.RemoveAll()

		'cycle through items, saving data, and adding to scenarios node
		For Each loItem In Me.Values
			' The template is picked by matching its property with ID 8, which Criterion maps to
			' Type, against this item's type value.
			loNode = aoNode.OwnerDocument.ImportNode(goXMLBlank.SelectSingleNode( _
			 "Blank/Criterion[Property[@ID=8]/Value=" & loItem.Type.GetValue & "]"), True)

			loItem.Save(loNode)
			aoNode.AppendChild(loNode)
		Next
	End Sub


#End Region

	Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
		Dim loItem As Criterion
		For Each loItem In Me.Dictionary.Values
			loItem.SetUnitSystem(abMetric)
		Next
	End Sub

	Friend Function Add(ByVal aiCriterionType As eCriterionType) As String

		Dim lsKey As String
		' A fresh GUID keeps the new key from clashing with existing ones. The criterion is built
		' from the blank template for that type and then switched to the current unit system.
		lsKey = System.Guid.NewGuid.ToString
		Me.Dictionary.Add(lsKey, New Criterion(lsKey, goXMLBlank.SelectSingleNode( _
		 "Blank/Criterion[Property[@ID=8]/Value=" & CType(aiCriterionType, Integer) & "]")))
		Item(lsKey).SetUnitSystem(gbMetric)
		Return lsKey
	End Function
#Region "Access"

	Friend ReadOnly Property Item(ByVal asKey As String) As Criterion

		Get
			Item = CType(Me.Dictionary.Item(asKey), Criterion)
		End Get
	End Property

	Friend ReadOnly Property SelectedItems() As Criterion()
		Get
			Dim loAra As New ArrayList
			Dim loItem As Criterion
			For Each loItem In Me.Dictionary.Values
				If loItem.Selected.GetValue Then loAra.Add(loItem)
			Next
			' Holds only the criteria whose Selected flag is true, in the order the dictionary
			' enumerates them, and is an empty array when none are selected.
			Return CType(loAra.ToArray(GetType(Criterion)), Criterion())
		End Get
	End Property

	Friend ReadOnly Property Values() As ICollection
		Get
			Return Me.Dictionary.Values
		End Get
	End Property

#End Region
End Class
