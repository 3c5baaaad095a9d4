' Holds a string-array property that is read from and written back to an XML property node. The
' constructor first reads the ID, the name and an optional string ID from the node's attributes.
' It then copies the text of each Array/Item element into a zero-based array and caches the item
' count as the size. Save finds the sibling Property element with this ID, empties its Array
' element and writes one Item for each cached entry.
Option Strict On
Option Explicit On 

Public NotInheritable Class TGStringArray
    Inherits IProperty

#Region "Private Declarations"

#End Region

#Region "Class Level Declarations "

    ''' <summary>
    ''' Save loops to this count rather than msValues.Length, so SetArraySize and LoadValues set
    ''' both together.
    ''' </summary>
    Private miArraySize As Integer
    Private msValues() As String

#End Region

#Region "Constructor / Destructor"

    Friend Sub New(ByVal aoNode As Xml.XmlNode)
        miDataType = TypeCode.String
        mbHasUnits = False
        mbIsArray = True

        LoadStructure(aoNode)
        LoadValues(aoNode)
    End Sub

#End Region

#Region "Code"

    Public Function GetArraySize() As Integer
        Return miArraySize
    End Function

#Region "Get methods"
    Public Function GetValue(ByVal Index As Integer) As String
        Return msValues(Index)
    End Function

    Public Function GetValues() As String()
        ' The live array is returned, so a caller's edits change what Save later writes.
        Return msValues
    End Function
#End Region


    Private Sub LoadStructure(ByVal aoNode As Xml.XmlNode)
        'Read the property's structure

        With aoNode
            miID = CInt(.SelectSingleNode("@ID").InnerText)
            msName = .SelectSingleNode("@Name").InnerText
            ' An empty StringID attribute leaves miStringID at its earlier value.
            If .SelectSingleNode("@StringID").InnerText.Length > 0 Then
                miStringID = CInt(.SelectSingleNode("@StringID").InnerText)
            End If
        End With
    End Sub

    Private Sub LoadValues(ByVal aoNode As Xml.XmlNode)
        Dim i As Integer
        Dim oItems As Xml.XmlNodeList = aoNode.SelectNodes("Array/Item")

        With oItems
            miArraySize = .Count
            ' With no items this is ReDim msValues(-1), an empty array of size zero.
            ReDim msValues(miArraySize - 1)

            For i = 0 To miArraySize - 1
                msValues(i) = .Item(i).InnerText
            Next i
        End With
    End Sub

    Friend Overrides Sub Save(ByVal aoParentNode As Xml.XmlNode)
        Dim loNode As Xml.XmlNode

        With aoParentNode.SelectSingleNode("Property[@ID=" & miID & "]")

            'Clear the array from the XML file
            .SelectSingleNode("Array").RemoveAll()

            'Then read and save the data to the XML file
            For i As Integer = 0 To miArraySize - 1
                loNode = aoParentNode.OwnerDocument.CreateElement("Item")
                loNode.InnerText = msValues(i)
                .SelectSingleNode("Array").AppendChild(loNode)
            Next i

        End With

    End Sub

#Region "Set methods"

    Public Sub SetArraySize(ByVal Value As Integer, Optional ByVal abPreserve As Boolean = False)
        'To resize an array, you MUST destroy it and then redimension it
        miArraySize = Value
        If abPreserve Then
            ' Growing from 3 to 5 keeps the first three values and pads with Nothing, and
            ' shrinking to 2 drops the last.
            ReDim Preserve msValues(Value - 1)
        Else
            ReDim msValues(Value - 1)
        End If
    End Sub

    Public Sub SetValue(ByVal Value As String, ByVal Index As Integer)
        msValues(Index) = Value
    End Sub
#End Region


    Public Overloads Function ToString(ByVal Index As Integer) As String
        Return msValues(Index)
    End Function
#End Region

End Class
