' Holds an ordered list of output factors, filled either from the OutputFactor children of a saved
' node or by Add, and writes them back out as XML. Save and SetUnitSystem walk the list in
' insertion order, so saved XML keeps the order in which the list was built.
Imports System.Xml

Friend NotInheritable Class OutputFactors
    Private moItems As ArrayList

    Friend Sub New()
        moItems = New ArrayList(5)
    End Sub

    Friend Sub New(ByVal aoNode As XmlNode)
        moItems = New ArrayList(5)

        For Each loNode As XmlNode In aoNode.SelectNodes("OutputFactor")
            moItems.Add(New OutputFactor(loNode))
        Next loNode
    End Sub

    Friend ReadOnly Property Item(ByVal aiIndex As Integer) As OutputFactor
        Get
            Return CType(moItems(aiIndex), OutputFactor)
        End Get
    End Property

    Friend ReadOnly Property Items() As OutputFactor()
        Get
            ' Returns a new array on each call, so changing the array does not change the list.
            Return CType(moItems.ToArray(GetType(OutputFactor)), OutputFactor())
        End Get
    End Property

    Friend ReadOnly Property Length() As Integer
        Get
            Length = moItems.Count
        End Get
    End Property

    Friend Sub Add(ByVal aoItem As OutputFactor)

        moItems.Add(aoItem)

    End Sub

    Friend Sub Clear()

        moItems.Clear()

    End Sub

    Friend Sub Save(ByVal aoNode As XmlNode)

        Dim loNode As XmlNode

        For Each loFactor As OutputFactor In moItems
            ' Each factor is written into a deep copy of the blank template that matches its type.
            ' ImportNode makes the copy belong to the target document, which AppendChild needs.
            loNode = aoNode.OwnerDocument.ImportNode(goXMLBlank.SelectSingleNode("Blank/OutputFactor[Property[@ID=2]/Value=" & loFactor.Type.GetValue().ToString & "]"), True)
            loFactor.Save(loNode)
            aoNode.AppendChild(loNode)
        Next loFactor

    End Sub

    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)

        For Each loFactor As OutputFactor In moItems
            loFactor.SetUnitSystem(abMetric)
        Next loFactor

    End Sub
End Class
