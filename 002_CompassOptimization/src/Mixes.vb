' Holds an ordered list of Batch objects in an untyped ArrayList and casts each entry back to
' Batch when it is read. Load appends one Batch for each Batch child node. Save has each batch
' write itself under the given node. SetUnitSystem passes the unit choice to every batch in list
' order.
Imports System.Xml

Friend NotInheritable Class Mixes

    Private moItems As New ArrayList

    Friend Sub New(ByVal aiMixes As Integer)

        ' Capacity only reserves storage. The list starts empty and can still grow past aiMixes.
        moItems.Capacity = aiMixes

    End Sub

    Friend Default ReadOnly Property Item(ByVal aiIndex As Integer) As Batch
        Get
            Return DirectCast(moItems(aiIndex), Batch)
        End Get
    End Property

    Friend ReadOnly Property ItemByID(ByVal aiID As Integer) As Batch
        Get
            Dim oBatch As Batch
            Dim oReturnBatch As Batch

            ' This is a linear search by BatchID over a fresh array, and the first match wins.
            ' When no batch has the ID, the unassigned oReturnBatch makes the property return
            ' Nothing.
            For Each oBatch In Items
                If oBatch.BatchID.GetValue = aiID Then
                    Return oBatch
                End If
            Next oBatch

            Return oReturnBatch

        End Get
    End Property

    Friend ReadOnly Property Items() As Batch()
        Get
            ' ToArray builds a new Batch array on each call, so callers loop over a snapshot of
            ' the list.
            Return DirectCast(moItems.ToArray(GetType(Batch)), Batch())
        End Get
    End Property

    Friend ReadOnly Property Length() As Integer
        Get
            Return moItems.Count
        End Get
    End Property

    Friend Sub Add(ByVal aoBatch As Batch)

        moItems.Add(aoBatch)

    End Sub

    Friend Sub Clear()

        moItems.Clear()

    End Sub

    Friend Sub Load(ByVal aoNode As XmlNode)

        Dim oNode As XmlNode

        ' Appends to the items already held without clearing them first.
        For Each oNode In aoNode.SelectNodes("Batch")
            moItems.Add(New Batch(oNode, 0))
        Next oNode

    End Sub

    Friend Sub Save(ByVal aoNode As XmlNode)

        Dim oBatch As Batch

        For Each oBatch In moItems
            oBatch.Save(aoNode)
        Next oBatch

    End Sub

    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)

        Dim oBatch As Batch

        For Each oBatch In moItems
            oBatch.SetUnitSystem(abMetric)
        Next oBatch

    End Sub

End Class
