' Implements the host-facing application object for proportioning optimization projects. The host
' hands it a panel and an event log, calls InitTreeView to build navigation, and calls Open to
' load or create a project before any other call. Open builds the Project from XML and creates one
' content control per section. NodeClick swaps those controls in and out of the host panel, using
' the section number stored as each tree node's tag. State is shared with the rest of the module
' through the globals goStatus, goEventLog, gbMetric and goXMLBlank, and Unload disposes the
' controls and detaches from goStatus.
Imports Compass.Common

Public NotInheritable Class Application
    Implements ICompassApplication
#Region "Events"
    ''' <summary>
    ''' Section numbers serve as tree node tags and as the Integer carried by SectionChange.
    ''' NodeClick turns the tag back into a section with CInt, so changing a value here changes
    ''' which panel a node opens. Quality has no case in NodeClick, so it shows nothing.
    ''' </summary>
    Friend Enum eSection
        General = 1
        BatchFolder = 2
        Factors = 3
        TrialBatches = 4
        OptimizationFolder = 5
        Criteria = 6
        Desirability = 7
        Optimization = 8
        Quality = 9
        VirtualBatching = 10
        DevTrialBatches = 11
        DevOptimization = 12
        DevFolder = 13
        DevVBStrengthNoData = 14
        DevVBShrinkage = 15
        DevVBStrengthWithData = 16
    End Enum
    Public Event StatusChanged() Implements ICompassApplication.StatusChanged
    Public Event SectionChange(ByVal NewSection As Integer) Implements ICompassApplication.SectionChange
#End Region 'Events
#Region "Variables"
    ''' <summary>
    ''' Holds the section control now docked in moPanel, or Nothing. It is declared WithEvents so
    ''' that moContent_SectionChange follows whichever control is assigned.
    ''' </summary>
    Private WithEvents moContent As IContentControl
    ''' <summary>
    ''' Holds the path of the opened or last saved file. It stays empty for a new project until the
    ''' first successful Save.
    ''' </summary>
    Private msFile As String = ""
    Private moProject As Project
    Private moPanel As Panel
#End Region 'Variables
#Region "Properties"
    Public ReadOnly Property Changed() As Boolean Implements ICompassApplication.Changed
        Get
            ' Before Open creates goStatus, the Get falls through and returns False, the Boolean
            ' default.
            If goStatus IsNot Nothing Then Return goStatus.Changed
        End Get
    End Property
    Public WriteOnly Property ContentPanel() As Panel Implements ICompassApplication.ContentPanel
        Set(ByVal Value As Panel)
            moPanel = Value
        End Set
    End Property
    ''' <summary>
    ''' The value goes into the global goEventLog, which Save uses to record its exceptions.
    ''' </summary>
    Public WriteOnly Property EventLog() As LORDATIX.EventLog Implements ICompassApplication.EventLog
        Set(ByVal Value As LORDATIX.EventLog)
            goEventLog = Value
        End Set
    End Property
    Public ReadOnly Property File() As String Implements ICompassApplication.File
        Get
            Return msFile
        End Get
    End Property
    Public ReadOnly Property FileFilter() As String Implements ICompassApplication.FileFilter
        Get
            Return "Proportioning Optimization Project (*.cmpopt)|*.cmpopt"
        End Get
    End Property
    Public ReadOnly Property Title() As String Implements ICompassApplication.Title
        Get
            ' Example: "C:\Data\Mix1.cmpopt" gives "Mix1", and an unsaved project gives an empty
            ' title.
            If msFile.Length > 0 Then
                Return System.IO.Path.GetFileNameWithoutExtension(msFile)
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' moProject is only assigned in Open, so setting this before Open fails on Nothing.
    ''' </summary>
    Public WriteOnly Property DigitGrouping() As Boolean Implements ICompassApplication.DigitGrouping
        Set(ByVal value As Boolean)
            moProject.DigitGrouping = value
        End Set
    End Property
#End Region 'Properties
#Region "Methods"
    ''' <summary>
    ''' Loads the embedded blank template into the global goXMLBlank each time an instance is built.
    ''' If the resource name does not match an embedded file, GetManifestResourceStream returns
    ''' Nothing and the constructor fails.
    ''' </summary>
    Public Sub New()
        goXMLBlank = New System.Xml.XmlDocument
        Dim oStream As IO.Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Compass.Optimization.Blank.xml")
        goXMLBlank.Load(oStream)
        oStream.Close()
    End Sub
    ''' <summary>
    ''' Nodes are created only for the general page, the two folders and their children. Each node's
    ''' tag is its eSection value, which NodeClick reads later. The developer sections get no node
    ''' here.
    ''' </summary>
    Public Sub InitTreeView(ByVal aoTreeView As TreeView) Implements ICompassApplication.InitTreeView
        Dim oNode As TreeNode

        LORDATIX.TreeView.AddItem(aoTreeView.Nodes, "General Information", eSection.General, Enumerations.eNavigationIcon.ArrowNext)

        oNode = LORDATIX.TreeView.AddItem(aoTreeView.Nodes, "Trial Batches", eSection.BatchFolder, Enumerations.eNavigationIcon.FolderClosed)
        LORDATIX.TreeView.AddItem(oNode, "Materials", eSection.Factors, Enumerations.eNavigationIcon.ArrowNext)
        LORDATIX.TreeView.AddItem(oNode, "Analysis", eSection.TrialBatches, Enumerations.eNavigationIcon.Pie)
        oNode.Expand()

        oNode = LORDATIX.TreeView.AddItem(aoTreeView.Nodes, "Mix Optimization", eSection.OptimizationFolder, Enumerations.eNavigationIcon.FolderClosed)
        LORDATIX.TreeView.AddItem(oNode, "Mix Design Criteria", eSection.Criteria, Enumerations.eNavigationIcon.ArrowNext)
        LORDATIX.TreeView.AddItem(oNode, "Batching", eSection.VirtualBatching, Enumerations.eNavigationIcon.Pie)
        LORDATIX.TreeView.AddItem(oNode, "Desirability", eSection.Desirability, Enumerations.eNavigationIcon.ArrowNext)
        LORDATIX.TreeView.AddItem(oNode, "Analysis", eSection.Optimization, Enumerations.eNavigationIcon.Pie)
        oNode.Expand()

    End Sub
    ''' <summary>
    ''' Fills aoXML from the embedded project template, using the same steps that Open and Save
    ''' perform inline.
    ''' </summary>
    Private Sub LoadXMLProject(ByVal aoXML As System.Xml.XmlDocument)
        Dim oStream As IO.Stream
        oStream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Compass.Optimization.Project.xml")
        aoXML.Load(oStream)
        oStream.Close()
    End Sub
    ''' <summary>
    ''' The previous control is hidden and removed from the panel but not disposed, so its state
    ''' survives until the user comes back to it. Unload disposes it.
    ''' </summary>
    Public Sub NodeClick(ByVal aoTag As Object) Implements ICompassApplication.NodeClick
        If moContent IsNot Nothing Then
            moContent.Hide()
            moPanel.Controls.Remove(moContent)
            moContent = Nothing
        End If

        ' A tag with no matching case leaves moContent as Nothing and the panel empty. Before Open
        ' all section fields are Nothing, which also leaves the panel empty.
        Select Case CInt(aoTag)
            Case eSection.General : moContent = moGeneral
            Case eSection.BatchFolder : moContent = moTrialBatchesFolder
            Case eSection.Criteria : moContent = moCriteria
            Case eSection.Desirability : moContent = moDesirability
            Case eSection.Factors : moContent = moFactors
            Case eSection.Optimization : moContent = moOptimization
            Case eSection.OptimizationFolder : moContent = moOptimizationFolder
            Case eSection.TrialBatches : moContent = moTrialBatchesAnalysis
            Case eSection.VirtualBatching : moContent = moBatching
            Case eSection.DevFolder : moContent = moDeveloperFolder
            Case eSection.DevTrialBatches : moContent = moDevTrialBatches
            Case eSection.DevVBStrengthNoData : moContent = moDevVBStrengthNoData
            Case eSection.DevVBStrengthWithData : moContent = moDevVBStrengthWithData
            Case eSection.DevVBShrinkage : moContent = moDevVBShrinkage
            Case eSection.DevOptimization : moContent = moDevOptimization
        End Select

        If moContent IsNot Nothing Then
            ' Docking and adding come before LoadData and Show, so the control is already sized to
            ' the panel when it loads its data.
            moContent.Dock = DockStyle.Fill
            moPanel.Controls.Add(moContent)
            moContent.LoadData()
            moContent.Show()
        End If
    End Sub
    ''' <summary>
    ''' Returns True on success. Any exception is passed to LogEvent, and the function then returns
    ''' the Boolean default, False.
    ''' </summary>
    Public Function Open(ByVal abMetric As Boolean, Optional ByVal asFile As String = "", Optional ByVal asUserName As String = "") As Boolean Implements ICompassApplication.Open
        Dim oXML As New System.Xml.XmlDocument
        Dim oStream As IO.Stream

        Try
            ' With no file, a new project starts from the embedded template. Only opened files are
            ' passed through Import.ImportProject.
            If asFile.Length = 0 Then
                oStream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Compass.Optimization.Project.xml")
                oXML.Load(oStream)
                oStream.Close()
            Else
                ' Zip files are read from their Project.xml entry, and any other file is loaded as
                ' plain XML.
                If C1.C1Zip.C1ZipFile.IsZipFile(asFile) Then
                    Dim oZip As C1.C1Zip.C1ZipFile = New C1.C1Zip.C1ZipFile
                    oZip.Open(asFile)
                    oStream = Nothing
                    ' The nested Try closes the entry stream and the archive even when the XML
                    ' fails to parse. The exception still reaches the outer Catch.
                    Try
                        oStream = oZip.Entries("Project.xml").OpenReader
                        oXML.Load(oStream)
                    Finally
                        If oStream IsNot Nothing Then oStream.Close()
                        oZip.Close()
                    End Try

                Else
                    oXML.Load(asFile)
                End If
                Import.ImportProject(oXML.DocumentElement)
            End If

            ' goStatus is replaced with a new instance here, and StatusChangeHandler is attached
            ' to it only at the end of the method.
            moProject = New Project(oXML.DocumentElement)
            goStatus = New Common.Status

            ' A new project records the user name, while an opened one keeps its path for Save and
            ' Title.
            If asFile.Length = 0 Then
                moProject.UserName.SetValue(asUserName)
            Else
                msFile = asFile
            End If

            ' This call must follow the Project construction, because SetUnitSystem forwards to
            ' moProject.
            SetUnitSystem(abMetric)

            moGeneral = New ucGeneral(moProject)
            moBatching = New ucBatching(moProject)
            moCriteria = New ucCriteria(moProject)
            moDesirability = New ucDesirability(moProject)
            ' Each developer panel is built from a file name instead of the project.
            moDevTrialBatches = New ucDeveloperOutput("trialbatch_cal.txt")
            moDevVBStrengthNoData = New ucDeveloperOutput("VBStrengthNoData.txt")
            moDevVBStrengthWithData = New ucDeveloperOutput("VBStrengthWithData.txt")
            moDevVBShrinkage = New ucDeveloperOutput("PCCUltShrinkPrd.txt")
            moDevOptimization = New ucDeveloperOutput("pccmixopt_cal.txt")
            moFactors = New ucFactors(moProject)
            moOptimization = New ucOptimization(moProject)
            moTrialBatchesAnalysis = New ucTrialBatchesAnalysis(moProject)
            moTrialBatchesFolder = New ucTrialBatchesFolder
            moOptimizationFolder = New ucOptimizationFolder
            moDeveloperFolder = New ucDeveloperFolder

            ' The flag is cleared before the handler is attached, so this reset sends no
            ' StatusChanged to the host.
            goStatus.Changed = False
            AddHandler goStatus.StatusChange, AddressOf StatusChangeHandler
            Return True
        Catch ex As Exception
            LogEvent(ex, LORDATIX.EventLog.eEventType.Error)
        End Try
    End Function
    Public Function Print() As Boolean Implements ICompassApplication.Print
        Return Report.Print(moProject)
    End Function
    ''' <summary>
    ''' Assumes a section is shown. With none selected, moContent is Nothing and the call fails.
    ''' </summary>
    Public Sub ReloadSelection() Implements ICompassApplication.ReloadSelection
        moContent.LoadData()
    End Sub
    ''' <summary>
    ''' With no argument, the current path is reused. The project is written into a fresh copy of
    ''' the embedded template and stored as the Project.xml entry of a zip archive at sFile. msFile
    ''' and the changed flag are updated only when this succeeds.
    ''' </summary>
    Public Function Save(Optional ByVal asFile As String = "") As Boolean Implements ICompassApplication.Save

        Dim oXML As New System.Xml.XmlDocument
        Dim oStream As IO.Stream = Nothing
        Dim sFile As String
        Dim oZip As C1.C1Zip.C1ZipFile

        If asFile.Length = 0 Then
            sFile = msFile
        Else
            sFile = asFile
        End If

        Try
            oStream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Compass.Optimization.Project.xml")
            oXML.Load(oStream)
            oStream.Close()

            ' When moProject.Save returns False, nothing is written and the function returns
            ' False.
            If moProject.Save(oXML.DocumentElement) Then
                oZip = New C1.C1Zip.C1ZipFile(sFile, True)
                oStream = oZip.Entries.OpenWriter("Project.xml", True)
                oXML.Save(oStream)

                msFile = sFile
                goStatus.Changed = False
                Return True
            End If
        Catch ex As Exception
            ' Errors go directly to goEventLog, which is set through the EventLog property.
            goEventLog.AddEvent(ex, LORDATIX.EventLog.eEventType.Error)
        Finally
            ' oStream last holds the entry writer, so closing it here ends the entry even when
            ' writing the XML throws.
            If Not oStream Is Nothing Then oStream.Close()
        End Try
    End Function
    ''' <summary>
    ''' gbMetric is a global read by other code. moProject must already exist, so this call works
    ''' only after Open.
    ''' </summary>
    Public Sub SetUnitSystem(ByVal abMetric As Boolean) Implements ICompassApplication.SetUnitSystem
        gbMetric = abMetric
        moProject.SetUnitSystem(abMetric)
    End Sub
    Private Sub StatusChangeHandler(ByVal aiEvent As Compass.Common.Status.eStatusEvent)
        ' Only NotSaved is forwarded: it comes with every first change, and with each NotSaved.
        If aiEvent = Common.Status.eStatusEvent.NotSaved Then RaiseEvent StatusChanged()
    End Sub
    ''' <summary>
    ''' The order matters: the visible control is detached before the controls are disposed, and the
    ''' handler is removed before goStatus is dropped, so the old status object keeps no reference
    ''' to this instance.
    ''' </summary>
    Public Sub Unload() Implements ICompassApplication.Unload

        If moContent IsNot Nothing Then
            moContent.Hide()
            moPanel.Controls.Remove(moContent)
            moContent = Nothing
        End If
        ' The inline array lists every section field. A new section field must be added here and
        ' to the Nothing assignments below, or it is not disposed.
        For Each loSection As IContentControl In New IContentControl() {moGeneral, moBatching, moCriteria, moDesirability, moDevTrialBatches, moDevVBStrengthNoData, moDevVBStrengthWithData, moDevVBShrinkage, moDevOptimization, moFactors, moOptimization, moTrialBatchesAnalysis, moTrialBatchesFolder, moOptimizationFolder, moDeveloperFolder}
            If loSection IsNot Nothing Then loSection.Dispose()
        Next
        moGeneral = Nothing
        moBatching = Nothing
        moCriteria = Nothing
        moDesirability = Nothing
        moDevTrialBatches = Nothing
        moDevVBStrengthNoData = Nothing
        moDevVBStrengthWithData = Nothing
        moDevVBShrinkage = Nothing
        moDevOptimization = Nothing
        moFactors = Nothing
        moOptimization = Nothing
        moTrialBatchesAnalysis = Nothing
        moTrialBatchesFolder = Nothing
        moOptimizationFolder = Nothing
        moDeveloperFolder = Nothing

        moPanel = Nothing
        moProject = Nothing

        If goStatus IsNot Nothing Then
            RemoveHandler goStatus.StatusChange, AddressOf StatusChangeHandler
            goStatus = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Passes a section request from the shown control on to the host, widening the enum to the
    ''' event's Integer.
    ''' </summary>
    Private Sub moContent_SectionChange(ByVal aiNewSection As eSection) Handles moContent.SectionChange
        RaiseEvent SectionChange(aiNewSection)
    End Sub

#End Region 'Methods

#Region "Project Specific Content Panels"

    ''' <summary>
    ''' Holds one control per section, built in Open and reused across navigation, so each keeps its
    ''' state between visits until Unload.
    ''' </summary>
    Private moGeneral As IContentControl
    Private moBatching As IContentControl
    Private moCriteria As IContentControl
    Private moDesirability As IContentControl
    Private moFactors As IContentControl
    Private moOptimization As IContentControl
    Private moTrialBatchesAnalysis As IContentControl
    Private moDevTrialBatches As IContentControl
    Private moDevVBStrengthNoData As IContentControl
    Private moDevVBStrengthWithData As IContentControl
    Private moDevVBShrinkage As IContentControl
    Private moDevOptimization As IContentControl
    Private moTrialBatchesFolder As IContentControl
    Private moOptimizationFolder As IContentControl
    Private moDeveloperFolder As IContentControl

#End Region 'Project Specific Content Panels

End Class
