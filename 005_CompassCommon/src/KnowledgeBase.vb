Imports System.Data.OleDb
Imports System.IO
Imports System.Windows.Forms

Public NotInheritable Class KnowledgeBase
	Private Shared moEntries As KBEntries
	Private Shared moReferences As References
	Private Shared moDefinitions As KBDefinitions
#Region " Public Properties "
   Public Shared ReadOnly Property KBProperty(ByVal aiID As Integer) As KBProperty
     Get
       ' Definitions load on first use, and Update replaces them.
       If moDefinitions Is Nothing Then moDefinitions = New KBDefinitions
       ' Properties are keyed by the ID as a string, so 12 looks up "12".
       Return CType(moDefinitions.KBProperties(aiID.ToString), KBProperty)
     End Get
   End Property


   ''' <summary>
	''' Gets the KBEntries collection.
	''' </summary>
	Public Shared ReadOnly Property Entries() As KBEntries
		Get
			' Created on first access. Update replaces it with a new instance.
			If moEntries Is Nothing Then moEntries = New KBEntries
			
			Return moEntries
		End Get
	End Property
   Private Shared loRandom As System.Random

   Public Shared ReadOnly Property RandomEntry() As KBEntry
     Get
       Dim liRnd As Integer
       Dim loEntry As KBEntry
       If moEntries Is Nothing Then moEntries = New KBEntries
       ' Keeps drawing until an entry lists MaterialsSelection among its applications, so at
       ' least one such entry must exist or this loop does not end.
       Do
         ' The upper bound of Next is exclusive, so liRnd runs from 0 to Count - 1. With 5
         ' entries it is one of 0 to 4.
         liRnd = loRandom.Next(0, moEntries.Count)
         loEntry = moEntries(moEntries.Keys(liRnd))
         If loEntry IsNot Nothing AndAlso Array.IndexOf(loEntry.Applications, eKBApplication.MaterialsSelection) <> -1 Then Return loEntry
       Loop
     End Get
   End Property

	Friend Shared ReadOnly Property References() As References
		Get
			If moReferences Is Nothing Then moReferences = New References
			
			Return moReferences
		End Get
	End Property
#End Region

	''' <summary>
	''' Updates the Knowledge Base files
	''' </summary>
	Public Shared Function Update(ByVal asSourceFile As String) As Boolean
		Dim loWC As System.Net.WebClient = New System.Net.WebClient()
		Dim lsSourceFile As String = asSourceFile
		Dim lsDestinationFile As String = Path.GetDirectoryName(Application.ExecutablePath) & "\Data\KnowledgeBase.zip"

		' DownloadFile throws on any failure, so the collections below are reset only after a
		' complete download. The function either returns True or throws; it never returns
		' False.
		' Fetched beside the old file first: a failed download deletes its target, which must not
		' be the knowledge base in use.
		loWC.DownloadFile(lsSourceFile, lsDestinationFile & ".download")
		loWC.Dispose()
		File.Copy(lsDestinationFile & ".download", lsDestinationFile, True)
		File.Delete(lsDestinationFile & ".download")

		' Reset the collections so that the newly updated ones get used
		moEntries = New KBEntries
		moReferences = New References
		moDefinitions = New KBDefinitions

		Return True

	End Function

	''' <summary>
	''' This runs before any shared member is used, so loRandom is set before RandomEntry reads
	''' it. The seed is the millisecond part of the time of day, so it is one of only 1000
	''' values (0 to 999).
	''' </summary>
	Shared Sub New()
		Dim ts As TimeSpan = DateTime.Now.TimeOfDay
		loRandom = New System.Random(ts.Milliseconds)

	End Sub
End Class

Public Structure KBEntryCondition
	Private miID As eKBConditions
	Private msText As String
   Friend Sub New(ByVal aiID As eKBConditions, ByVal asText As String)
     miID = aiID
     msText = asText
   End Sub

   Public ReadOnly Property ID() As eKBConditions
     Get
       Return miID
     End Get
   End Property

   ''' <summary>
   ''' A default structure has Nothing text, so an empty string is returned in its place.
   ''' </summary>
   Public Function ToString() As String
     If msText IsNot Nothing Then
       Return msText
     End If
     Return ""
   End Function
 End Structure

 Public Structure KBEntryEffect
   Private miID As Integer
   Private msText As String
   Private miValue As Integer
   ''' <summary>
   ''' CInt and CStr throw on DBNull, so ID, sName and iValue must not be null.
   ''' </summary>
   Friend Sub New(ByVal aoRow As DataRow)
     miID = CInt(aoRow("ID"))
     msText = CStr(aoRow("sName"))
     miValue = CInt(aoRow("iValue"))
   End Sub

   Public Function ToString() As String
     If msText IsNot Nothing Then
       Return msText
     End If
     Return ""
   End Function

 End Structure

Public Structure KBEntryMaterial
	Private miID As Integer
	Private miCategory1 As eKBMaterialCategory1
	Private miCategory2 As eKBMaterialCategory2
	Private msMaterialText As String
	Private miMaterialPropertyID As Integer
	Private msMaterialPropertyText As String
	Private mbRequired As Boolean

   Friend Sub New(ByVal aoRow As DataRow)
     miID = CInt(aoRow("IDMaterial"))
     miMaterialPropertyID = CInt(aoRow("IDMaterialProperty"))
     ' CByte throws OverflowException for IDs outside 0 to 255. CInt, CStr and CBool throw on
     ' DBNull, so all these columns must be filled.
     miCategory1 = CType(CByte(aoRow("IDMaterialCat1")), eKBMaterialCategory1)
     miCategory2 = CType(CByte(aoRow("IDMaterialCat2")), eKBMaterialCategory2)
     msMaterialText = CStr(aoRow("sName"))
     msMaterialPropertyText = CStr(aoRow("PropertyName"))
     mbRequired = CBool(aoRow("Required"))
   End Sub

   Public ReadOnly Property ID() As Integer
     Get
       Return miID
     End Get
   End Property

   Public ReadOnly Property Category1ID() As eKBMaterialCategory1
     Get
       Return miCategory1
     End Get
   End Property

   Public ReadOnly Property Category2ID() As eKBMaterialCategory2
     Get
       Return miCategory2
     End Get
   End Property

   Public ReadOnly Property PropertyID() As Integer
     Get
       Return miMaterialPropertyID
     End Get
   End Property

   Public ReadOnly Property Required() As Boolean
     Get
       Return mbRequired
     End Get
   End Property

   Public Function ToString() As String
     ' The property text is added only for a positive property ID. ID 3 with names "A" and "B"
     ' gives "A (B)"; ID 0 gives "A".
     If miMaterialPropertyID > 0 Then
       Return msMaterialText & " (" & msMaterialPropertyText & ")"
     Else
       Return msMaterialText
     End If
   End Function

 End Structure

 Public Structure KBEntryObservation
	Private miID As Integer
	Private msText As String

   Friend Sub New(ByVal aoRow As DataRow)
     miID = CInt(aoRow("ID"))
     msText = CStr(aoRow("sObservation"))
   End Sub

   Public ReadOnly Property ID() As Integer
     Get
       Return miID
     End Get
   End Property

   Public Function ToString() As String
     Return msText
   End Function
 End Structure

 Public Structure KBEntryProjectLevel
   Private miID As Integer
   Private msText As String
   Private miValue As Integer

   Friend Sub New(ByVal aoRow As DataRow)
     miID = CInt(aoRow("ID"))
     msText = CStr(aoRow("Name"))
     miValue = CInt(aoRow("Value"))
   End Sub

   Public ReadOnly Property Value() As Integer
     Get
       Return miValue
     End Get
   End Property

   Public Function ToString() As String
     If msText IsNot Nothing Then
       Return msText
     End If
     Return ""
   End Function
 End Structure

 Public Structure KBEntryProperty
   Private miID As Integer
   Private msText As String

   Public Function ToString() As String
     If msText IsNot Nothing Then
       Return msText
     End If
     Return ""
   End Function

   Public ReadOnly Property ID() As Integer
     Get
       Return miID
     End Get
   End Property

   Friend Sub New(ByVal aiID As Integer, ByVal asText As String)
     miID = aiID
     msText = asText
   End Sub
 End Structure

 Public Structure KBEntryRecommendation
   Private miID As Integer
   Private miOrder As Integer
   Private msText As String

   Public ReadOnly Property ID() As Integer
     Get
       Return miID
     End Get
   End Property

   Public ReadOnly Property Order() As Integer
     Get
       Return miOrder
     End Get
   End Property


   Public Function ToString() As String
     Return msText
   End Function

   Friend Sub New(ByVal aoRow As DataRow)
     miID = CInt(aoRow("ID"))
     miOrder = CInt(aoRow("iOrder"))
     msText = CStr(aoRow("sRecommendation"))
   End Sub
 End Structure

 Public Structure KBEntryTestMethod
   Private miID As Integer
   Private msText As String
   Private mbAlternative As Boolean

   Friend Sub New(ByVal aoRow As DataRow)
     miID = CInt(aoRow("ID"))
     msText = CStr(aoRow("sTest"))
     mbAlternative = CBool(aoRow("bAlternative"))
   End Sub


   Public ReadOnly Property Alternative() As Boolean
     Get
       Return mbAlternative
     End Get
   End Property

   Public Function ToString() As String
     If msText IsNot Nothing Then
       Return msText
     End If
     Return ""
   End Function

 End Structure

''' <summary>
''' A collection of the category 2 material categories that hold materials
''' of a given category 1 material category.
''' </summary>
''' <remarks>
 ''' Each category in the collection is keyed by its category 2 ID and holds
 ''' the materials of the category 1 material category that belong to it.
 ''' </remarks>
Public NotInheritable Class KBMaterialCategories
	Inherits System.Collections.Specialized.NameObjectCollectionBase

	Private miID As eKBMaterialCategory1
	Private msName As String

	''' <summary>
   ''' Gets the material category 1 ID
''' </summary>
	Public ReadOnly Property ID() As eKBMaterialCategory1
		Get
			Return miID
		End Get
	End Property

	''' <summary>
   ''' Gets the material category 1 (MMM) name
''' </summary>
	Public ReadOnly Property Name() As String
		Get
			Return msName
		End Get
	End Property

	''' <summary>
   ''' Gets the KBMaterialCategory represented by the specified material category 2 ID
''' </summary>
	Default Public ReadOnly Property Item(ByVal aiID As eKBMaterialCategory2) As KBMaterialCategory
		Get
			' An absent key makes BaseGet return Nothing. That converts to a default
			' KBMaterialCategory (ID 0, Materials Nothing), not to Nothing.
			Item = CType(BaseGet(CByte(aiID).ToString), KBMaterialCategory)
		End Get
	End Property

	''' <summary>
	''' Gets a collection of all the items in the KBMaterialCategories
	''' </summary>
	Public ReadOnly Property Items() As ICollection
		Get
			Return BaseGetAllValues()
		End Get
	End Property

	''' <summary>
   ''' Constructor providing the entries for the category1 level of the hierarchy
	''' </summary>
   Friend Sub New(ByVal aiCategory1 As eKBMaterialCategory1)
     Dim loCmd As OleDbCommand = New OleDbCommand
     Dim loDs As New DataSet
     Dim loData As New OleDbDataAdapter
     Dim loCon As OleDbConnection = Nothing
     Dim loTable As DataTable
     Dim loMaterialsTable As DataTable
     Dim loMaterialsRows() As DataRow
     Dim lsKnowledgePath As String = Path.GetDirectoryName(Application.ExecutablePath) & "\Data\knobs.mdb"
     Dim loCategoryRow As DataRow
     Dim loCategory As KBMaterialCategory
     Dim loMaterialCategory As KBMaterialCategory

     ' If the database does not open, the collection stays empty and ID and Name keep their
     ' defaults.
     If Globals.OpenDatabase(loCon, lsKnowledgePath, "") Then

       Try
         ' Get info for the given category1 level category record
         loCmd = New OleDbCommand("SELECT [ID], [sName] FROM tbl_DefMaterialCategories WHERE [ID]=" & CByte(aiCategory1).ToString, loCon)
         loCmd.CommandType = CommandType.Text
         loData.SelectCommand = loCmd
         loData.Fill(loDs, "tblMaterialCategory")
         miID = aiCategory1
         ' Rows(0) throws when no category has this ID. Item(1) is sName, the second column
         ' selected.
         msName = CStr(loDs.Tables(0).Rows(0).Item(1))
         ' The later tables are read by name, so removing this one does not change what they
         ' read.
         loDs.Tables.RemoveAt(0)

         'get the category 2 level category records
         loCmd = New OleDbCommand("SELECT [ID], [sName] FROM tbl_DefMaterialCategories WHERE [iLevel]=2", loCon)
         loCmd.CommandType = CommandType.Text
         loData.SelectCommand = loCmd
         loData.Fill(loDs, "tblMaterialCategories")
         loTable = loDs.Tables("tblMaterialCategories")
         ' now get all the materials for this MMM type
         loCmd = New OleDbCommand("SELECT * FROM tbl_DefMaterials WHERE [IDMaterialCat1]=" & CByte(aiCategory1), loCon)
         loCmd.CommandType = CommandType.Text
         loData.SelectCommand = loCmd
         loData.Fill(loDs, "tblMaterials")
         loMaterialsTable = loDs.Tables("tblMaterials")

         ' Get the information from the table
         For Each loCategoryRow In loTable.Rows
           ' Does this category have materials in it?
           loMaterialsRows = loMaterialsTable.Select("IDMaterialCat2=" & CInt(loCategoryRow.Item("ID")).ToString)
           ' Categories with no materials for this category 1 are not added, so every stored
           ' category has a non-empty Materials array.
           If loMaterialsRows.Length > 0 Then
             ' Yes, create the category and material objects
             loMaterialCategory = New KBMaterialCategory(loCategoryRow, loMaterialsRows)
             loCategory = loMaterialCategory
             ' The key is the category 2 ID as a byte string, for example "7". Item builds the
             ' same key, so both places must keep this format.
             BaseAdd(CByte(loCategory.ID).ToString, loCategory)
           End If
         Next loCategoryRow
       Finally
         ' Closes the connection even when a query or Rows(0) throws.
         loCon.Close()
       End Try

     End If

   End Sub

 End Class

 ''' <summary>
 ''' A Material Category collection.
 ''' </summary>
 ''' <remarks>
 ''' Represents a material category and the materials in it.
 ''' </remarks>
 Public Structure KBMaterialCategory
   Private miID As eKBMaterialCategory2
   Private msName As String
   Private moMaterials() As KBMaterial

   ''' <summary>
   ''' Gets the Material Category ID for the current category
   ''' </summary>
   Public ReadOnly Property ID() As eKBMaterialCategory2
     Get
       Return miID
     End Get
   End Property

   ''' <summary>
   ''' Gets the Material Category name for the current category
   ''' </summary>
   Public ReadOnly Property Name() As String
     Get
       Return msName
     End Get
   End Property

   ''' <summary>
   ''' Gets the collection of Materials in the current Material Category
   ''' </summary>
   Public ReadOnly Property Materials() As KBMaterial()
     Get
       Return moMaterials
     End Get
   End Property

   ''' <summary>
   ''' Gets a Material based on its ID.
   ''' </summary>
   Default Public ReadOnly Property MaterialByID(ByVal aiID As Integer) As KBMaterial
     Get
       ' Returns Nothing when no material has this ID.
       For Each loMat As KBMaterial In moMaterials
         If loMat.ID = aiID Then
           Return loMat
         End If
       Next loMat
     End Get
   End Property

   ''' <summary>
   ''' Constructor providing the category and its child materials.
   ''' </summary>
   Friend Sub New(ByVal aoCategoryRow As DataRow, ByVal aoMaterialRows() As DataRow)
     Dim liRow As Integer

     ' Category information
     miID = CType(CByte(aoCategoryRow("ID")), eKBMaterialCategory2)
     msName = CStr(aoCategoryRow("sName"))

     ' Now the materials
     If aoMaterialRows.Length > 0 Then
       ' ReDim takes the upper bound, not the length: 3 rows give indices 0 to 2.
       ReDim moMaterials(aoMaterialRows.Length - 1)
       For liRow = 0 To aoMaterialRows.Length - 1
         moMaterials(liRow) = New KBMaterial(aoMaterialRows(liRow))
       Next liRow
     End If

   End Sub

 End Structure

''' <summary>
''' A Material representation
''' </summary>
 Public NotInheritable Class KBMaterial

   Private miID As Integer
   Private msName As String

   ''' <summary>
   ''' Gets the material ID
   ''' </summary>
   Public ReadOnly Property ID() As Integer
     Get
       Return miID
     End Get
   End Property

   ''' <summary>
   ''' Gets the material name
   ''' </summary>
   Public ReadOnly Property Name() As String
     Get
       Return msName
     End Get
   End Property

	''' <summary>
   ''' Returns the name of the material
	''' </summary>
	Public Overrides Function ToString() As String
		Return msName
	End Function

	''' <summary>
	''' Create a material with the given id and name.  
	''' </summary>
	''' <param name="aiID">Unique database identifier of the material.</param>
	''' <param name="asName">Name of the material.</param>
   Public Sub New(ByVal aiID As Integer, ByVal asName As String)

     ' Remember ID & name
     miID = aiID
     msName = asName

   End Sub

   ''' <summary>
   ''' Constructor providing the material item.
   ''' </summary>
   Friend Sub New(ByVal aoRow As DataRow)
     miID = CInt(aoRow("ID"))
     msName = CStr(aoRow("sName"))
   End Sub

 End Class
