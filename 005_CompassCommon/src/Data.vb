' Loads a knowledge base from a password-protected zip that holds a database file, and exposes it
' as read-only entry objects. KBEntries extracts the database to a temporary file and fills one
' DataSet with the entry, lookup and link tables under fixed names. It then builds a KBEntry for
' each entry row. Each KBEntry resolves every section through its chain of parent entries, can
' test itself against chosen materials or conditions, and can write itself into a PDF document.
' KBDefinitions repeats the extraction to fill a shared table of property definitions, and the
' file also declares the interfaces and enumerations that application modules share.
Option Explicit On 
Option Strict On

Imports System.Collections.Specialized

#Region " KBEntry "
'**********************************************************************************************************************************************************
'*** KBEntry Object ***************************************************************************************************************************************
'**********************************************************************************************************************************************************
Public NotInheritable Class KBEntry
  Private miID As Integer
  Private msKey, msTitle As String
  ''' <summary>
  ''' The array fields start as empty arrays, so a section with no rows gives callers a zero-length
  ''' array instead of Nothing.
  ''' </summary>
  Private miApplications() As eKBApplication = New eKBApplication() {}
  Private miReferences() As Integer = New Integer() {}
  Private moEffect As KBEntryEffect
  Private moProjectLevel As KBEntryProjectLevel
  ''' <summary>
  ''' Unlike the other arrays, this field has no initializer and stays Nothing when neither the
  ''' entry nor its resolved ancestor has condition rows; ToPDF relies on that to leave out the
  ''' conditions section.
  ''' </summary>
  Private moConditions() As KBEntryCondition
  Private moMaterials() As KBEntryMaterial = New KBEntryMaterial() {}
  Private moProperty As KBEntryProperty
  Private moTestMethods() As KBEntryTestMethod = New KBEntryTestMethod() {}
  Private moRecommendations() As KBEntryRecommendation = New KBEntryRecommendation() {}
  Private moObservations() As KBEntryObservation = New KBEntryObservation() {}


  Public ReadOnly Property ID() As Integer
    Get
      Return miID
    End Get
  End Property
  Public ReadOnly Property Key() As String
    Get
      Return msKey
    End Get
  End Property
  Public ReadOnly Property Title() As String
    Get
      Return msTitle
    End Get
  End Property
  ''' <summary>
  ''' The getters return the internal arrays themselves, so a caller that assigns to an element
  ''' changes the entry's own data.
  ''' </summary>
  Public ReadOnly Property Applications() As eKBApplication()
    Get
      Return miApplications
    End Get
  End Property
  Public ReadOnly Property Conditions() As KBEntryCondition()
    Get
      Return moConditions
    End Get
  End Property
  Public ReadOnly Property Effect() As KBEntryEffect
    Get
      Return moEffect
    End Get
  End Property
  Public ReadOnly Property ProjectLevel() As KBEntryProjectLevel
    Get
      Return moProjectLevel
    End Get
  End Property
  Public ReadOnly Property Materials() As KBEntryMaterial()
    Get
      Return moMaterials
    End Get
  End Property
  Public ReadOnly Property KBProperty() As KBEntryProperty
    Get
      Return moProperty
    End Get
  End Property
  Public ReadOnly Property Observations() As KBEntryObservation()
    Get
      Return moObservations
    End Get
  End Property
  Public ReadOnly Property Recommendations() As KBEntryRecommendation()
    Get
      Return moRecommendations
    End Get
  End Property
  Public ReadOnly Property References() As Integer()
    Get
      Return miReferences
    End Get
  End Property
  Public ReadOnly Property TestMethods() As KBEntryTestMethod()
    Get
      Return moTestMethods
    End Get
  End Property

  ''' <summary>
  ''' Builds the entry from a DataSet filled by the KBEntries constructor, which must already
  ''' contain every table named below. Each section is read from whichever ancestor entry
  ''' FindParentID resolves for that section's inherit flag, so one entry can take its materials
  ''' from one parent and its effect from itself.
  ''' </summary>
  Friend Sub New(ByVal aoDataSet As DataSet, ByVal aiID As Integer)
    Dim iIndex As Integer
    Dim oRow As DataRow
    Dim oTable As DataTable = aoDataSet.Tables("tblEntries")

    ' Select(...)(0) throws when no entry row has this IDKB. The ID also becomes the string key
    ' under which the collection stores the entry.
    oRow = oTable.Select("IDKB=" & aiID.ToString)(0)

    miID = aiID
    msKey = aiID.ToString
    ' The title is read by column position, so it depends on the column order of tbl_KBEntry.
    msTitle = CStr(oRow(11))

    Try
      'Applications
      iIndex = FindParentID(oTable, "bInheritApplications", oRow)
      Dim oRows As DataRow() = aoDataSet.Tables("tblApplications").Select("IDKB=" & iIndex.ToString)
      Dim i, j As Integer, oSubRow As DataRow
      If oRows.Length > 0 Then
        ' ReDim replaces the empty initial array with one slot per matching row.
        ReDim miApplications(oRows.Length - 1)
        For i = 0 To oRows.Length - 1
          miApplications(i) = CType(oRows(i)("IDApplication"), eKBApplication)
        Next i
      End If

      'Recommendations
      iIndex = FindParentID(oTable, "bInheritRecommendations", oRow)
      oRows = aoDataSet.Tables("tblRecommendations").Select("IDKB=" & iIndex.ToString)
      If oRows.Length > 0 Then
        ReDim moRecommendations(oRows.Length - 1)
        For i = 0 To oRows.Length - 1
          moRecommendations(i) = New KBEntryRecommendation(oRows(i))
        Next i
      End If

      'Materials
      iIndex = FindParentID(oTable, "bInheritMaterials", oRow)
      oRows = aoDataSet.Tables("tblMaterials").Select("IDKB=" & iIndex.ToString)
      If oRows.Length > 0 Then
        ReDim moMaterials(oRows.Length - 1)
        For i = 0 To oRows.Length - 1
          moMaterials(i) = New KBEntryMaterial(oRows(i))
        Next i
      End If

      'Effect
      iIndex = FindParentID(oTable, "bInheritEffect", oRow)
      ' Effect, project level and property are single IDs stored on the entry row itself. The
      ' resolved ancestor's row is selected again to read its ID, and then the definition table is
      ' searched; with no match the field stays Nothing.
      oSubRow = oTable.Select("IDKB=" & iIndex.ToString)(0)
      oRows = aoDataSet.Tables("tblEffects").Select("ID=" & CStr(oSubRow("IDEffect")))
      If oRows.Length > 0 Then
        moEffect = New KBEntryEffect(oRows(0))
      End If

      'Project Level
      iIndex = FindParentID(oTable, "bInheritProjectLevel", oRow)
      oSubRow = oTable.Select("IDKB=" & iIndex.ToString)(0)
      oRows = aoDataSet.Tables("tblProjectLevel").Select("ID=" & CStr(oSubRow("IDProjectLevel")))
      If oRows.Length > 0 Then
        moProjectLevel = New KBEntryProjectLevel(oRows(0))
      End If

      'Conditions
      iIndex = FindParentID(oTable, "bInheritConditions", oRow)
      oRows = aoDataSet.Tables("tblConditions").Select("IDKB=" & iIndex.ToString)
      If oRows.Length > 0 Then
        ReDim moConditions(oRows.Length - 1)
        For i = 0 To oRows.Length - 1
          ' Each condition combines the enum ID and the name that the join in KBEntries brought in
          ' from tbl_DefConditions.
          moConditions(i) = New KBEntryCondition(CType(oRows(i)("IDCondition"), eKBConditions), CStr(oRows(i)("sName")))
        Next i
      End If

      'Properties
      iIndex = FindParentID(oTable, "bInheritProperty", oRow)
      oSubRow = oTable.Select("IDKB=" & iIndex.ToString)(0)
      oRows = aoDataSet.Tables("tblProperties").Select("ID=" & CStr(oSubRow("IDProperty")))
      If oRows.Length > 0 Then
        moProperty = New KBEntryProperty(CType(oRows(0)("ID"), Integer), CStr(oRows(0)("sName")))
      End If

      'Test Methods
      iIndex = FindParentID(oTable, "bInheritMethods", oRow)
      ' Test methods are sorted by ascending ID, which fixes their order in ToPDF; the other
      ' sections keep the table's row order.
      oRows = aoDataSet.Tables("tblTestMethods").Select("IDKB=" & iIndex.ToString, "ID ASC")
      If oRows.Length > 0 Then
        ReDim moTestMethods(oRows.Length - 1)
        For j = 0 To oRows.Length - 1
          moTestMethods(j) = New KBEntryTestMethod(oRows(j))
        Next j
      End If

      'Observations
      iIndex = FindParentID(oTable, "bInheritObservations", oRow)
      oRows = aoDataSet.Tables("tblObservations").Select("IDKB=" & iIndex.ToString)
      If oRows.Length > 0 Then
        ReDim moObservations(oRows.Length - 1)
        For j = 0 To oRows.Length - 1
          moObservations(j) = New KBEntryObservation(oRows(j))
        Next j
      End If

      'References
      iIndex = FindParentID(oTable, "bInheritReferences", oRow)
      oRows = aoDataSet.Tables("tblReferences").Select("IDKB=" & iIndex.ToString)
      If oRows.Length > 0 Then
        ReDim miReferences(oRows.Length - 1)
        For j = 0 To oRows.Length - 1
          ' Only reference IDs are stored; their text is produced later by References.ToPDF.
          miReferences(j) = CInt(oRows(j)("IDReference"))
        Next j
      End If
    Finally
      ' The Finally only drops the local table reference. An exception from any section still
      ' reaches the caller, and no entry is created.
      oTable = Nothing
    End Try
  End Sub


  '******************************************************************************
  ' Sub:	    FindParentID
  ' Purpose:  Finds the base ID given a current row and column name
  '******************************************************************************
  Private Shared Function FindParentID(ByVal aoTable As DataTable, _
    ByVal asColumn As String, _
    ByVal aoCurrentRow As DataRow) As Integer

    ' Walks up the IDKBParent chain from the current row while the named inherit flag is True, and
    ' returns the ID of the first row whose flag is False.
    Dim oRow As DataRow = aoCurrentRow

    ' The flag is converted with CBool, so the column must hold a Boolean-convertible value on
    ' every row visited.
    While CBool(oRow(asColumn))
      Try
        ' When the parent ID matches no row, Select returns an empty array and indexing it throws.
        ' The Catch then stops the walk at the current row, so that row's own ID is returned.
        oRow = aoTable.Select("IDKB=" & CStr(oRow("IDKBParent")))(0)
      Catch oEx As Exception
        Exit While
      End Try
    End While

    ' Column 0 is read as the entry ID, as the KBEntries loader also does.
    Return CInt(oRow(0))
  End Function

  ''' <summary>
  ''' Linear search over the materials; it returns Nothing when no material has the given ID.
  ''' </summary>
  Public Function GetMaterial(ByVal aiValue As Integer) As KBEntryMaterial
    Dim oMaterial As KBEntryMaterial

    If moMaterials IsNot Nothing Then
      For Each oMaterial In moMaterials
        If oMaterial.ID = aiValue Then
          Return oMaterial
        End If
      Next oMaterial
    End If
  End Function

  ''' <summary>
  ''' True only when every condition of this entry appears in the given array; an entry with no
  ''' conditions matches anything. Example: conditions {2,5} against {1,2,5} give True, and against
  ''' {2} give False because 5 is missing.
  ''' </summary>
  Public Function MatchesConditions(ByVal aiConditions() As eKBConditions) As Boolean
    Dim pbReturnValue As Boolean = True

    If moConditions IsNot Nothing Then
      For Each poCondition As KBEntryCondition In moConditions
        If Array.IndexOf(aiConditions, poCondition.ID) = -1 Then
          pbReturnValue = False
          Exit For
        End If
      Next
    End If

    Return pbReturnValue
  End Function

  ''' <summary>
  ''' Same all-of test as MatchesConditions, applied to material IDs, with True when the entry has
  ''' no materials.
  ''' </summary>
  Public Function MatchesMaterials(ByVal aiMaterials() As Integer) As Boolean
    Dim pbReturnValue As Boolean = True

    If moMaterials IsNot Nothing Then
      For Each poMaterial As KBEntryMaterial In moMaterials
        If Array.IndexOf(aiMaterials, poMaterial.ID) = -1 Then
          pbReturnValue = False
          Exit For
        End If
      Next
    End If

    Return pbReturnValue
  End Function

  ''' <summary>
  ''' Falls through to the Boolean default False when no material matches.
  ''' </summary>
  Public Function HasMaterial(ByVal aiValue As Integer) As Boolean
    If moMaterials IsNot Nothing Then
      For Each poMaterial As KBEntryMaterial In moMaterials
        If poMaterial.ID = aiValue Then
          Return True
        End If
      Next
    End If
  End Function

  Public Function HasMaterialWithProperty(ByVal aiMaterialID As Integer, ByVal aiMaterialPropertyID As Integer) As Boolean
    If moMaterials IsNot Nothing Then
      For Each poMaterial As KBEntryMaterial In moMaterials
        ' And evaluates both sides, and both must hold on the same material row; a material ID on
        ' one row and a property ID on another do not count.
        If poMaterial.ID = aiMaterialID And poMaterial.PropertyID = aiMaterialPropertyID Then
          Return True
        End If
      Next
    End If
  End Function

  Public Function HasMaterialProperty(ByVal aiValue As Integer) As Boolean
    If moMaterials IsNot Nothing Then
      For Each poMaterial As KBEntryMaterial In moMaterials
        If poMaterial.PropertyID = aiValue Then
          Return True
        End If
      Next
    End If
  End Function

  ''' <summary>
  ''' Compares against each material's second-level category and returns False when none matches.
  ''' </summary>
  Public Function HasMaterialCategory2(ByVal aiValue As eKBMaterialCategory2) As Boolean
    If moMaterials IsNot Nothing Then
      For Each poMaterial As KBEntryMaterial In moMaterials
        If poMaterial.Category2ID = aiValue Then
          Return True
        End If
      Next
    End If
  End Function

  ''' <summary>
  ''' Writes the entry as sections in a fixed order: title, materials, effect, property, conditions,
  ''' recommendations, test methods, alternative test methods, observations and references. Each
  ''' paragraph or list item is followed by MoveDown to advance the document position.
  ''' </summary>
  Public Sub ToPDF(ByVal aoPDF As LORDATIX.PDF.PDFDocument)
    Dim oMethods As New ArrayList
    Dim i As Integer

    With aoPDF
      'Title
      .AddParagraph(msTitle, LORDATIX.PDF.eStyle.eHeading2)
      .MoveDown()

      'Materials
      If moMaterials IsNot Nothing AndAlso moMaterials.Length > 0 Then
        .AddParagraph("The following material(s):", LORDATIX.PDF.eStyle.eHeading3)
        .MoveDown()
        For i = 0 To moMaterials.Length - 1
          .AddListItem(moMaterials(i).ToString(), LORDATIX.PDF.eListStyle.eBullet)
          .MoveDown()
        Next
      End If

      'Effect
      If moEffect.ToString.Length > 0 Then
        .AddParagraph("Have the following effect:", LORDATIX.PDF.eStyle.eHeading3)
        .MoveDown()
        .AddParagraph(moEffect.ToString(), LORDATIX.PDF.eStyle.eText)
        .MoveDown()
      End If

      'Property
      .AddParagraph("On the following PCC Property:", LORDATIX.PDF.eStyle.eHeading3)
      .MoveDown()
      .AddParagraph(moProperty.ToString(), LORDATIX.PDF.eStyle.eText)

      'Conditions
      If moConditions IsNot Nothing Then
        .AddParagraph("Under the following condition(s):", LORDATIX.PDF.eStyle.eHeading3)
        .MoveDown()
        For i = 0 To moConditions.Length - 1
          .AddListItem(moConditions(i).ToString(), LORDATIX.PDF.eListStyle.eBullet)
          .MoveDown()
        Next
      End If

      'Recommendations
      If moRecommendations IsNot Nothing AndAlso moRecommendations.Length > 0 Then
        .AddParagraph("Recommendations:", LORDATIX.PDF.eStyle.eHeading3)
        .MoveDown()
        For i = 0 To moRecommendations.Length - 1
          .AddListItem(moRecommendations(i).ToString(), LORDATIX.PDF.eListStyle.eBullet)
          .MoveDown()
        Next
      End If

      'Test Methods
      If moTestMethods IsNot Nothing Then
        For i = 0 To moTestMethods.Length - 1
          If Not moTestMethods(i).Alternative Then
            oMethods.Add(moTestMethods(i).ToString)
          End If
        Next

        If oMethods.Count > 0 Then
          .AddParagraph("Test Methods:", LORDATIX.PDF.eStyle.eHeading3)
          .MoveDown()
          For Each item As String In oMethods
            .AddListItem(item, LORDATIX.PDF.eListStyle.eBullet)
            .MoveDown()
          Next
          oMethods.Clear()
        End If
      End If

      'Alternative Test Methods
      If moTestMethods IsNot Nothing Then
        For i = 0 To moTestMethods.Length - 1
          If moTestMethods(i).Alternative Then
            oMethods.Add(moTestMethods(i).ToString)
          End If
        Next

        If oMethods.Count > 0 Then
          .AddParagraph("Alternative Test Methods:", LORDATIX.PDF.eStyle.eHeading3)
          .MoveDown()
          For Each item As String In oMethods
            .AddListItem(item, LORDATIX.PDF.eListStyle.eBullet)
            .MoveDown()
          Next
          oMethods.Clear()
        End If
      End If

      'Observations
      If moObservations IsNot Nothing AndAlso moObservations.Length > 0 Then
        .AddParagraph("Observations:", LORDATIX.PDF.eStyle.eHeading3)
        .MoveDown()
        For i = 0 To moObservations.Length - 1
          .AddListItem(moObservations(i).ToString(), LORDATIX.PDF.eListStyle.eBullet)
          .MoveDown()
        Next
      End If

      'References
      If miReferences IsNot Nothing Then
        .AddParagraph("References", LORDATIX.PDF.eStyle.eHeading3)
        .MoveDown()
        For i = 0 To miReferences.Length - 1
          ' Each reference is rendered by the shared References helper straight into the same
          ' document.
          Compass.Common.References.ToPDF(miReferences(i), aoPDF)
          .MoveDown()
        Next
      End If
    End With
  End Sub
End Class
#End Region
#Region " KBEntries "
''' <summary>
''' Collection of all knowledge base entries, keyed by the string form of each entry's ID and filled
''' completely in the constructor.
''' </summary>
Public NotInheritable Class KBEntries
  Inherits NameObjectCollectionBase

  Default Public Overloads ReadOnly Property Item(ByVal asKey As String) As KBEntry
    Get
      ' An unknown key returns Nothing rather than throwing; the lookup first scans all keys
      ' linearly.
      If Array.IndexOf(MyBase.BaseGetAllKeys, asKey) > -1 Then
        Return CType(MyBase.BaseGet(asKey), KBEntry)
      End If
    End Get
  End Property

  ''' <summary>
  ''' Returns an empty array when no entry matches the application.
  ''' </summary>
  Public ReadOnly Property Items(ByVal aiApplication As eKBApplication) As KBEntry()
    Get
      ' Gathers the entries whose Applications contain the requested value, keeping the
      ' collection's value order.
      Dim oArray As New ArrayList, oEntry As KBEntry

      For Each oEntry In MyBase.BaseGetAllValues
        If oEntry.Applications Is Nothing Then
          If aiApplication = eKBApplication.None Then
            oArray.Add(oEntry)
          End If
        Else
          If Array.IndexOf(oEntry.Applications, aiApplication) > -1 Then
            oArray.Add(oEntry)
          End If
        End If
      Next oEntry

      Return CType(oArray.ToArray(GetType(KBEntry)), KBEntry())
    End Get
  End Property

  ''' <summary>
  ''' Extracts the database, loads every table KBEntry reads into one DataSet, and then builds all
  ''' the entries. When the zip is missing, or the database does not open, the collection stays
  ''' empty.
  ''' </summary>
  Public Sub New()
    Dim oCommand As New OleDB.OleDbCommand
    Dim oDS As New DataSet
    Dim oAdapter As New OleDB.OleDbDataAdapter
    Dim oConn As OleDB.OleDbConnection

    Const sPrjPwd As String = "YOUR_DATABASE_PASSWORD"
    ' The archive is expected in a Data folder beside the executable.
    Dim sFile As String = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Data\" & "KnowledgeBase.zip"

    If IO.File.Exists(sFile) Then
      Dim oZip As New C1.C1Zip.C1ZipFile(sFile)
      oZip.Password = "YOUR_ARCHIVE_PASSWORD"
      ' The temporary file name is reused as the target for the extracted database, and that file
      ' is deleted on every path after extraction.
      sFile = IO.Path.GetTempFileName
      oZip.Entries.Extract("knobs.mdb", sFile)
      oZip.Close()
      oZip = Nothing

      If Globals.OpenDatabase(oConn, sFile, sPrjPwd) Then
        Try
          'Load the Knowledge Base Entries
          oCommand = New OleDB.OleDbCommand("SELECT * FROM tbl_KBEntry", oConn)
          oCommand.CommandType = CommandType.Text
          oAdapter.SelectCommand = oCommand
          ' These DataSet table names are the ones the KBEntry constructor selects from, so
          ' renaming one here breaks entry loading.
          oAdapter.Fill(oDS, "tblEntries")

          'Load the Applications
          oCommand.CommandType = CommandType.TableDirect
          oCommand.CommandText = "tbl_KBApplications"
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblApplications")

          'Load the Recommendations
          oCommand.CommandType = CommandType.TableDirect
          oCommand.CommandText = "tbl_KBRecommendations"
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblRecommendations")

          'Load the Properties
          oCommand.CommandType = CommandType.TableDirect
          oCommand.CommandText = "tbl_DefProperties"
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblProperties")

          'Load the Effects
          oCommand.CommandType = CommandType.TableDirect
          oCommand.CommandText = "tbl_DefEffects"
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblEffects")

          'Load the Project Levels
          oCommand.CommandType = CommandType.TableDirect
          oCommand.CommandText = "tbl_DefProjectLevel"
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblProjectLevel")

          'Table of Material Properites
          oCommand.CommandType = CommandType.TableDirect
          oCommand.CommandText = "tbl_DefMaterialProperties"
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblMaterialProperties")
          ' The material property definitions are loaded only to resolve names for the materials
          ' table below.
          Dim oMatPrpTable As DataTable = oDS.Tables("tblMaterialProperties")

          'Load the Materials
          oCommand.CommandType = CommandType.Text
          oCommand.CommandText = _
            "SELECT tbl_KBMaterials.IDKB, " & _
            "tbl_KBMaterials.IDMaterial, " & _
            "tbl_KBMaterials.IDMaterialProperty, " & _
            "tbl_KBMaterials.Required, " & _
            "tbl_DefMaterials.sName, " & _
            "tbl_DefMaterials.IDMaterialCat1, " & _
            "tbl_DefMaterials.IDMaterialCat2 " & _
            "FROM tbl_DefMaterials " & _
            "INNER JOIN tbl_KBMaterials ON " & _
            "tbl_DefMaterials.ID = tbl_KBMaterials.IDMaterial"
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblMaterials")
          Dim oMatTable As DataTable = oDS.Tables("tblMaterials")

          ' Adds a PropertyName column to each material row so the name can be read without the
          ' definitions table.
          oMatTable.Columns.Add("PropertyName", GetType(String))
          For Each poRow As DataRow In oMatTable.Rows
            Dim piPrpID As Integer = CType(poRow("IDMaterialProperty"), Integer)

            ' A property ID of 0 means the material has no property and gets an empty name. A
            ' non-zero ID must match a definition row, or the (0) index throws.
            If piPrpID <> 0 Then
              poRow("PropertyName") = oMatPrpTable.Select("ID=" & piPrpID.ToString)(0)("sName")
            Else
              poRow("PropertyName") = ""
            End If
          Next
          oMatTable = Nothing
          oMatPrpTable = Nothing
          ' The lookup table is removed once names are copied, so the DataSet keeps only tables
          ' that entries read.
          oDS.Tables.Remove("tblMaterialProperties")

          'Load the Conditions
          oCommand.CommandType = CommandType.Text
          oCommand.CommandText = _
            "SELECT tbl_KBConditions.IDKB, " & _
            "tbl_KBConditions.IDCondition, " & _
            "tbl_DefConditions.sName " & _
            "FROM tbl_DefConditions " & _
            "INNER JOIN tbl_KBConditions ON " & _
            "tbl_DefConditions.ID = tbl_KBConditions.IDCondition " & _
            "ORDER BY tbl_KBConditions.IDKB"
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblConditions")

          'Load the Observations
          oCommand.CommandType = CommandType.TableDirect
          oCommand.CommandText = "tbl_KBObservations"
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblObservations")

          'Load the Test Methods
          oCommand.CommandType = CommandType.TableDirect
          oCommand.CommandText = "tbl_DefTests"
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblDefTestMethods")
          oCommand.CommandType = CommandType.TableDirect
          oCommand.CommandText = "tbl_KBTests"
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblTestMethods")
          ' Copies the test name from tbl_DefTests into each link row's sTest. Rows whose IDTest
          ' is zero or negative keep the sTest stored in tbl_KBTests.
          For Each oRow As DataRow In oDS.Tables("tblTestMethods").Rows
            If CType(oRow("IDTest"), Integer) > 0 Then
              Dim oArray() As DataRow = oDS.Tables("tblDefTestMethods").Select("ID=" & CStr(oRow("IDTest")))
              oRow("sTest") = oArray(0)("sTest")
            End If
          Next
          oDS.Tables.Remove("tblDefTestMethods")

          'Load the References
          oCommand.CommandType = CommandType.TableDirect
          oCommand.CommandText = "tbl_KBReferences"
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblReferences")

          ' Entries are built only after every table is filled, because each entry reads from many
          ' of them.
          For Each oRow As DataRow In oDS.Tables("tblEntries").Rows
            Dim oEntry As New Compass.Common.KBEntry(oDS, CType(oRow(0), Integer))
            MyBase.BaseAdd(oEntry.Key, oEntry)
          Next
        Finally
          ' Runs even when an entry fails to build, so the connection is closed and the temporary
          ' database file is removed.
          oDS.Dispose()
          oAdapter.Dispose()
          oCommand.Dispose()
          oConn.Close()
          oConn.Dispose()
          IO.File.Delete(sFile)
        End Try
      Else
        IO.File.Delete(sFile)
      End If
    End If
  End Sub
End Class
#End Region
#Region " KBDefinitions "
''' <summary>
''' Loads property definitions from the same archived database into a table shared by all instances.
''' </summary>
Public NotInheritable Class KBDefinitions
  ''' <summary>
  ''' The table is Shared, so every instance sees it, and each construction that finds the zip
  ''' replaces it.
  ''' </summary>
  Private Shared moKBProperties As Hashtable

  Public Sub New()
    Dim oCommand As New OleDB.OleDbCommand
    Dim oDS As New DataSet
    Dim oAdapter As New OleDB.OleDbDataAdapter
    Dim oConn As OleDB.OleDbConnection

    Const sPrjPwd As String = "YOUR_DATABASE_PASSWORD"
    Dim sFile As String = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Data\" & "KnowledgeBase.zip"

    If IO.File.Exists(sFile) Then
      Dim oZip As New C1.C1Zip.C1ZipFile(sFile)
      oZip.Password = "YOUR_ARCHIVE_PASSWORD"
      sFile = IO.Path.GetTempFileName
      oZip.Entries.Extract("knobs.mdb", sFile)
      oZip.Close()
      oZip = Nothing
      ' A fresh table is created before the database is opened, so a failed open leaves the shared
      ' table empty.
      moKBProperties = New Hashtable()

      If Globals.OpenDatabase(oConn, sFile, sPrjPwd) Then
        Try
          'Load the Properties
          oCommand.CommandType = CommandType.TableDirect
          oCommand.CommandText = "tbl_DefProperties"
          oCommand.Connection = oConn
          oAdapter.SelectCommand = oCommand
          oAdapter.Fill(oDS, "tblProperties")

          For Each oRow As DataRow In oDS.Tables(0).Rows
            Dim oKBProperty As New KBProperty(oRow)
            ' Definitions are keyed by the string form of their ID; Hashtable.Add throws if two
            ' rows share an ID.
            moKBProperties.Add(oKBProperty.ID.ToString, oKBProperty)
          Next
          oDS.Tables.RemoveAt(0)
        Finally
          oDS.Dispose()
          oAdapter.Dispose()
          oCommand.Dispose()
          oConn.Close()
          oConn.Dispose()
          IO.File.Delete(sFile)
        End Try
      Else
        IO.File.Delete(sFile)
      End If
    End If
  End Sub

  Friend ReadOnly Property KBProperties() As Hashtable
    Get
      Return moKBProperties
    End Get
  End Property
End Class
#End Region
#Region " KBProperty "
Public NotInheritable Class KBProperty
  Private miID, miPage As Integer, msText As String, msDefinition As String = ""

  Public Sub New(ByVal aoRow As DataRow)
    miID = CInt(aoRow("ID"))
    msText = CStr(aoRow("sName"))
    miPage = CInt(aoRow("IMCPPage"))
    ' Definition may be null in the database and then stays an empty string; the other columns are
    ' converted directly.
    If Not aoRow.IsNull("Definition") Then
      msDefinition = CStr(aoRow("Definition"))
    End If
  End Sub

  Public ReadOnly Property ID() As Integer
    Get
      Return miID
    End Get
  End Property
  Public ReadOnly Property Text() As String
    Get
      Return msText
    End Get
  End Property
  Public ReadOnly Property Page() As Integer
    Get
      Return miPage
    End Get
  End Property
  Public ReadOnly Property Definition() As String
    Get
      Return msDefinition
    End Get
  End Property
End Class
#End Region
#Region " CompassApp Interface "
''' <summary>
''' Members a hosted application module exposes: state and file information, tree view and node
''' handling, open, save, print and unload, unit switching, and events for section and status
''' changes.
''' </summary>
Public Interface ICompassApplication
  ReadOnly Property Changed() As Boolean
  WriteOnly Property ContentPanel() As Panel
  WriteOnly Property DigitGrouping() As Boolean
  WriteOnly Property EventLog() As LORDATIX.EventLog
  ReadOnly Property File() As String
  ReadOnly Property FileFilter() As String
  ReadOnly Property Title() As String
  Sub InitTreeView(ByVal aoTreeView As TreeView)
  Sub NodeClick(ByVal aoTag As Object)
  Function Open(ByVal abMetric As Boolean, Optional ByVal asFile As String = "", Optional ByVal asUserName As String = "") As Boolean
  Function Print() As Boolean
  Sub ReloadSelection()
  Function Save(Optional ByVal asFile As String = "") As Boolean
  Sub SetUnitSystem(ByVal abMetric As Boolean)
  Sub Unload()


  Event SectionChange(ByVal aiNewSection As Integer)
  Event StatusChanged()
End Interface
#End Region
#Region " CompassProject Interface "
''' <summary>
''' Members a project-level component exposes: saving into an XML project node, digit grouping and
''' unit system.
''' </summary>
Public Interface ICompassProject
  WriteOnly Property DigitGrouping() As Boolean
  Function Save(ByVal aoProjectNode As Xml.XmlNode) As Boolean
  Sub SetUnitSystem(ByVal abMetric As Boolean)
End Interface
#End Region

''' <summary>
''' None (0) is the value KBEntries.Items matches against entries that have no applications array.
''' </summary>
Public Enum eKBApplication
  None = 0
  Performance = 1
  MaterialsSelection = 2
  Gradation = 3
  Proportioning = 4
  Optimization = 5
End Enum
Public Enum eClimateData
  All = 1
  AirTemperature = 2
  Humidity = 3
  WindSpeed = 4
  CloudCover = 5
  DailyHighTemperature = 6
  DailyLowTemperature = 7
  DailyAvgWindSpeed = 8
  DailyAvgHumidity = 9
End Enum
