' Wraps project XML in typed objects. MixComponents is an ordered list of MixComponent, and
' InputFactors is a keyed collection of InputFactor. Each item keeps its values in a
' Common.Properties built from its node's Property children and reads them by an enum ID that
' matches each property's ID attribute. Items are built either from saved nodes or from goXMLBlank
' templates. Save writes them back by importing a fresh template node per item and letting the
' item fill it. SetUnitSystem cascades from each collection to every item's properties.
Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Collections.Specialized
Imports Compass.Common

Friend NotInheritable Class MixComponents

    ''' <summary>
    ''' The initial capacity of 6 is only a starting size; the list grows past it.
    ''' </summary>
    Private moItems As New ArrayList(6)

    Friend Sub New(ByVal aoNode As XmlNode)

        Dim loNode As XmlNode

        ' One component is created per MixComponent child, kept in document order.
        For Each loNode In aoNode.SelectNodes("MixComponent")
            moItems.Add(New MixComponent(loNode))
        Next loNode

    End Sub

    ''' <summary>
    ''' Builds aiComponents components from the same blank template node. A count of zero or less
    ''' leaves the list empty.
    ''' </summary>
    Friend Sub New(ByVal aiComponents As Integer)

        Dim loNode As XmlNode
        Dim liIndex As Integer

        loNode = goXMLBlank.SelectSingleNode("Blank/MixComponent")

        For liIndex = 1 To aiComponents
            moItems.Add(New MixComponent(loNode))
        Next

    End Sub

    Default Friend ReadOnly Property Item(ByVal aiIndex As Integer) As MixComponent
        Get
            Return CType(moItems(aiIndex), MixComponent)
        End Get
    End Property

    ''' <summary>
    ''' Linear search that returns the first component whose FactorKey matches exactly, or Nothing
    ''' when none does.
    ''' </summary>
    Friend ReadOnly Property ItemByFactorKey(ByVal asKey As String) As MixComponent
        Get
            Dim loValue As MixComponent

            For Each loValue In moItems
                If loValue.FactorKey.GetValue = asKey Then Return loValue
            Next

        End Get
    End Property

    Friend ReadOnly Property ItemByType(ByVal aiType As eMixComponentType) As MixComponent
        Get
            Dim loValue As MixComponent

            For Each loValue In moItems
                ' Compares against the enum's integer value because Type holds an Int32. The first
                ' match wins, and Nothing is returned when none matches.
                If loValue.Type.GetValue = CInt(aiType) Then Return loValue
            Next

        End Get
    End Property

    Friend ReadOnly Property Items() As MixComponent()
        Get
            ' Each call returns a new array, but its elements are the same component objects held
            ' by the list.
            Return CType(moItems.ToArray(GetType(MixComponent)), MixComponent())
        End Get
    End Property

    Friend ReadOnly Property Length() As Integer
        Get
            Return moItems.Count
        End Get
    End Property

    Friend Sub Clear()

        moItems.Clear()

    End Sub

    ''' <summary>
    ''' Appends one node per component and never removes existing children of aoNode, so saving
    ''' twice into the same node gives duplicate entries.
    ''' </summary>
    Friend Sub Save(ByVal aoNode As XmlNode)

        Dim loNode As XmlNode
        Dim loMaterial As MixComponent

        For Each loMaterial In moItems
            ' The template belongs to goXMLBlank, so it must be imported (deep copy) into aoNode's
            ' document before it can be appended there.
            loNode = aoNode.OwnerDocument.ImportNode(goXMLBlank.SelectSingleNode("Blank/MixComponent"), True)
            loMaterial.Save(loNode)
            aoNode.AppendChild(loNode)
        Next loMaterial

    End Sub

    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)

        Dim loMaterial As MixComponent

        For Each loMaterial In moItems
            loMaterial.SetUnitSystem(abMetric)
        Next loMaterial

    End Sub

End Class

Friend NotInheritable Class MixComponent

    ''' <summary>
    ''' The values are the XML Property IDs: Type is 1 and the rest follow at 2 to 6. Reordering
    ''' them changes which property each accessor reads.
    ''' </summary>
    Private Enum eProperty
        Type = 1
        Volumetric
        Gravimetric
        Dosage
        Name
        FactorKey
    End Enum

    Private moProperties As Common.Properties

    ''' <summary>
    ''' The accessors below cast the looked-up property to a specific TG type, so an ID whose stored
    ''' type differs makes the cast throw.
    ''' </summary>
    Private ReadOnly Property IProperty(ByVal aiID As eProperty) As Common.IProperty
        Get
            Return moProperties.Item(CType(aiID, Integer))
        End Get
    End Property

    Friend ReadOnly Property Volumetric() As TGSingle
        Get
            Return CType(IProperty(eProperty.Volumetric), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property Gravimetric() As TGSingle
        Get
            Return CType(IProperty(eProperty.Gravimetric), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property Dosage() As TGSingle
        Get
            Return CType(IProperty(eProperty.Dosage), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property Type() As TGInt32
        Get
            Return CType(IProperty(eProperty.Type), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property Name() As TGString
        Get
            Return CType(IProperty(eProperty.Name), TGString)
        End Get
    End Property

    Friend ReadOnly Property FactorKey() As TGString
        Get
            Return CType(IProperty(eProperty.FactorKey), TGString)
        End Get
    End Property

    Friend ReadOnly Property MixComponentType() As eMixComponentType
        Get
            Return CType(Type.GetValue, eMixComponentType)
        End Get
    End Property

    Friend Sub New(ByVal aoNode As XmlNode)

        moProperties = New Common.Properties(aoNode.SelectNodes("Property"))

        ' Each new component adopts the global unit system as soon as it is built.
        SetUnitSystem(gbMetric)

    End Sub

    Friend WriteOnly Property DigitGrouping() As Boolean
        Set(ByVal value As Boolean)
            moProperties.DigitGrouping = value
        End Set
    End Property

    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)

        moProperties.SetUnitSystem(abMetric)

    End Sub

    Friend Sub Save(ByVal aoNode As XmlNode)

        moProperties.Save(aoNode)

    End Sub

End Class

Friend NotInheritable Class InputFactors
    Inherits Specialized.NameObjectCollectionBase

    Friend Sub New()

    End Sub

    Friend Sub New(ByVal aoNodeList As XmlNodeList)

        Dim loNode As XmlNode

        For Each loNode In aoNodeList
            ' The Key attribute serves both as the collection key and as the factor's own key, so
            ' the two always agree.
            BaseAdd(loNode.SelectSingleNode("@Key").InnerText, _
                    New InputFactor(loNode.SelectSingleNode("@Key").InnerText, loNode))
        Next

    End Sub

    Friend Function Add(ByVal aiFactorType As eFactorType) As String

        Dim lsKey As String
        Dim loFactor As InputFactor

        lsKey = GetUniqueKey()

        ' The template is the InputFactor whose property 3, the Type ID, equals the requested
        ' factor type.
        loFactor = New InputFactor(lsKey, goXMLBlank.DocumentElement.SelectSingleNode("InputFactor[Property[@ID=3]/Value=" & CStr(CInt(aiFactorType)) & "]"))

        ' Unlike factors loaded through the XmlNodeList constructor, which are not switched to any
        ' unit system, a newly added factor is set to the current global unit system.
        loFactor.SetUnitSystem(gbMetric)

        BaseAdd(lsKey, loFactor)

        Return lsKey

    End Function

    Friend Sub Remove(ByVal asKey As String)

        BaseRemove(asKey)

    End Sub

    Default Friend ReadOnly Property Item(ByVal asKey As String) As InputFactor
        Get
            Return CType(BaseGet(asKey), InputFactor)
        End Get
    End Property

    Friend ReadOnly Property Items() As ICollection
        Get
            Return BaseGetAllValues()
        End Get
    End Property

    Friend ReadOnly Property SelectedItems() As InputFactor()
        Get
            ' Rebuilt on every call from the values whose Selected flag is true, kept in
            ' collection order.
            Dim loList As New ArrayList
            Dim loFactor As InputFactor

            For Each loFactor In BaseGetAllValues()
                If loFactor.Selected.GetValue Then loList.Add(loFactor)
            Next

            Return CType(loList.ToArray(GetType(InputFactor)), InputFactor())

        End Get
    End Property

    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)

        Dim loFactor As InputFactor

        For Each loFactor In BaseGetAllValues()
            loFactor.SetUnitSystem(abMetric)
        Next

    End Sub

    ''' <summary>
    ''' Requires at least one existing InputFactor child. The first one is kept as a placeholder
    ''' while the others are removed and new nodes are appended, and it is removed last. With no
    ''' existing child, Item(0) is Nothing and the final RemoveChild fails.
    ''' </summary>
    Friend Sub Save(ByVal aoNode As XmlNode)

        Dim loInputFactorNodeList As XmlNodeList
        Dim loNode As XmlNode
        Dim loInputFactorNode As XmlNode
        Dim lioInputFactor As InputFactor
        Dim liPtr As Integer

        loInputFactorNodeList = aoNode.SelectNodes("InputFactor")
        loInputFactorNode = loInputFactorNodeList.Item(0)

        ' The loop stops at index 1, so index 0, the placeholder, survives until all new nodes are
        ' appended.
        For liPtr = loInputFactorNodeList.Count - 1 To 1 Step -1
            aoNode.RemoveChild(loInputFactorNodeList.Item(liPtr))
        Next liPtr

        For Each lioInputFactor In BaseGetAllValues()
            ' The template is picked by the factor's type, so each saved node gets the property
            ' layout of its own type.
            loNode = aoNode.OwnerDocument.ImportNode(goXMLBlank.SelectSingleNode("Blank/InputFactor[Property[@ID=3]/Value=" & lioInputFactor.Type.GetValue & "]"), True)
            lioInputFactor.Save(loNode)
            aoNode.AppendChild(loNode)
        Next lioInputFactor

        aoNode.RemoveChild(loInputFactorNode)

    End Sub

    ''' <summary>
    ''' Tries FACTOR1 up to FACTOR(Count+1). At most Count of these names can be taken, so one is
    ''' always free. For example, with keys FACTOR1 and FACTOR3 (Count 2), FACTOR2 is returned.
    ''' </summary>
    Private Function GetUniqueKey() As String

        Dim liIndex As Integer
        Dim lsKey As String = ""

        For liIndex = 1 To Count + 1
            lsKey = "FACTOR" & liIndex.ToString
            If Array.IndexOf(BaseGetAllKeys, lsKey) = -1 Then
                Return lsKey
            End If
        Next liIndex

    End Function

    ''' <summary>
    ''' Returns "" when the selection is valid, otherwise the message of the first failing rule. The
    ''' rules are checked in order: exactly one water ratio factor, at least one Aggregate, then no
    ''' more than 10 selected. For example, 11 selected factors with one ratio and two aggregates
    ''' return the 10-factor message.
    ''' </summary>
    Friend Function Status() As String

        Dim liLength As Integer
        Dim liWaterCemRatio As Integer
        Dim loFactor As InputFactor
        Dim liAggregate As Integer

        ' SelectedItems rebuilds its array on each access, so the count and the loop below each
        ' make their own pass.
        liLength = SelectedItems.Length

        For Each loFactor In SelectedItems
            If loFactor.FactorType = eFactorType.WaterCementitousRatio Or _
               loFactor.FactorType = eFactorType.WaterCementRatio Then liWaterCemRatio += 1

            If loFactor.FactorType = eFactorType.Aggregate Then liAggregate += 1
        Next

        If liWaterCemRatio = 0 Then
            Return "The 'Water to Cement Ratio' or 'Water to Cementitious Ratio' factor must be selected."
        ElseIf liWaterCemRatio > 1 Then
            Return "Only one 'Water to Cement Ratio' or 'Water to Cementitious Ratio' factor may be selected."
        End If

        If liAggregate = 0 Then Return "At least one Aggregate factor must be selected."

        If liLength > 10 Then Return "No more than 10 factors may be selected."

        Return ""

    End Function

End Class

Friend NotInheritable Class InputFactor

    Private Enum eProperty
        Selected = 1
        Fixed
        Type
        Minimum
        Maximum
        Name
        SpecificGravity
        Absorption
        MoistureContent
        Cost
        PercentSolids
        FixedValue
        AggregateUnit
        DosageUnit
        SubType
    End Enum

    ''' <summary>
    ''' The collection key. Save writes it into the node's Key attribute, which the XmlNodeList
    ''' constructor of InputFactors reads back.
    ''' </summary>
    Private msKey As String
    Private moProperties As Common.Properties

    Private ReadOnly Property IProperty(ByVal aiID As eProperty) As Common.IProperty
        Get
            Return moProperties.Item(CType(aiID, Integer))
        End Get
    End Property

    Friend ReadOnly Property Selected() As TGBoolean
        Get
            Return CType(IProperty(eProperty.Selected), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property Fixed() As TGBoolean
        Get
            Return CType(IProperty(eProperty.Fixed), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property Type() As TGInt32
        Get
            Return CType(IProperty(eProperty.Type), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property Minimum() As TGSingle
        Get
            Return CType(IProperty(eProperty.Minimum), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property Maximum() As TGSingle
        Get
            Return CType(IProperty(eProperty.Maximum), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property Name() As TGString
        Get
            Return CType(IProperty(eProperty.Name), TGString)
        End Get
    End Property

    Friend ReadOnly Property SpecificGravity() As TGSingle
        Get
            Return CType(IProperty(eProperty.SpecificGravity), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property Cost() As TGSingle
        Get
            Return CType(IProperty(eProperty.Cost), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property FixedValue() As TGSingle
        Get
            Return CType(IProperty(eProperty.FixedValue), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property AggregateUnit() As TGInt32
        Get
            Return CType(IProperty(eProperty.AggregateUnit), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property DosageUnit() As TGInt32
        Get
            Return CType(IProperty(eProperty.DosageUnit), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property SubType() As TGInt32
        Get
            Return CType(IProperty(eProperty.SubType), TGInt32)
        End Get
    End Property

    Friend Sub New(ByVal asKey As String, ByVal aoNode As XmlNode)

        moProperties = New Common.Properties(aoNode.SelectNodes("Property"))
        msKey = asKey

    End Sub

    Friend WriteOnly Property DigitGrouping() As Boolean
        Set(ByVal value As Boolean)
            moProperties.DigitGrouping = value
        End Set
    End Property

    Friend ReadOnly Property FactorType() As eFactorType
        Get
            Return CType(Type.GetValue, eFactorType)
        End Get
    End Property

    Friend ReadOnly Property Key() As String
        Get
            Return msKey
        End Get
    End Property

    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)

        moProperties.SetUnitSystem(abMetric)

    End Sub

    Friend Sub Save(ByVal aoNode As XmlNode)

        ' The template node must already have a Key attribute, or SelectSingleNode returns Nothing
        ' and this line fails.
        aoNode.SelectSingleNode("@Key").InnerText = msKey

        moProperties.Save(aoNode)

    End Sub

    Public Overrides Function ToString() As String

        ' Returns the Name property's value, so the factor appears by its name wherever it is
        ' converted to text.
        Return Name.GetValue

    End Function

End Class
