' Keeps aggregates in a NameObjectCollectionBase keyed by their key strings; loaded items take
' that key from each node's Key attribute. Add and Clone build items from the project's template
' Aggregate node under a fresh GUID key, apply the stored unit system and raise ItemAdded. Save
' rewrites the XML from copies of the first Aggregate child, and the setters pass unit system and
' digit grouping to every item.
Option Explicit On 
Option Strict On

Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.Xml

Public NotInheritable Class Aggregates
	Inherits NameObjectCollectionBase

#Region " Events "

       Friend Event ItemAdded()

#End Region

       Default Friend ReadOnly Property Item(ByVal aiIndex As Integer) As Aggregate
		Get
			Return DirectCast(BaseGet(aiIndex), Aggregate)
		End Get
       End Property

       Default Friend ReadOnly Property Item(ByVal asKey As String) As Aggregate
           Get
               Return DirectCast(BaseGet(asKey), Aggregate)
           End Get
       End Property

       Friend ReadOnly Property Values() As ICollection
           Get
               Return MyBase.BaseGetAllValues()
           End Get
       End Property

       ''' <summary>
       ''' The new item starts from the template node's settings, but takes a fresh GUID key rather
       ''' than the template's Key attribute.
       ''' </summary>
       Friend Function Add() As Aggregate
           Dim lsKey As String = Guid.NewGuid.ToString
           Me.BaseAdd(lsKey, New Aggregate(lsKey, goXMLProject.SelectSingleNode("Project/Aggregates/Aggregate")))
           Me.Item(lsKey).SetUnitSystem(mbMetric)
           RaiseEvent ItemAdded()
           Return Me.Item(lsKey)
       End Function

       ''' <summary>
       ''' Raises no event, unlike Add and Clone.
       ''' </summary>
       Friend Sub Remove(ByVal asKey As String)
           MyBase.BaseRemove(asKey)
       End Sub

#Region " Class interface "

       ''' <summary>
       ''' Returns items whose Selected flag is true, sorted by ID through Aggregate.CompareTo; when
       ''' none are selected, the result is an empty array.
       ''' </summary>
       Friend ReadOnly Property SelectedItems() As Aggregate()
           Get
               Dim loList As New ArrayList
               Dim loAggregate As Aggregate
               Dim loItem As Object

               For Each loItem In Me.BaseGetAllValues
                   loAggregate = DirectCast(loItem, Aggregate)
                   If loAggregate.Selected.GetValue = True Then
                       loList.Add(loAggregate)
                   End If
               Next
               loList.Sort()
               Return CType(loList.ToArray(GetType(Aggregate)), Aggregate())
           End Get
       End Property

       Friend Sub New(ByVal aoNodeList As XmlNodeList)
           For Each loNode As XmlNode In aoNodeList
               Me.BaseAdd(loNode.SelectSingleNode("@Key").InnerText, New Aggregate(loNode.SelectSingleNode("@Key").InnerText, loNode))
           Next
       End Sub

       ''' <summary>
       ''' Affects only items created later by Add or Clone; existing items change through
       ''' SetUnitSystem.
       ''' </summary>
       Friend WriteOnly Property Metric() As Boolean
           Set(ByVal abMetric As Boolean)
               mbMetric = abMetric
           End Set
       End Property

       ''' <summary>
       ''' Saves the source into a copy of the template node and loads the new item from it. That
       ''' node's Key attribute still holds the source key, but the new item keeps the GUID and
       ''' writes it on its own Save.
       ''' </summary>
       Friend Function Clone(ByVal asKey As String) As Aggregate
           Dim lsKey As String = Guid.NewGuid.ToString
           Dim loNode As XmlNode = goXMLProject.SelectSingleNode("Project/Aggregates/Aggregate").Clone()
           Me.Item(asKey).Save(loNode)
           Me.BaseAdd(lsKey, New Aggregate(lsKey, loNode))
           Me.Item(lsKey).SetUnitSystem(mbMetric)
           RaiseEvent ItemAdded()
           Return Me.Item(lsKey)
       End Function

       Friend WriteOnly Property DigitGrouping() As Boolean
           Set(ByVal abGroup As Boolean)
               For Each loAgg As Aggregate In Me.Values
                   loAgg.DigitGrouping = abGroup
               Next
           End Set
       End Property

	''' <summary>
	''' Keeps the first Aggregate child as a pattern and deletes the rest from the end, so earlier
	''' indexes stay valid. It then appends one filled deep copy per item and removes the pattern.
	''' At least one Aggregate child must exist.
	''' </summary>
	Friend Sub Save(ByVal aoNode As XmlNode)
		Dim loList As XmlNodeList = aoNode.SelectNodes("Aggregate")
		Dim loPattern As XmlNode = loList.Item(0)

		For liIndex As Integer = loList.Count - 1 To 1 Step -1
			aoNode.RemoveChild(loList.Item(liIndex))
		Next

		Dim loNewNode As XmlNode

		For Each loNode As Aggregate In Me.Values
			loNewNode = loPattern.CloneNode(True)
			loNode.Save(loNewNode)
			aoNode.AppendChild(loNewNode)
		Next

		aoNode.RemoveChild(loPattern)
	End Sub

       Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
           For Each loAgg As Aggregate In MyBase.BaseGetAllValues
               loAgg.SetUnitSystem(abMetric)
           Next
       End Sub

#End Region

#Region " Private "

       ''' <summary>
       ''' Stays False until Metric is set.
       ''' </summary>
       Private mbMetric As Boolean

#End Region

   End Class
