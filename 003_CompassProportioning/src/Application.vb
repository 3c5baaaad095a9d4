' Implements the host's ICompassApplication contract for a proportioning project. It opens a
' project from an embedded XML template or a zipped project file, builds one content control per
' navigation section, and swaps the selected control into the host panel when a tree node is
' clicked. The project and the global goStatus are shared by every section. Open attaches
' StatusChangeHandler so each edit reruns the initial and refined analyses, and Save writes the
' project into a fresh copy of the template inside a zip archive. Open must run before any member
' that touches moProject.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Reflection
Imports System.Xml

Public NotInheritable Class Application
  Implements Common.ICompassApplication

#Region "Shared Enumerations"
  ''' <summary>
  ''' Values start at 1. InitTreeView stores them as tree-node tags, NodeClick reads them back, and
  ''' SectionChange raises them, so the numbers must stay stable.
  ''' </summary>
  Friend Enum eSection
    General = 1
    MixDesign
    MaterialsFolder
    Aggregates
    Cementitious
    AnalysisFolder
    InitialAnalysis
    WaterAdjustments
    RefinedAnalysis
  End Enum
#End Region

#Region "Variable Declarations"
  Private msFile As String = ""
  ''' <summary>
  ''' WithEvents lets moContent_SectionChange follow whichever section control is currently shown.
  ''' </summary>
  Private WithEvents moContent As IContentControl
Private moProject As Proportioning.Project

Private moPanel As Panel

''' <summary>
''' Section controls are created once in Open and reused on every selection.
''' </summary>
Private moGeneral As IContentControl
  Private moMaterialsFolder As IContentControl
Private moMixDesign As IContentControl
Private moAggregates As IContentControl
Private moCementitious As IContentControl

  Private moAnalysisFolder As IContentControl
Private moInitialAnalysis As IContentControl
Private moWaterAdjustments As IContentControl
Private moRefinedAnalysis As IContentControl
#End Region

#Region "Constructor"
  ''' <summary>
  ''' Replaces the module-level goStatus that Changed, Open and Save read.
  ''' </summary>
  Public Sub New()
    goStatus = New Common.Status
  End Sub
#End Region

#Region "Properties"
  Public ReadOnly Property Changed() As Boolean Implements Common.ICompassApplication.Changed
    Get
      Return goStatus.Changed
    End Get
  End Property

  Public WriteOnly Property ContentPanel() As System.Windows.Forms.Panel Implements Common.ICompassApplication.ContentPanel
    Set(ByVal Value As System.Windows.Forms.Panel)
      moPanel = Value
	End Set
End Property

Public Event SectionChange(ByVal aiNewSection As Integer) Implements Common.ICompassApplication.SectionChange

  Public WriteOnly Property EventLog() As LORDATIX.EventLog Implements Common.ICompassApplication.EventLog
    Set(ByVal Value As LORDATIX.EventLog)
      goEventLog = Value
    End Set
  End Property

Public Event StatusChanged() Implements Common.ICompassApplication.StatusChanged

  Public WriteOnly Property DigitGrouping() As Boolean Implements Common.ICompassApplication.DigitGrouping
    Set(ByVal Value As Boolean)
      moProject.DigitGrouping = Value
    End Set
  End Property

  Public ReadOnly Property File() As String Implements Common.ICompassApplication.File
    Get
      Return msFile
    End Get
  End Property

  Public ReadOnly Property FileFilter() As String Implements Common.ICompassApplication.FileFilter
    Get
      Return "Proportioning Project (*.cmppro)|*.cmppro"
    End Get
  End Property

  Public ReadOnly Property Title() As String Implements Common.ICompassApplication.Title
    Get
      ' An unsaved new project has no file, so its title is empty.
      If msFile.Length > 0 Then
        Return Path.GetFileNameWithoutExtension(msFile)
      Else
        Return ""
      End If
    End Get
  End Property
#End Region

#Region "Private Methods"
  ''' <summary>
  ''' Passes a section chosen inside a content control up to the host.
  ''' </summary>
  Private Sub moContent_SectionChange(ByVal aiNewSection As eSection) Handles moContent.SectionChange
    RaiseEvent SectionChange(aiNewSection)
End Sub

''' <summary>
''' NotSaved is only relayed to the host. Change reruns Analyze and then AnalyzeRefined, the same
''' order Open uses, so the derived proportions follow every edit.
''' </summary>
Private Sub StatusChangeHandler(ByVal aiEvent As Common.Status.eStatusEvent)
	Select Case aiEvent
		Case Common.Status.eStatusEvent.NotSaved
			RaiseEvent StatusChanged()

      Case Common.Status.eStatusEvent.Change
        ' recalc project
        moProject.Analyze(moProject.Metric.GetValue)
        moProject.AnalyzeRefined()
	End Select
End Sub
#End Region

#Region "Public Methods"
  ''' <summary>
  ''' Detaches the shown control from the panel, then disposes all nine cached controls, drops the
  ''' project and unhooks the status handler. goStatus is Nothing afterwards.
  ''' </summary>
  Public Sub Unload() Implements Common.ICompassApplication.Unload
    If (Not (moContent Is Nothing)) Then
      moContent.Hide()
      moPanel.Controls.Remove(moContent)
      moContent = Nothing
    End If

    ' Controls that were never created are Nothing and are skipped.
    For Each loSection As IContentControl In New IContentControl() {moGeneral, moMaterialsFolder, moMixDesign, moAggregates, moCementitious, moAnalysisFolder, moInitialAnalysis, moWaterAdjustments, moRefinedAnalysis}
      If loSection IsNot Nothing Then loSection.Dispose()
    Next
    moGeneral = Nothing
    moMaterialsFolder = Nothing
    moMixDesign = Nothing
    moAggregates = Nothing
    moCementitious = Nothing
    moAnalysisFolder = Nothing
    moInitialAnalysis = Nothing
	moWaterAdjustments = Nothing
	moRefinedAnalysis = Nothing

	moPanel = Nothing
	moProject = Nothing

	If (Not (goStatus Is Nothing)) Then
		RemoveHandler goStatus.StatusChange, AddressOf StatusChangeHandler
		goStatus = Nothing
    End If
  End Sub

  ''' <summary>
  ''' Each node's tag is its eSection value, which NodeClick reads back. Both folders are expanded
  ''' after their children are added.
  ''' </summary>
  Public Sub InitTreeView(ByVal aoTreeView As System.Windows.Forms.TreeView) Implements Common.ICompassApplication.InitTreeView
	Dim loParent As TreeNode

	With aoTreeView
		LORDATIX.TreeView.AddItem(.Nodes, "General Info", eSection.General, Common.Enumerations.eNavigationIcon.ArrowNext)
      LORDATIX.TreeView.AddItem(.Nodes, "Mix Design Criteria", eSection.MixDesign, Common.Enumerations.eNavigationIcon.ArrowNext)
		loParent = LORDATIX.TreeView.AddItem(.Nodes, "Materials", eSection.MaterialsFolder, Common.Enumerations.eNavigationIcon.FolderClosed)
		LORDATIX.TreeView.AddItem(loParent, "Aggregates", eSection.Aggregates, Common.Enumerations.eNavigationIcon.ArrowNext)
      LORDATIX.TreeView.AddItem(loParent, "Cementitous", eSection.Cementitious, Common.Enumerations.eNavigationIcon.ArrowNext)
		loParent.Expand()

		loParent = LORDATIX.TreeView.AddItem(.Nodes, "Analysis", eSection.AnalysisFolder, Common.Enumerations.eNavigationIcon.FolderClosed)
		LORDATIX.TreeView.AddItem(loParent, "Initial Mix Proportions", eSection.InitialAnalysis, Common.Enumerations.eNavigationIcon.Pie)
		LORDATIX.TreeView.AddItem(loParent, "Water Adjustments", eSection.WaterAdjustments, Common.Enumerations.eNavigationIcon.ArrowNext)
		LORDATIX.TreeView.AddItem(loParent, "Refined Mix Proportions", eSection.RefinedAnalysis, Common.Enumerations.eNavigationIcon.Pie)
		loParent.Expand()
	End With
End Sub

''' <summary>
''' Removes the current control first, then maps the tag to a cached control. An unmatched tag
''' leaves moContent as Nothing and the panel empty. LoadData runs before the control is docked and
''' shown, so it displays the current project values.
''' </summary>
Public Sub NodeClick(ByVal aoTag As Object) Implements Common.ICompassApplication.NodeClick
	If (Not (moContent Is Nothing)) Then
		moContent.Hide()
		moPanel.Controls.Remove(moContent)
		moContent = Nothing
	End If

    Select Case CInt(aoTag)
      Case eSection.General
        moContent = moGeneral

      Case eSection.MixDesign
        moContent = moMixDesign

      Case eSection.Aggregates
        moContent = moAggregates

      Case eSection.Cementitious
        moContent = moCementitious

      Case eSection.InitialAnalysis
        moContent = moInitialAnalysis

      Case eSection.WaterAdjustments
        moContent = moWaterAdjustments

      Case eSection.RefinedAnalysis
        moContent = moRefinedAnalysis

      Case eSection.AnalysisFolder
        moContent = moAnalysisFolder

      Case eSection.MaterialsFolder
        moContent = moMaterialsFolder
    End Select

    If (Not (moContent Is Nothing)) Then
      moContent.LoadData()
      moContent.Dock = DockStyle.Fill
      moPanel.Controls.Add(moContent)
      moContent.Show()
    End If
  End Sub

  ''' <summary>
  ''' Returns True once the project, unit system, section controls and first analysis are all set
  ''' up. Any exception is logged, and the function then falls through to the default False.
  ''' </summary>
  Public Function Open(ByVal abMetric As Boolean, Optional ByVal asFile As String = "", Optional ByVal asUserName As String = "") As Boolean Implements Common.ICompassApplication.Open
    Dim loStream As Stream
    Dim loDoc As XmlDocument = New XmlDocument

    Try
      ' An empty path starts a new project from the embedded template and stamps it with the user
      ' name. msFile stays empty, so Title is blank.
      If asFile.Length = 0 Then
			loStream = Assembly.GetExecutingAssembly.GetManifestResourceStream("Compass.Proportioning.Project.xml")
			loDoc.Load(loStream)

			loStream.Close()
        loStream = Nothing

        moProject = New Project(loDoc.DocumentElement)
        moProject.UserName.SetValue(asUserName)
		Else
			' A saved project is a zip archive whose Project.xml entry holds the document.
			With New C1.C1Zip.C1ZipFile
				.Open(asFile)

				loStream = .Entries("Project.xml").OpenReader()
				loDoc.Load(loStream)

				loStream.Close()
          loStream = Nothing

          msFile = asFile
				moProject = New Project(loDoc.DocumentElement)
			End With
		End If

      ' must initialize unit system before accessing entities
      SetUnitSystem(abMetric)

      ' Every section control is given the same project instance, so edits made in one are seen by
      ' the others.
      moGeneral = New ucGeneral(moProject)
      moMaterialsFolder = New ucMaterialsFolder()
		moMixDesign = New ucMixDesign(moProject)
		moAggregates = New ucAggregate(moProject)
		moCementitious = New ucCementitious(moProject)

		moAnalysisFolder = New ucAnalysisFolder()
		moInitialAnalysis = New ucAnalysisInitial(moProject)
		moRefinedAnalysis = New ucAnalysisRefined(moProject)
		moWaterAdjustments = New ucWater(moProject)

      moProject.Analyze(moProject.Metric.GetValue)
      moProject.AnalyzeRefined()

      ' Changed is reset after loading and analysis, and the handler is attached last, so nothing
      ' done during Open reaches StatusChangeHandler.
      goStatus.Changed = False
		AddHandler goStatus.StatusChange, AddressOf StatusChangeHandler

		Return True
	Catch ex As Exception
      LogEvent(ex)
	Finally
		' The success paths close the stream and set it to Nothing, so this line closes it only
		' when loading fails partway.
		If (Not (loStream Is Nothing)) Then
			loStream.Close()
		End If
	End Try
End Function

Public Function Print() As Boolean Implements Common.ICompassApplication.Print
	Return Report.Print(moProject)
End Function

''' <summary>
''' Requires a section to be shown; it reloads that control's data from the project.
''' </summary>
Public Sub ReloadSelection() Implements Common.ICompassApplication.ReloadSelection
	moContent.LoadData()
End Sub

''' <summary>
''' A blank path saves over the current file. The project writes itself into a freshly loaded copy
''' of the embedded template, so the saved document starts from the template's structure every time.
''' If an exception occurs or the project's Save returns False, the result is False and msFile is
''' unchanged.
''' </summary>
Public Function Save(Optional ByVal asFile As String = "") As Boolean Implements Common.ICompassApplication.Save
    Dim loStream As Stream
    Dim loDoc As XmlDocument = New XmlDocument
    Dim loZip As C1.C1Zip.C1ZipFile
	Dim lsFile As String

	If asFile.Length = 0 Then
		lsFile = msFile
	Else
		lsFile = asFile
	End If

	Try
		loStream = Assembly.GetExecutingAssembly.GetManifestResourceStream("Compass.Proportioning.Project.xml")
		loDoc.Load(loStream)
		loStream.Close()

		If moProject.Save(loDoc.DocumentElement) Then
			loZip = New C1.C1Zip.C1ZipFile(lsFile, True)

			' Project.xml is written through the entry's writer stream, which the Finally block
			' closes.
			loStream = loZip.Entries.OpenWriter("Project.xml", True)
			loDoc.Save(loStream)

			msFile = lsFile
			goStatus.Changed = False

			Return True
		End If
	Catch ex As Exception
		goEventLog.AddEvent(ex, LORDATIX.EventLog.eEventType.Unexpected)
	Finally
		If (Not (loStream Is Nothing)) Then
			loStream.Close()
		End If
	End Try
End Function

  ''' <summary>
  ''' Must run after a project is loaded. Open calls it before creating the section controls.
  ''' </summary>
  Public Sub SetUnitSystem(ByVal abMetric As Boolean) Implements Common.ICompassApplication.SetUnitSystem
    moProject.SetUnitSystem(abMetric)
  End Sub
#End Region
End Class
