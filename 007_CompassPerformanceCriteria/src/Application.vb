' Hosts a performance-criteria project inside the shared Compass shell, loading it from an
' embedded template, a zipped project file or plain XML, and saving it back as a zip holding one
' Project.xml entry. Open must run first: it builds the Project and every section control, hands
' the project to them and subscribes to the shared status object. NodeClick then swaps one section
' control at a time into the panel the shell supplied. Edits reported through the shared status
' clear both analysis flags and are passed on as StatusChanged. Unload disposes the controls and
' detaches from the status object.
Option Explicit On

Imports Compass.Common
Imports System.Windows.Forms
Imports LORDATIX
Imports System.Xml
Imports System.Reflection
Imports C1.C1Zip
Imports System.IO


Public NotInheritable Class Application
    Implements Common.ICompassApplication

    ''' <summary>
    ''' Section identifiers carried by tree nodes and content controls; NodeClick converts a node
    ''' tag with CInt and matches it against these values, so the numbers must stay in step with the
    ''' tags given in InitTreeView.
    ''' </summary>
    Friend Enum eSection
        General = 1
        Design = 2
        Construction = 3
        EnvFolder = 4
        EnvGeneral = 5
        EnvLocation = 6
        EnvClimate = 7
        MaterialsFolder = 8
        Analysis = 9
        MaterialsInputs = 10
        MaterialsOutputs = 11
        MaterialsSummary = 12
    End Enum

    Public Event SectionChange(ByVal aiSection As Integer) Implements Common.ICompassApplication.SectionChange
    Public Event StatusChanged() Implements Common.ICompassApplication.StatusChanged

    ''' <summary>
    ''' The section now shown in moPanel, or Nothing; declared WithEvents so its SectionChange can
    ''' be forwarded to the shell.
    ''' </summary>
    Private WithEvents moContent As IContentControl

    Private msFile As String = ""
    Private moProject As Project
    Private moPanel As System.Windows.Forms.Panel
    Private moGeneral As IContentControl
    Private moDesign As IContentControl
    Private moEnv As IContentControl
    Private moEnvGeneral As IContentControl
    Private moEnvLocation As IContentControl
    Private moEnvClimate As IContentControl
    Private moAnalysis As IContentControl
    Private moMaterialsInputs As IContentControl
    Private moMaterialsOutputs As IContentControl
    Private moMaterialsSummary As IContentControl


    Public ReadOnly Property Changed() As Boolean Implements Common.ICompassApplication.Changed
        Get
            ' Reads the status object shared through goStatus rather than any field of this class.
            Changed = goStatus.Changed
        End Get
    End Property

    Public WriteOnly Property ContentPanel() As System.Windows.Forms.Panel Implements Common.ICompassApplication.ContentPanel
        Set(ByVal Value As System.Windows.Forms.Panel)
            moPanel = Value
        End Set
    End Property

    Public WriteOnly Property EventLog() As LORDATIX.EventLog Implements Common.ICompassApplication.EventLog
        Set(ByVal Value As LORDATIX.EventLog)
            ' Stored in the shared goEventLog, which Save writes its errors to.
            goEventLog = Value
        End Set
    End Property

    Public ReadOnly Property File() As String Implements Common.ICompassApplication.File
        Get
            Return msFile
        End Get
    End Property

    Public ReadOnly Property FileFilter() As String Implements Common.ICompassApplication.FileFilter
        Get
            Return "Performance Criteria Project (*.cmppfc)|*.cmppfc"
        End Get
    End Property

    Public ReadOnly Property Title() As String Implements Common.ICompassApplication.Title
        Get
            If msFile.Length > 0 Then
                ' For example "Job.cmppfc" gives "Job"; a new, unsaved project has an empty msFile
                ' and so an empty title.
                Return IO.Path.GetFileNameWithoutExtension(msFile)
            End If
            Return ""
        End Get
    End Property

    Public Sub New()
        ' Each new instance replaces the shared goStatus, so Changed and the handler attached in
        ' Open refer to this object.
        goStatus = New Common.Status
    End Sub

    Public Sub InitTreeView(ByVal aoTreeView As System.Windows.Forms.TreeView) Implements Common.ICompassApplication.InitTreeView
        Dim ooNode As System.Windows.Forms.TreeNode

        AddItem(aoTreeView.Nodes, "General Information", eSection.General)
        AddItem(aoTreeView.Nodes, "Job Specific Info", eSection.Design)
        ' Location, Climate and Exposure are children of this folder node; Construction,
        ' MaterialsFolder and MaterialsSummary get no node here.
        ooNode = AddItem(aoTreeView.Nodes, "Environment", eSection.EnvFolder, Enumerations.eNavigationIcon.FolderClosed)
        AddItem(ooNode, "Location", eSection.EnvLocation)
        AddItem(ooNode, "Climate", eSection.EnvClimate)
        AddItem(ooNode, "Exposure", eSection.EnvGeneral)
        ooNode.Expand()
        AddItem(aoTreeView.Nodes, "Performance Criteria", eSection.Analysis, Enumerations.eNavigationIcon.Pie)
        AddItem(aoTreeView.Nodes, "Available Materials", eSection.MaterialsInputs)
        AddItem(aoTreeView.Nodes, "Materials Advice", eSection.MaterialsOutputs, Enumerations.eNavigationIcon.Pie)
        ooNode.Expand()
    End Sub


    Public Sub NodeClick(ByVal aoTag As Object) Implements Common.ICompassApplication.NodeClick
        ' Detach the previous section first so the panel never holds two sections at once.
        If moContent IsNot Nothing Then
            moContent.Hide()
            moPanel.Controls.Remove(moContent)
            moContent = Nothing
        End If
        Select Case CInt(aoTag)
            Case eSection.General
                moContent = moGeneral
            Case eSection.Design
                moContent = moDesign
            Case eSection.EnvFolder
                moContent = moEnv
            Case eSection.EnvGeneral
                moContent = moEnvGeneral
            Case eSection.EnvLocation
                moContent = moEnvLocation
            Case eSection.EnvClimate
                moContent = moEnvClimate
            Case eSection.Analysis
                moContent = moAnalysis
            ' No control belongs to this folder, so moContent stays Nothing and the panel is left
            ' empty; tags that match no case, such as Construction, do the same.
            Case eSection.MaterialsFolder
            Case eSection.MaterialsInputs
                moContent = moMaterialsInputs
            Case eSection.MaterialsOutputs
                moContent = moMaterialsOutputs
            Case eSection.MaterialsSummary
                moContent = moMaterialsSummary
        End Select
        If moContent IsNot Nothing Then
            ' The control stays hidden while it is docked and LoadData fills it, and DoEvents lets
            ' pending window messages run before Show, so the section first appears with its data.
            moContent.Visible = False
            moContent.Dock = System.Windows.Forms.DockStyle.Fill
            moPanel.Controls.Add(moContent)
            moContent.LoadData()
            System.Windows.Forms.Application.DoEvents()
            moContent.Show()
        End If
    End Sub

    Public Function Open(ByVal abMetric As Boolean, Optional ByVal asFile As String = "", Optional ByVal asUserName As String = "") As Boolean Implements Common.ICompassApplication.Open
        Dim ooDoc As XmlDocument = New XmlDocument()
        Dim ooStream As Stream
        Dim ooZip As C1ZipFile

        ' With no resolver, external references such as DTDs in a loaded file are not fetched.
        ooDoc.XmlResolver = Nothing
        Try
            ' An empty path starts a new project from the template embedded in the assembly.
            If asFile.Length = 0 Then
                ooStream = Assembly.GetExecutingAssembly().GetManifestResourceStream("Compass.PerformanceCriteria.Project.xml")
                ooDoc.Load(ooStream)
                ooStream.Close()
            Else
                ' Saved projects are zips holding a Project.xml entry; a file that is not a zip is
                ' loaded directly as XML.
                If C1ZipFile.IsZipFile(asFile) Then
                    ooZip = New C1ZipFile
                    ooZip.Open(asFile)
                    ooStream = ooZip.Entries("Project.xml").OpenReader
                    ooDoc.Load(ooStream)
                    ooStream.Close()
                    ooStream = Nothing
                Else
                    ooDoc.Load(asFile)
                End If
            End If

            moProject = New Project(ooDoc.DocumentElement)
            ' Only a new project gets the user name and current time, and only an opened file sets
            ' msFile, so a new project has no file until Save is given a path.
            If asFile.Length = 0 Then
                moProject.UserName.SetValue(asUserName)
                moProject.ConstructionDate.SetValue(Now)
            Else
                msFile = asFile
            End If
            ' Runs after moProject exists because SetUnitSystem forwards to it.
            SetUnitSystem(abMetric)

            moGeneral = New ucGeneral()
            moDesign = New ucDesign()
            moEnv = New ucEnv()
            moEnvGeneral = New ucEnvGeneral
            ' These two controls take the project through their constructors; the others receive
            ' it through the Project property below.
            moEnvLocation = New ucEnvLocation(moProject)
            moEnvClimate = New ucEnvClimate()
            moAnalysis = New ucAnalysis()
            moMaterialsInputs = New ucMaterialsInputs(moProject)
            moMaterialsOutputs = New ucMaterialsOutputs()
            moMaterialsSummary = New ucMaterialsSummary()

            moGeneral.Project = moProject
            moDesign.Project = moProject
            moEnvGeneral.Project = moProject
            moEnvClimate.Project = moProject
            moAnalysis.Project = moProject
            moMaterialsInputs.Project = moProject
            moMaterialsOutputs.Project = moProject
            moMaterialsSummary.Project = moProject

            ' The flag is cleared before the handler is attached, so whatever the reset raises
            ' does not reach StatusChangeHandler.
            goStatus.Changed = False
            AddHandler goStatus.StatusChange, AddressOf Me.StatusChangeHandler

            Return True
        Catch ex As Exception
            ' On any failure the error is logged and, with no Return reached, the function yields
            ' False.
            LogEvent(ex, LORDATIX.EventLog.eEventType.Error)
        Finally
            If ooStream IsNot Nothing Then
                ooStream.Close()
            End If
        End Try

    End Function

    Public Function Print() As Boolean Implements Common.ICompassApplication.Print
        Return Report.Print(moProject)
    End Function

    Public Sub ReloadSelection() Implements Common.ICompassApplication.ReloadSelection
        ' Expects a section to be showing, since moContent is used without a check.
        moContent.LoadData()
    End Sub

    Public WriteOnly Property DigitGrouping() As Boolean Implements Common.ICompassApplication.DigitGrouping
        Set(ByVal value As Boolean)
            moProject.DigitGrouping = value
        End Set
    End Property

    ''' <summary>
    ''' An empty asFile saves to the file last opened or saved.
    ''' </summary>
    Public Function Save(Optional ByVal asFile As String = "") As Boolean Implements Common.ICompassApplication.Save
        Dim ooDoc As XmlDocument = New XmlDocument()
        Dim ooStream As Stream
        Dim ooZip As C1ZipFile
        Dim sFile As String

        If asFile.Length = 0 Then
            sFile = msFile
        Else
            sFile = asFile
        End If
        Try
            ' A fresh copy of the embedded template is loaded on every save and the project writes
            ' its values into it, so the file never starts from stale content.
            ooStream = Assembly.GetExecutingAssembly().GetManifestResourceStream("Compass.PerformanceCriteria.Project.xml")
            ooDoc.Load(ooStream)
            ooStream.Close()

            ' When the project reports failure nothing is written, msFile and the changed flag
            ' stay as they were, and the function returns False.
            If moProject.Save(ooDoc.DocumentElement) Then
                ooZip = New C1ZipFile(sFile, True)
                ooStream = ooZip.Entries.OpenWriter("Project.xml", True)
                ooDoc.Save(ooStream)
                ooStream.Close()
                ooStream = Nothing
                ' Only after the entry is written does the target become the current file and the
                ' project count as unchanged.
                msFile = sFile
                goStatus.Changed = False
                Return True
            End If
        Catch ex As Exception
            goEventLog.AddEvent(ex, LORDATIX.EventLog.eEventType.Error)
        Finally
            If ooStream IsNot Nothing Then
                ooStream.Close()
            End If
        End Try

    End Function

    Public Sub SetUnitSystem(ByVal abMetric As Boolean) Implements Common.ICompassApplication.SetUnitSystem
        moProject.SetUnitSystem(abMetric)
    End Sub

    Private Sub StatusChangeHandler(ByVal aiEvent As Status.eStatusEvent)
        ' Any edit invalidates earlier results, so both analysis flags are cleared; StatusChanged
        ' is raised for every status event, not only edits.
        If aiEvent = Status.eStatusEvent.Change Then
            moProject.Analyzed.SetValue(False)
            moProject.MaterialsAnalyzed.SetValue(False)
        End If
        RaiseEvent StatusChanged()
    End Sub

    Public Sub Unload() Implements Common.ICompassApplication.Unload
        If moContent IsNot Nothing Then
            moContent.Hide()
            moPanel.Controls.Remove(moContent)
            moContent = Nothing
        End If

        ' Every section control is disposed, including those never shown; Nothing entries are
        ' skipped.
        For Each loSection As IContentControl In New IContentControl() {moMaterialsSummary, moMaterialsOutputs, moMaterialsInputs, moAnalysis, moGeneral, moDesign, moEnv, moEnvGeneral, moEnvLocation, moEnvClimate}
            If loSection IsNot Nothing Then loSection.Dispose()
        Next
        moMaterialsSummary = Nothing
        moMaterialsOutputs = Nothing
        moMaterialsInputs = Nothing
        moAnalysis = Nothing
        moGeneral = Nothing
        moDesign = Nothing
        moEnv = Nothing
        moEnvGeneral = Nothing
        moEnvLocation = Nothing
        moEnvClimate = Nothing

        moPanel = Nothing
        moProject = Nothing
        ' Detaching here stops the shared status object from calling back into this unloaded
        ' instance.
        RemoveHandler goStatus.StatusChange, AddressOf Me.StatusChangeHandler
    End Sub

    Private Sub moContent_SectionChange(ByVal aiNewSection As eSection) Handles moContent.SectionChange
        ' The enum value is passed on as an Integer, the type the shell's event declares.
        RaiseEvent SectionChange(aiNewSection)
    End Sub

End Class
