' Hosts a gradation project inside a shell that talks to it only through ICompassApplication. The
' shell calls Open to build a Project from the embedded default XML or a saved file, then
' InitTreeView and NodeClick to swap one of four content controls into the panel it supplied. The
' Globals module holds the shared state: the status object, the event log and a template XML
' document. Change events on the status clear the analysis results and are raised again as
' StatusChanged. Save rebuilds the XML from the embedded template, lets the project write into it,
' and stores it as the Project.xml entry of a zip file, while Unload disposes the controls and
' detaches the handler Open attached.
Option Explicit On

Imports System.Xml
Imports Compass.Common
Imports LORDATIX
Imports LORDATIX.Utility
Imports LORDATIX.Reports
Imports LORDATIX.TreeView
Imports C1.Win.C1Chart

''' <summary>
''' This class provides the Host application for the Compass mix design methods.
''' </summary>
Partial Public NotInheritable Class Application
   Implements ICompassApplication

   ''' <summary>
   ''' InitTreeView passes these values to AddItem, and NodeClick casts the clicked tag back to
   ''' them. InitTreeView adds nodes only for the first three, so DeveloperOutputs is reached only
   ''' if a caller passes its value as the tag.
   ''' </summary>
   Private Enum UISection As System.Int32
      General = 1
      Aggregates
      Analysis
      DeveloperOutputs
   End Enum

#Region " ICompassApplication Members "

   ''' <summary>
   ''' Stays empty until a file is opened or saved; Title returns an empty string while it is empty.
   ''' </summary>
   Private msFile As String = ""
   Private moProject As Project
   Private moPanel As System.Windows.Forms.Panel
   ''' <summary>
   ''' Holds the control currently docked in the panel. The four section controls below are created
   ''' once per Open and reused by every NodeClick.
   ''' </summary>
   Private moContent As IContentControl
   Private moGeneral As IContentControl
   Private moAggregates As IContentControl
   Private moAnalysis As IContentControl
   Private moDeveloperOutputs As IContentControl

   Public Event StatusChanged() Implements ICompassApplication.StatusChanged
   Public Event SectionChange(ByVal aiNewSection As Integer) Implements ICompassApplication.SectionChange

   Public ReadOnly Property Changed() As Boolean Implements ICompassApplication.Changed
      Get
         Return (goStatus.Changed)
      End Get
   End Property

   Public WriteOnly Property ContentPanel() As System.Windows.Forms.Panel Implements ICompassApplication.ContentPanel
      Set(ByVal Value As System.Windows.Forms.Panel)
         moPanel = Value
      End Set
   End Property

   Public WriteOnly Property DigitGrouping() As Boolean Implements ICompassApplication.DigitGrouping
      Set(ByVal Value As Boolean)
         ' Forwards to the project, so it can only be set after Open has created moProject.
         moProject.DigitGrouping = Value
      End Set
   End Property

   Public WriteOnly Property EventLog() As EventLog Implements ICompassApplication.EventLog
      Set(ByVal Value As EventLog)
         ' Kept global so the LogEvent and LogTrace helpers can reach it; until it is set, those
         ' helpers do nothing.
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
         Return "Gradation Project (*.cmpgrd)|*.cmpgrd"
      End Get
   End Property

   Public ReadOnly Property Title() As String Implements ICompassApplication.Title
      Get
         If msFile.Length > 0 Then
            Return System.IO.Path.GetFileNameWithoutExtension(msFile)
         Else
            Return ""
         End If
      End Get
   End Property

   ''' <summary>
   ''' Each new instance replaces the shared status object and reloads the embedded template into
   ''' goXMLProject.
   ''' </summary>
   Public Sub New()
      Dim loStream As System.IO.Stream

      goStatus = New Status
      goXMLProject = New System.Xml.XmlDocument
      loStream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Compass.Gradation.Project.xml")
      goXMLProject.Load(loStream)

      loStream.Close()

   End Sub

   Public Sub InitTreeView(ByVal aoTreeView As System.Windows.Forms.TreeView) Implements ICompassApplication.InitTreeView
      AddItem(aoTreeView.Nodes, "General Information", UISection.General, Enumerations.eNavigationIcon.ArrowNext)
      AddItem(aoTreeView.Nodes, "Aggregates", UISection.Aggregates, Enumerations.eNavigationIcon.ArrowNext)
      AddItem(aoTreeView.Nodes, "Analysis", UISection.Analysis, Enumerations.eNavigationIcon.Pie)
   End Sub

   ''' <summary>
   ''' The current control is hidden and removed before the new one is chosen, so a tag matching no
   ''' section leaves the panel empty. LoadData refreshes the chosen control from the project before
   ''' it is docked and shown.
   ''' </summary>
   Public Sub NodeClick(ByVal aoTag As Object) Implements ICompassApplication.NodeClick

      'close any existing pages
      If moContent IsNot Nothing Then
         moContent.Hide()
         moPanel.Controls.Remove(moContent)
         moContent = Nothing
      End If

      'Load new pages
      Select Case CType(aoTag, UISection)
         Case UISection.General
            moContent = moGeneral
         Case UISection.Aggregates
            moContent = moAggregates
         Case UISection.Analysis
            moContent = moAnalysis
         Case UISection.DeveloperOutputs
            moContent = moDeveloperOutputs
      End Select

      ' Reached when the tag matches no section, or when Open has not yet created the controls.
      If moContent Is Nothing Then Return

      Call moContent.LoadData()
      moContent.Dock = Windows.Forms.DockStyle.Fill
      moPanel.Controls.Add(moContent)
      moContent.Show()

   End Sub

   ''' <summary>
   ''' asFile selects the source. An empty name loads the embedded defaults and stamps the user
   ''' name. A zip archive is read through its Project.xml entry, and any other file is loaded as
   ''' plain XML. Only saved files pass through ImportProject. The function returns True on success;
   ''' after an exception it logs the error and returns the default False.
   ''' </summary>
   Public Function Open(ByVal abMetric As Boolean, Optional ByVal asFile As String = "", Optional ByVal asUserName As String = "") As Boolean Implements ICompassApplication.Open
      Dim loStream As System.IO.Stream
      Dim loXMLProject As New System.Xml.XmlDocument
      ' With no resolver, Load does not fetch external DTDs or entities referenced by the file.
      loXMLProject.XmlResolver = Nothing
      Try
         If asFile.Length = 0 Then
            'Populate loXMLProject with default values from an assembly's manifest
            loStream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Compass.Gradation.Project.xml")
            loXMLProject.Load(loStream)
            loStream.Close()
            loStream = Nothing
         Else
            'Populate loXMLProject with values from the specified file
            If C1.C1Zip.C1ZipFile.IsZipFile(asFile) Then
               Dim loZip As New C1.C1Zip.C1ZipFile
               loZip.Open(asFile)
               loStream = loZip.Entries("Project.xml").OpenReader
               loXMLProject.Load(loStream)
               loStream.Close()
               loStream = Nothing
            Else
               loXMLProject.Load(asFile)
            End If
            ' The version upgrade rewrites the XML before Project parses it, so Project only sees
            ' the current unit layout.
            Call Gradation.Import.ImportProject(loXMLProject.DocumentElement)
         End If

         moProject = New Project(loXMLProject.DocumentElement)

         If asFile.Length = 0 Then
            moProject.UserName.SetValue(asUserName)
         Else
            msFile = asFile
         End If

         ' If the shared status already reports unsaved changes, the loaded analysis is marked
         ' stale.
         If goStatus.Changed = True Then moProject.Analyzed.SetValue(False)

         'Set Grid dimensions to new sizes and fill with default values
         moProject.Analysis.UserDefinedMass.SetArraySize(moProject.Aggregates.Count, True)
         Call SetUnitSystem(abMetric)

         ' Each control receives the same Project instance, so an edit made in one section is
         ' visible to the others.
         moGeneral = New ucGeneral(moProject)
         moAggregates = New ucAggregates(moProject)
         moAnalysis = New ucAnalysis(moProject)
         moDeveloperOutputs = New ucDevOutputs(moProject)

         ' Paired with the RemoveHandler in Unload.
         AddHandler goStatus.StatusChange, AddressOf StatusChangeHandler
         Return True

      Catch ex As Exception
         LogEvent(ex)

      Finally
         ' loStream is set to Nothing after each normal close, so this only closes a stream left
         ' open by an exception.
         If loStream IsNot Nothing Then loStream.Close()
      End Try
   End Function

   Public Function Print() As Boolean Implements ICompassApplication.Print
      Return Report.Print(moProject)
   End Function

   Public Sub ReloadSelection() Implements ICompassApplication.ReloadSelection
      ' Requires a section to be showing; moContent is Nothing before the first NodeClick and
      ' after Unload.
      Call moContent.LoadData()
   End Sub

   ''' <summary>
   ''' An empty asFile reuses msFile. The embedded template is reloaded on every save, so the output
   ''' holds only what moProject.Save writes into it. msFile and the Changed flag are updated only
   ''' after the entry is written. The function returns False when moProject.Save returns False or
   ''' an exception is logged.
   ''' </summary>
   Public Function Save(Optional ByVal asFile As String = "") As Boolean Implements ICompassApplication.Save
      Dim loStream As System.IO.Stream
      Dim loXMLProject As New System.Xml.XmlDocument
      Dim loZip As C1.C1Zip.C1ZipFile
      Dim lsFile As String

      If asFile.Length = 0 Then
         lsFile = msFile
      Else
         lsFile = asFile
      End If

      Try
         loStream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Compass.Gradation.Project.xml")
         loXMLProject.Load(loStream)
         loStream.Close()
         If moProject.Save(loXMLProject.DocumentElement) = True Then
            loZip = New C1.C1Zip.C1ZipFile(lsFile, True)
            loStream = loZip.Entries.OpenWriter("Project.xml", True)
            loXMLProject.Save(loStream)
            loStream.Close()
            loStream = Nothing
            msFile = lsFile
            goStatus.Changed = False
            Return True
         Else
            Return False
         End If

      Catch ex As Exception
         goEventLog.AddEvent(ex)
      Finally
         If loStream IsNot Nothing Then loStream.Close()
      End Try
   End Function

   Public Sub SetUnitSystem(ByVal abMetric As Boolean) Implements ICompassApplication.SetUnitsystem
      moProject.SetUnitSystem(abMetric)
   End Sub

   ''' <summary>
   ''' NotSaved only notifies the shell. Change also clears Analyzed and Recommended, because edited
   ''' inputs invalidate the last analysis. Any other event value is ignored.
   ''' </summary>
   Private Sub StatusChangeHandler(ByVal aiEvent As Status.eStatusEvent)
      If aiEvent = Status.eStatusEvent.NotSaved Then  'ReportCustomizationChanged
         RaiseEvent StatusChanged()
      ElseIf aiEvent = Status.eStatusEvent.Change Then  'Recommended Gradation is no longer valid when a change occurs to inputs
         moProject.Analyzed.SetValue(False)
         moProject.Analysis.Recommended.SetValue(False)
         RaiseEvent StatusChanged()
      End If
   End Sub

   ''' <summary>
   ''' Closes the shown page the same way NodeClick does, then disposes all four controls. After
   ''' this, Open must run again before NodeClick can show anything.
   ''' </summary>
   Public Sub Unload() Implements ICompassApplication.Unload
      'close any existing pages
      If moContent IsNot Nothing Then
         moContent.Hide()
         moPanel.Controls.Remove(moContent)
         moContent = Nothing
      End If

      ' The array lets the four fields share one loop, and any field that is still Nothing is
      ' skipped.
      For Each loSection As IContentControl In New IContentControl() {moGeneral, moAggregates, moAnalysis, moDeveloperOutputs}
         If loSection IsNot Nothing Then loSection.Dispose()
      Next
      moGeneral = Nothing
      moAggregates = Nothing
      moAnalysis = Nothing
      moDeveloperOutputs = Nothing

      moPanel = Nothing
      moProject = Nothing

      RemoveHandler goStatus.StatusChange, AddressOf StatusChangeHandler
   End Sub

#End Region

End Class

Friend Module Globals
   Public goXMLProject As System.Xml.XmlDocument
   Public goEventLog As EventLog
   Public goStatus As Status

   ''' <summary>
   ''' Converts a string to Single, returning 0 when the
   ''' string is empty or a lone '.' or '-', otherwise using the standard CSng function.
   ''' </summary>
   ''' <param name="asText"></param>
   ''' <returns></returns>
   Public Function StringToSingle(ByVal asText As String) As Single
      ' An empty text or a lone "." or "-" can appear while a number is still being typed; CSng
      ' would throw on it.
      If asText.Equals(".") OrElse asText.Equals("-") OrElse asText.Length = 0 Then Return 0
      ' CSng parses using the current culture, so "1.5" gives 1.5 and "-" gives 0, while any other
      ' malformed text throws.
      Return CSng(asText)
   End Function

   Public Sub LogEvent(ByVal aoException As System.Exception, Optional ByVal aiEventType As EventLog.eEventType = EventLog.eEventType.Error)
      If goEventLog IsNot Nothing Then goEventLog.AddEvent(aoException, aiEventType)
   End Sub

   ''' <summary>
   ''' The string fields are fixed 256-character buffers for unmanaged marshaling, which is why
   ''' LogEvent trims them before logging.
   ''' </summary>
   Public Structure FortranEvent
      <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=256)> Public Description As String
      <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=256)> Public Source As String
      Public Number As Integer
      Public Type As EventLog.eEventType
   End Structure

   ''' <summary>
   ''' The event log fields that this structure does not carry are passed as empty strings.
   ''' </summary>
   Public Sub LogEvent(ByVal aoFortranEvent As FortranEvent)
      If goEventLog IsNot Nothing Then goEventLog.AddEvent(aoFortranEvent.Source.Trim, "", "", aoFortranEvent.Type, aoFortranEvent.Description.Trim, "")
   End Sub

   Public Sub LogTrace(ByVal asSource As String, ByVal asMethod As String, ByVal asParameters As String)
      If goEventLog IsNot Nothing Then goEventLog.AddTrace(asSource, asMethod, asParameters)
   End Sub

End Module
