Imports System.Collections.Specialized
Imports System.IO
Imports System.Reflection
Imports System.Xml

#Region " Definitions "

''' <summary>
''' The container holding xml-based definitions.
''' </summary>
''' <remarks>
''' A definition is collection of definition items (a.k.a. enumerated item).
''' A definition item is a name-value pair associating an "enumerator"
''' name to an actual value.
''' </remarks>
Public NotInheritable Class Definitions
  Inherits Collections.DictionaryBase

#Region " Instance "

#Region " Constructors "

  Private Sub New()
    Dim loStream As Stream
    Dim loDoc As New XmlDocument
    Dim loDefinitionList, loDefItemList As XmlNodeList
    Dim loNode, loStringItem As XmlNode
    Dim loDef As Definition

    ' Create the string table
    moStringTable = New StringDictionary

    ' GetManifestResourceStream returns Nothing when the name does not match the embedded
    ' resource. The name is made from the default namespace plus the file name, so renaming or
    ' moving the XML breaks the load.
    loStream = _
      Assembly.GetExecutingAssembly.GetManifestResourceStream( _
        "Compass.Common.Definitions.xml")
    loDoc.Load(loStream)
    loStream.Close()

    With loDoc.DocumentElement

      ' Load all definitions
      loDefinitionList = .SelectNodes("Definition")
      ' Dictionary.Add throws on a duplicate key, so definition @IDs must be unique. The same
      ' holds for StringItem @Values below.
      For Each loNode In loDefinitionList
        ' Load the definition items
        loDef = New Definition(loNode.SelectNodes("DefItem"))

        ' Add the definition to the list
        MyBase.Dictionary.Add( _
          loNode.SelectSingleNode("@ID").InnerText, _
            loDef)

      Next loNode

      ' Load all string items
      loDefItemList = .SelectNodes("StringTable/StringItem")
      For Each loStringItem In loDefItemList
        ' Add the string to the string table
        moStringTable.Add( _
          loStringItem.SelectSingleNode("@Value").InnerText, _
            loStringItem.SelectSingleNode("@Text").InnerText)

      Next loStringItem

    End With 'loDoc.DocumentElement

  End Sub

#End Region

#End Region

#Region " Shared "

#Region " Attributes "

  ''' <summary>
  ''' The string table.
  ''' </summary>
  Private Shared moStringTable As StringDictionary

  ''' <summary>
  ''' The one and only definitions object.
  ''' </summary>
  Private Shared moDefinitions As Definitions

#End Region

#Region " Methods "

  ''' <summary>
  ''' The list of definitions.
  ''' </summary>
  Public Shared ReadOnly Property [Item]( _
      ByVal aiData As Enumerations.eDefinitions) As Definition

    Get
      ' Keys are the enum's integer as text, so Exposure looks up "1". An unknown key gives
      ' Nothing, which CType turns into an empty Definition whose item array is Nothing.
      If moDefinitions Is Nothing Then
        ' Create the Definitions collection
        moDefinitions = New Definitions

      End If

      Return CType( _
        moDefinitions.Dictionary(CInt(aiData).ToString), Definition)

    End Get

  End Property

  ''' <summary>
  ''' The string table.
  ''' </summary>
  Public Shared ReadOnly Property StringTable( _
      ByVal aiIndex As Integer) As String

    Get
      If moDefinitions Is Nothing Then
        ' Create the Definitions collection
        moDefinitions = New Definitions

      End If

      ' Returns Nothing when the index has no entry.
      Return moStringTable(aiIndex.ToString)

    End Get

  End Property

#End Region

#End Region

End Class

#End Region

#Region " Definition "

''' <summary>
''' Structures for Storing Definition Item Class
''' </summary>
Public Structure Definition

#Region " Instance "

#Region " Fields "

  Private moItems() As DefinitionItem

#End Region

#Region " Properties "

  ''' <summary>
  ''' Returns the list of definition items that make up.
  ''' this definition.
  ''' </summary>
  Public ReadOnly Property Items() As DefinitionItem()
    Get
      Return moItems

    End Get
  End Property

#End Region

#Region " Methods "

  ''' <summary>
  ''' Linear search in file order, so the first item with a matching value wins. Returns Nothing
  ''' when none match.
  ''' </summary>
  Public Function GetItem(ByVal aiData As Integer) As DefinitionItem
    Dim i As Integer

    For i = 0 To moItems.GetUpperBound(0)
      If moItems(i).Value = aiData Then
        Return moItems(i)

      End If

    Next i 'moItems

  End Function

#End Region

#Region " Constructors "

  Friend Sub New(ByVal aoNodes As XmlNodeList)
    ' An empty node list gives a zero-length array, so GetItem finds nothing.
    ReDim moItems(aoNodes.Count - 1)

    For liCount As Integer = 0 To aoNodes.Count - 1
      moItems(liCount) = _
        New DefinitionItem( _
          aoNodes.Item(liCount).SelectSingleNode("@Text").InnerText, _
          CInt( _
            aoNodes.Item(liCount).SelectSingleNode("@Value").InnerText))

    Next liCount
    'aoNodes

  End Sub

#End Region

#End Region

End Structure

#End Region

#Region " DefinitionItem "

''' <summary>
''' Class for Storing Definition Item
''' </summary>
''' <remarks>A definition item is a name-value pair.</remarks>
Public NotInheritable Class DefinitionItem

#Region " Instance "

#Region " Attributes "

  Private msName As String

  Private miValue As Integer

#End Region

#Region " Properties "
#Region " Read-only "
  Public ReadOnly Property Name() As String
    Get
      Return msName

    End Get

  End Property
  Public ReadOnly Property Value() As Integer
    Get
      Return miValue

    End Get

  End Property
#End Region
#End Region

#Region " Methods "

  Public Overrides Function ToString() As String
    Return msName

  End Function

#End Region

#Region " Constructors "

  Public Sub New(ByVal asName As String, ByVal aiValue As Integer)
    msName = asName
    miValue = aiValue

  End Sub

#End Region

#End Region

End Class

#End Region
