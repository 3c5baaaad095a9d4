' Stand-in for the maker's utility library: TreeView helpers (a module), written from the
' program's calls; not the vendor's code.

Namespace LORDATIX

  ''' <summary>Adding tree nodes that carry a tag, and finding a node by its tag.</summary>
  Public Module TreeView

    ''' <summary>Adds a node to a list of nodes (e.g. a tree's root nodes) and returns it.</summary>
    Public Function AddItem(ByVal aoNodes As TreeNodeCollection, ByVal asText As String, ByVal aoTag As Object, _
      Optional ByVal aiImageIndex As Integer = -1) As TreeNode
      Dim loNode As TreeNode = NewNode(asText, aoTag, aiImageIndex)
      aoNodes.Add(loNode)
      Return loNode
    End Function

    ''' <summary>Adds a child node under aoParent and returns it.</summary>
    Public Function AddItem(ByVal aoParent As TreeNode, ByVal asText As String, ByVal aoTag As Object, _
      Optional ByVal aiImageIndex As Integer = -1) As TreeNode
      Return AddItem(aoParent.Nodes, asText, aoTag, aiImageIndex)
    End Function

    ''' <summary>
    ''' The first node, searching the whole tree below aoNodes depth first, whose tag equals aoTag
    ''' (an enum tag equals the integer of the same value); Nothing when there is none.
    ''' </summary>
    Public Function GetNodeByTag(ByVal aoNodes As TreeNodeCollection, ByVal aoTag As Object) As TreeNode
      Dim loFound As TreeNode

      For Each loNode As TreeNode In aoNodes
        If SameTag(loNode.Tag, aoTag) Then Return loNode
        loFound = GetNodeByTag(loNode.Nodes, aoTag)
        If loFound IsNot Nothing Then Return loFound
      Next
      Return Nothing
    End Function

    ''' <summary>A node with its text and tag; an image index of -1 leaves the tree's default image.</summary>
    Private Function NewNode(ByVal asText As String, ByVal aoTag As Object, ByVal aiImageIndex As Integer) As TreeNode
      Dim loNode As New TreeNode(asText)
      loNode.Tag = aoTag
      If aiImageIndex >= 0 Then
        loNode.ImageIndex = aiImageIndex
        loNode.SelectedImageIndex = aiImageIndex
      End If
      Return loNode
    End Function

    Private Function SameTag(ByVal aoA As Object, ByVal aoB As Object) As Boolean
      If aoA Is Nothing OrElse aoB Is Nothing Then Return aoA Is Nothing AndAlso aoB Is Nothing
      If aoA.Equals(aoB) Then Return True
      If IsWholeNumber(aoA) AndAlso IsWholeNumber(aoB) Then
        Return Convert.ToInt64(aoA) = Convert.ToInt64(aoB)
      End If
      Return False
    End Function

    ''' <summary>True for integers and enum values.</summary>
    Private Function IsWholeNumber(ByVal aoValue As Object) As Boolean
      Select Case Type.GetTypeCode(aoValue.GetType())
        Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, TypeCode.Int64
          Return True
        Case Else
          Return False
      End Select
    End Function

  End Module

End Namespace
