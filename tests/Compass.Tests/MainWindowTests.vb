' MainWindowTests.vb: the main program's jobs (006): the window made as modMain.Main makes it
' (options folder, event log, options, command line, New frmMain), driven through its menus, its
' toolbar and its start page, with the program's dialogs answered as a person answers them.
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports vbAccelerator.Components.Controls

''' <summary>
''' These tests drive the main window the way a user does. Each test builds a MainWindow, which
''' points modMain's shared globals (data folder, event log, options and command line) at a folder
''' of its own before it constructs frmMain. The tests then act through menu PerformClick, through
''' toolbar and explorer-bar click handlers invoked by reflection, and through Answering, which
''' replies to modal dialogs from a timer while the action runs. SavedProject chains these steps to
''' leave a project file on disk for later steps to reopen. Each new MainWindow overwrites the
''' shared globals, so the tests keep only one window alive at a time. Results are checked through
''' the form's caption, its visible controls, and the Options.xml or project XML written to disk.
''' </summary>
Public Class MainWindowTests

  ''' <summary>
  ''' xUnit creates a new instance of the class for each test, so this runs before every test.
  ''' </summary>
  Public Sub New()
    UseProgramData()
  End Sub

  ' ---------------------------------------------------------------------------------------------
  ' The window, as Main starts it, with its own options folder.
  ' ---------------------------------------------------------------------------------------------
  Private NotInheritable Class MainWindow
    Implements IDisposable

    ''' <summary>
    ''' Options.xml and EventLog.xml for this window live in this folder. The Exit and Options tests
    ''' read the stored options back from here.
    ''' </summary>
    Public ReadOnly Folder As String
    Public ReadOnly Form As Compass.frmMain

    ''' <summary>
    ''' The order matters. gsPathAppData must be set before the event log path is built and before
    ''' LoadOptions runs, and the options must be loaded before DefaultPath and Trace are copied
    ''' from them.
    ''' </summary>
    Public Sub New(Optional ByVal asFolder As String = Nothing, Optional ByVal asCommandLineFile As String = Nothing)
      Folder = If(asFolder, NewFolder("MainWindowTests_"))
      ' The trailing separator lets later code append a file name directly. For example, a Folder
      ' of "/tmp/W" gives "/tmp/W/EventLog.xml".
      Compass.modMain.gsPathAppData = Folder & Path.DirectorySeparatorChar
      Compass.modMain.goEventLog = New LORDATIX.EventLog(Compass.modMain.gsPathAppData & "EventLog.xml")
      ' The Start test shows that an Options.xml written into the folder beforehand is picked up
      ' here.
      Compass.Options.LoadOptions()
      Compass.modMain.gsDefaultPath = Compass.modMain.goOptions.DefaultPath
      Compass.modMain.goEventLog.TraceEnabled = Compass.modMain.goOptions.Trace
      ' Element 0 is the program name, as in a real command line. A second element names a project
      ' for the window to open as it starts.
      Compass.modMain.gsCommandLine = If(asCommandLineFile Is Nothing, {"Compass.exe"}, {"Compass.exe", asCommandLineFile})
      Form = New Compass.frmMain()
      ' DoEvents lets the load work and the start page finish before any test asserts on the
      ' window.
      Form.Show()
      Application.DoEvents()
    End Sub

    ''' <summary>
    ''' True while no project is open. Closing a project brings this page back.
    ''' </summary>
    Public ReadOnly Property StartPage() As Boolean
      Get
        Return Form.ucStart.Visible
      End Get
    End Property

    ''' <summary>Clicks a link of the start page: bar 0 Mix Expert .. 3 Optimization.</summary>
    Public Sub ClickLink(ByVal aiBar As Integer, ByVal aiItem As Integer)
      ' OnItemClick is protected, so reflection calls it directly. This raises the same click a
      ' mouse would, without needing a screen position. Item 0 of a bar is "Create New Project"
      ' and item 1 is its recent file.
      Dim loBar As acclExplorerBar = Form.ucStart.navbProjects
      GetType(acclExplorerBar).GetMethod("OnItemClick", BindingFlags.Instance Or BindingFlags.NonPublic) _
        .Invoke(loBar, {New ExplorerBarItemClickEventArgs(loBar.Bars(aiBar).Items(aiItem))})
      Application.DoEvents()
    End Sub

    ''' <summary>Clicks a button of the toolbar.</summary>
    Public Sub ClickTool(ByVal aoButton As ToolBarButton)
      ' This uses the same reflection technique for ToolBar.OnButtonClick, so a ToolBarButton can
      ' be clicked without coordinates.
      GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.Instance Or BindingFlags.NonPublic) _
        .Invoke(Form.tbMain, {New ToolBarButtonClickEventArgs(aoButton)})
      Application.DoEvents()
    End Sub

    Public Function Find(Of T As Control)(ByVal asName As String) As T
      ' The search covers every nested control of the content panel and takes the first match. A
      ' missing name throws from the index, and a control of another type throws from CType.
      Return CType(Form.pnlContent.Controls.Find(asName, True)(0), T)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
      ' After File > Exit the form is already disposed, so it is skipped here.
      If Not Form.IsDisposed Then
        ' Close runs inside Answering with no answers queued. Any save prompt therefore gets No,
        ' the change is dropped, and teardown never blocks.
        Answering(Sub() Form.Close())
        Form.Dispose()
      End If
    End Sub
  End Class

  ''' <summary>
  ''' Runs aoAction and answers, in order, the modal windows the program opens on this thread
  ''' meanwhile (one with no answer left gets No). Returns what each said: a message box's text,
  ''' else the window's title.
  ''' </summary>
  Private Shared Function Answering(ByVal aoAction As Action, ByVal ParamArray aoAnswers() As Action(Of Form)) As List(Of String)
    Dim loSeen As New List(Of String)
    Dim loAnswers As New Queue(Of Action(Of Form))(aoAnswers)
    ' Each modal form is answered once. A dialog still open after its answer is not answered a
    ' second time.
    Dim loDone As New HashSet(Of Form)
    ' A Windows Forms timer ticks on the UI thread. Its ticks therefore still arrive while a modal
    ' loop inside aoAction is pumping messages.
    Dim loTimer As New Timer With {.Interval = 100}
    AddHandler loTimer.Tick,
      Sub()
        ' The list is copied first because answering a form can close it and change OpenForms
        ' during the loop.
        For Each loForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
          If loForm.Modal AndAlso Not loForm.InvokeRequired AndAlso loDone.Add(loForm) Then
            loSeen.Add(DialogText(loForm))
            ' Answers are used in queue order, so the first dialog seen gets the first answer.
            ' Once the queue is empty, every further dialog gets No.
            If loAnswers.Count > 0 Then loAnswers.Dequeue()(loForm) Else loForm.DialogResult = DialogResult.No
            ' Only one dialog is handled per tick. A dialog that opens behind another is answered
            ' on a later tick.
            Exit For
          End If
        Next
      End Sub
    loTimer.Start()
    Try
      aoAction()
      ' This pumps once more so that a dialog closed by the last tick finishes before the result
      ' is read.
      Application.DoEvents()
    Finally
      ' The timer is disposed even if the action throws. Otherwise it could go on answering
      ' dialogs belonging to a later test.
      loTimer.Dispose()
    End Try
    Return loSeen
  End Function

  Private Shared Function Answer(ByVal aeResult As DialogResult) As Action(Of Form)
    ' Setting DialogResult on a modal form ends its modal loop with that result.
    Return Sub(aoForm) aoForm.DialogResult = aeResult
  End Function

  ''' <summary>Types a path into an Open or Save dialog and clicks its Open or Save button.</summary>
  Private Shared Function ChooseFile(ByVal asFile As String) As Action(Of Form)
    Return Sub(aoDialog)
             ' The exact-type test excludes ComboBox subclasses, and the topmost plain combo box
             ' gets the path typed in.
             aoDialog.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First().Text = asFile
             ' The button is found by its English caption, so a dialog with other captions would
             ' fail here.
             aoDialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
           End Sub
  End Function

  ' The four kinds of project: the start page's bar, the button of File > New, the title of the
  ' contents and the extension.
  Public Shared ReadOnly Property Kinds() As IEnumerable(Of Object())
    Get
      ' Each row supplies the theory's parameters in order: bar index, New Project button name,
      ' lblTitle text (with its leading space) and extension.
      Return {New Object() {0, "btnCriteria", " Mix Expert", ".cmppfc"},
              New Object() {1, "btnGradation", " Gradation", ".cmpgrd"},
              New Object() {2, "btnProportioning", " Proportioning", ".cmppro"},
              New Object() {3, "btnOptimization", " Optimization", ".cmpopt"}}
    End Get
  End Property

  ''' <summary>A new project of the bar's kind, saved through File > Save As and closed.</summary>
  Private Shared Function SavedProject(ByVal aoWindow As MainWindow, ByVal aiBar As Integer, ByVal asExtension As String) As String
    ' With bar 1 and ".cmpgrd" this gives "Mix1.cmpgrd" in a fresh folder, which is why callers
    ' expect "Mix1 - COMPASS".
    Dim lsFile As String = Path.Combine(NewFolder("MainWindowTests_"), "Mix" & aiBar & asExtension)
    aoWindow.ClickLink(aiBar, 0)
    Answering(Sub() aoWindow.Form.mnuFileSaveAs.PerformClick(), ChooseFile(lsFile))
    Assert.True(File.Exists(lsFile), lsFile)
    ' No answer is queued, but the project has just been saved, so closing should raise no prompt.
    ' The start page shows again afterwards.
    Answering(Sub() aoWindow.Form.mnuFileClose.PerformClick())
    Return lsFile
  End Function

  ' =============================================================================================
  ' Job 1: the start page.
  ' =============================================================================================

  <Fact>
  Public Sub Start_FourBarsWithNewProjectAndRecentFilesAndATipOfTheDay()
    Dim lsFolder As String = NewFolder("MainWindowTests_")
    ' There is one file per extension. Each bar shows the file of its own kind as item 1, and the
    ' files need not exist.
    Dim loOptions As New Compass.Options With {.MRUFiles = {"/data/Deck.cmppfc", "/data/Sand.cmpgrd", "/data/Slab.cmppro", "/data/Trial.cmpopt"}}
    Using loWriter As New StreamWriter(Path.Combine(lsFolder, "Options.xml"))
      ' This writes the same XML format that the Exit and Options tests deserialize back from
      ' Options.xml.
      Dim loSerializer As New Serialization.XmlSerializer(GetType(Compass.Options))
      loSerializer.Serialize(loWriter, loOptions)
    End Using

    Using loWindow As New MainWindow(lsFolder)
      Dim loBars As ExplorerBarCollection = loWindow.Form.ucStart.navbProjects.Bars
      Assert.True(loWindow.StartPage)
      Assert.Equal("COMPASS", loWindow.Form.Text)
      Assert.Equal({"Mix Expert", "Gradation", "Proportioning", "Optimization"}, loBars.Select(Function(b) b.Text).ToArray())
      ' A recent item shows the file name without its folder or extension.
      Assert.Equal({"Deck", "Sand", "Slab", "Trial"}, loBars.Select(Function(b) b.Items(1).Text).ToArray())
      For Each loBar As ExplorerBar In loBars
        Assert.Equal("Create New Project", loBar.Items(0).Text)
        Assert.Equal(2, loBar.Items.Count)
      Next
      ' The tooltip holds the folder of the file.
      Assert.Equal("/data", loBars(1).Items(1).ToolTipText)

      Dim lsTip As String = loWindow.Form.ucStart.ucKBEntry.txtEntry.Text
      Assert.StartsWith("Tip of the Day", lsTip)
      ' The tip must run more than 20 characters past its heading, so the page shows an actual tip
      ' and not just the heading.
      Assert.True(lsTip.Length > "Tip of the Day".Length + 20, lsTip)
      ' No project is open, so saving and closing are disabled.
      Assert.False(loWindow.Form.mnuFileSave.Enabled)
      Assert.False(loWindow.Form.tbbClose.Enabled)
    End Using
  End Sub

  ' =============================================================================================
  ' Job 2: new projects, and opening saved ones.
  ' =============================================================================================

  <Theory>
  <MemberData(NameOf(Kinds))>
  Public Sub New_FileNewDialogAndStartPageLinkCreateEachKind(ByVal aiBar As Integer, ByVal asButton As String, ByVal asTitle As String, ByVal asExtension As String)
    Using loWindow As New MainWindow()
      Dim loSeen As List(Of String) = Answering(Sub() loWindow.Form.mnuFileNew.PerformClick(),
        Sub(f) CType(f.Controls.Find(asButton, False)(0), Button).PerformClick())
      Assert.Equal({"New Project"}, loSeen.ToArray())
      Assert.False(loWindow.StartPage)
      Assert.Equal(asTitle, loWindow.Form.lblTitle.Text)
      Assert.Equal("Untitled - COMPASS", loWindow.Form.Text)
      Assert.NotEmpty(loWindow.Form.tvContents.Nodes)
      Assert.NotNull(loWindow.Form.tvContents.SelectedNode)

      ' An unchanged new project closes without a prompt.
      Answering(Sub() loWindow.Form.mnuFileClose.PerformClick())
      Assert.True(loWindow.StartPage)
      Assert.Equal("COMPASS", loWindow.Form.Text)

      ' Item 0 is the start page's "Create New Project" link for this kind.
      loWindow.ClickLink(aiBar, 0)
      Assert.False(loWindow.StartPage)
      Assert.Equal(asTitle, loWindow.Form.lblTitle.Text)
      Assert.Equal("Untitled - COMPASS", loWindow.Form.Text)
    End Using
  End Sub

  <Theory>
  <MemberData(NameOf(Kinds))>
  Public Sub Open_FileOpenRecentMenuAndStartPageOpenEachKind(ByVal aiBar As Integer, ByVal asButton As String, ByVal asTitle As String, ByVal asExtension As String)
    Using loWindow As New MainWindow()
      Dim lsFile As String = SavedProject(loWindow, aiBar, asExtension)
      ' The caption uses the file name without extension: "Mix1.cmpgrd" becomes "Mix1 - COMPASS".
      Dim lsName As String = Path.GetFileNameWithoutExtension(lsFile) & " - COMPASS"

      ' File > Open, from the toolbar.
      Answering(Sub() loWindow.ClickTool(loWindow.Form.tbbOpen), ChooseFile(lsFile))
      Assert.Equal(lsName, loWindow.Form.Text)
      Assert.Equal(asTitle, loWindow.Form.lblTitle.Text)
      Answering(Sub() loWindow.Form.mnuFileClose.PerformClick())

      ' File > Recent Projects.
      Dim loItem As MenuItem = loWindow.Form.mnuFile.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text.Contains(lsFile))
      loItem.PerformClick()
      Application.DoEvents()
      Assert.Equal(lsName, loWindow.Form.Text)
      Answering(Sub() loWindow.Form.mnuFileClose.PerformClick())

      ' The start page's recent link.
      Assert.Equal(lsFile, CStr(loWindow.Form.ucStart.navbProjects.Bars(aiBar).Items(1).Tag))
      loWindow.ClickLink(aiBar, 1)
      Assert.Equal(lsName, loWindow.Form.Text)
      Assert.Equal(asTitle, loWindow.Form.lblTitle.Text)
    End Using
  End Sub

  <Fact>
  Public Sub Open_FileNamedOnTheCommandLineOpensAtStart()
    Dim lsFile As String
    Using loWindow As New MainWindow()
      ' Disposing this first window leaves only the file behind. The next window gets a fresh
      ' folder, so only its command line points at the project.
      lsFile = SavedProject(loWindow, 1, ".cmpgrd")
    End Using
    Using loWindow As New MainWindow(asCommandLineFile:=lsFile)
      Assert.False(loWindow.StartPage)
      Assert.Equal("Mix1 - COMPASS", loWindow.Form.Text)
      Assert.Equal(" Gradation", loWindow.Form.lblTitle.Text)
    End Using
    ' An extension in capitals opens the same kind of project.
    Dim lsCapitals As String = Path.ChangeExtension(lsFile, ".CMPGRD")
    File.Copy(lsFile, lsCapitals)
    Dim loCapitals As MainWindow = Nothing
    ' The window is built inside Answering so that a stray dialog cannot block the test. The empty
    ' list proves no dialog was raised for the capitalised extension.
    Assert.Empty(Answering(Sub() loCapitals = New MainWindow(asCommandLineFile:=lsCapitals)))
    Using loCapitals
      Assert.Equal(" Gradation", loCapitals.Form.lblTitle.Text)
    End Using
  End Sub

  <Fact>
  Public Sub Open_UnknownExtensionAndMissingFileGiveTheirMessageAndTheProgramGoesOn()
    Dim lsUnknown As String = Path.Combine(NewFolder("MainWindowTests_"), "Mix.cmpxyz")
    File.WriteAllText(lsUnknown, "<Project/>")
    Dim loWindow As MainWindow = Nothing
    ' The message box appears while the window is being constructed, so construction itself runs
    ' inside Answering, and OK dismisses the box.
    Dim loSeen As List(Of String) = Answering(Sub() loWindow = New MainWindow(asCommandLineFile:=lsUnknown), Answer(DialogResult.OK))
    Using loWindow
      Assert.Equal({"Could not open file."}, loSeen.ToArray())
      Assert.True(loWindow.StartPage)
      Assert.Equal("COMPASS", loWindow.Form.Text)

      Dim lsMissing As String = SavedProject(loWindow, 1, ".cmpgrd")
      ' Deleting the file leaves a recent entry that points at a file that no longer exists.
      File.Delete(lsMissing)
      ' Item 1 of bar 1 is that entry.
      loSeen = Answering(Sub() loWindow.ClickLink(1, 1), Answer(DialogResult.OK))
      Assert.Equal({"File does not exist."}, loSeen.ToArray())
      Assert.True(loWindow.StartPage)
      Assert.True(loWindow.Form.Visible)
    End Using
  End Sub

  ' =============================================================================================
  ' Job 3: save, save as, close and exit.
  ' =============================================================================================

  <Fact>
  Public Sub Save_TitleMarksChangesAndClosePromptSavesOnYesAndDropsOnNo()
    Using loWindow As New MainWindow()
      Dim lsFile As String = SavedProject(loWindow, 1, ".cmpgrd")
      loWindow.ClickLink(1, 1)
      Assert.Equal("Mix1 - COMPASS", loWindow.Form.Text)
      ' Save stays disabled until something changes.
      Assert.False(loWindow.Form.tbbSave.Enabled)

      loWindow.Find(Of TextBox)("txtProjectName").Text = "Bridge"
      ' An edit marks the project as changed by inserting " *" before " - COMPASS".
      Assert.Equal("Mix1 * - COMPASS", loWindow.Form.Text)
      Assert.True(loWindow.Form.tbbSave.Enabled)
      loWindow.Form.mnuFileSave.PerformClick()
      Assert.Equal("Mix1 - COMPASS", loWindow.Form.Text)
      ' Property ID 1 holds the project name that txtProjectName edits.
      Assert.Equal("Bridge", SavedXml(lsFile).SelectSingleNode("Project/Properties/Property[@ID=1]/Value").InnerText)

      ' Close: Yes saves.
      loWindow.Find(Of TextBox)("txtProjectName").Text = "Pier"
      ' Answering Yes saves and then closes, so the file holds "Pier".
      Dim loSeen As List(Of String) = Answering(Sub() loWindow.Form.mnuFileClose.PerformClick(), Answer(DialogResult.Yes))
      Assert.Equal({"This project has been changed since it was saved." & Environment.NewLine & "Do you want to save it now?"}, loSeen.ToArray())
      Assert.True(loWindow.StartPage)
      Assert.Equal("Pier", SavedXml(lsFile).SelectSingleNode("Project/Properties/Property[@ID=1]/Value").InnerText)

      ' Close: No drops the change.
      loWindow.ClickLink(1, 1)
      loWindow.Find(Of TextBox)("txtProjectName").Text = "Abutment"
      ' Answering No closes without saving, so the file keeps "Pier".
      Answering(Sub() loWindow.Form.mnuFileClose.PerformClick(), Answer(DialogResult.No))
      Assert.True(loWindow.StartPage)
      Assert.Equal("Pier", SavedXml(lsFile).SelectSingleNode("Project/Properties/Property[@ID=1]/Value").InnerText)
    End Using
  End Sub

  <Fact>
  Public Sub Close_RefusedOnCancelForTheMenuAndTheWindow()
    Using loWindow As New MainWindow()
      loWindow.ClickLink(1, 0)
      loWindow.Find(Of TextBox)("txtProjectName").Text = "Bridge"
      Dim loSeen As List(Of String) = Answering(Sub() loWindow.Form.mnuFileClose.PerformClick(), Answer(DialogResult.Cancel))
      ' An untitled project gets its own wording, and Cancel keeps both the project and the
      ' change.
      Assert.Equal({"This project has not been saved. Do you want to save it now?"}, loSeen.ToArray())
      Assert.False(loWindow.StartPage)
      Assert.Equal("Untitled * - COMPASS", loWindow.Form.Text)

      ' Cancel on the same prompt also stops File > Exit.
      Answering(Sub() loWindow.Form.mnuFileExit.PerformClick(), Answer(DialogResult.Cancel))
      Assert.False(loWindow.Form.IsDisposed)
      Assert.True(loWindow.Form.Visible)
      Assert.Equal("Untitled * - COMPASS", loWindow.Form.Text)
    End Using
  End Sub

  <Fact>
  Public Sub Save_UntitledProjectGoesToSaveAs()
    Using loWindow As New MainWindow()
      loWindow.ClickLink(1, 0)
      loWindow.Find(Of TextBox)("txtProjectName").Text = "Bridge"
      ' Saving an untitled project opens the "Save Project" dialog instead, and Cancel leaves it
      ' untitled and changed.
      Dim loSeen As List(Of String) = Answering(Sub() loWindow.Form.mnuFileSave.PerformClick(), Answer(DialogResult.Cancel))
      Assert.Equal({"Save Project"}, loSeen.ToArray())
      Assert.Equal("Untitled * - COMPASS", loWindow.Form.Text)

      Dim lsFile As String = Path.Combine(NewFolder("MainWindowTests_"), "Bridge.cmpgrd")
      ' Choosing a file names the project after it: "Bridge.cmpgrd" gives "Bridge - COMPASS".
      Answering(Sub() loWindow.Form.mnuFileSave.PerformClick(), ChooseFile(lsFile))
      Assert.Equal("Bridge - COMPASS", loWindow.Form.Text)
      Assert.Equal("Bridge", SavedXml(lsFile).SelectSingleNode("Project/Properties/Property[@ID=1]/Value").InnerText)
    End Using
  End Sub

  <Fact>
  Public Sub Exit_StoresWindowRecentFilesAndTreeWidthInOptions()
    Dim lsFolder As String = NewFolder("MainWindowTests_")
    Dim lsFile As String
    Dim loBounds As New Drawing.Rectangle(40, 30, 820, 610)
    Dim liWidth As Integer
    Using loWindow As New MainWindow(lsFolder)
      lsFile = SavedProject(loWindow, 1, ".cmpgrd")
      loWindow.ClickLink(1, 1)
      loWindow.Form.DesktopBounds = loBounds
      ' The splitter dragged 60 pixels to the right.
      loWindow.Form.pnlNavigation.Width += 60
      Application.DoEvents()
      ' The stored width is compared with the width the tree takes after layout, not with the 60
      ' pixels added.
      liWidth = loWindow.Form.tvContents.Width
      ' The bounds are read back because the form may not keep exactly what was set.
      loBounds = loWindow.Form.DesktopBounds
      ' Exit writes Options.xml to the folder.
      loWindow.Form.mnuFileExit.PerformClick()
      Application.DoEvents()
      Assert.True(loWindow.Form.IsDisposed OrElse Not loWindow.Form.Visible)
    End Using

    Dim loStored As Compass.Options
    Using loReader As New StreamReader(Path.Combine(lsFolder, "Options.xml"))
      loStored = CType(New Serialization.XmlSerializer(GetType(Compass.Options)).Deserialize(loReader), Compass.Options)
    End Using
    Assert.Equal(loBounds, loStored.WindowBounds)
    Assert.Equal(FormWindowState.Normal, loStored.WindowState)
    Assert.Equal(liWidth, loStored.ContentsWidth)
    ' The folder started empty, so the one project saved here is the only recent file.
    Assert.Equal({lsFile}, loStored.MRUFiles)

    ' The next start shows the tree as wide as it was left.
    Using loWindow As New MainWindow(lsFolder)
      loWindow.ClickLink(1, 1)
      ' The stored width is applied again when a project is shown in the next window.
      Assert.Equal(liWidth, loWindow.Form.tvContents.Width)
    End Using
  End Sub

  ' =============================================================================================
  ' Job 4: print.
  ' =============================================================================================

  <Fact>
  Public Sub Print_MakesTheModulesReport()
    Using loWindow As New MainWindow()
      loWindow.ClickLink(1, 0)
      Dim ldStart As Date = Date.Now
      ' The report is handed to the desktop's opener, which Mono finds only where one is installed.
      Dim loError As Exception = Record.Exception(Sub() loWindow.Form.mnuFilePrint.PerformClick())
      ' A Win32Exception from opening the report is accepted, but only after the file has been
      ' written.
      Assert.True(loError Is Nothing OrElse TypeOf loError Is System.ComponentModel.Win32Exception, If(loError Is Nothing, "", loError.ToString()))
      ' The newest file matching "Gradation" followed by two characters is taken. Last throws if
      ' no report exists.
      Dim lsReport As String = Directory.GetFiles(Path.GetTempPath(), "Gradation??.pdf").OrderBy(Function(f) File.GetLastWriteTime(f)).Last()
      ' The report must be no older than one second before the click, so an older leftover does
      ' not count.
      Assert.True(File.GetLastWriteTime(lsReport) >= ldStart.AddSeconds(-1))
      ' A PDF file begins with "%PDF".
      Assert.StartsWith("%PDF", File.ReadAllText(lsReport).Substring(0, 4))
    End Using
  End Sub

  ' =============================================================================================
  ' Job 5: options.
  ' =============================================================================================

  <Fact>
  Public Sub Options_SavedToOptionsXmlAndAppliedToTheOpenProject()
    Using loWindow As New MainWindow()
      Dim lsData As String = NewFolder("MainWindowTests_")
      loWindow.ClickLink(1, 0)
      Answering(Sub() loWindow.Form.mnuFileOptions.PerformClick(),
        Sub(f)
          Dim loForm As Compass.frmOptions = CType(f, Compass.frmOptions)
          loForm.chkTrace.Checked = False
          loForm.chkDigitGrouping.Checked = False
          loForm.txtUserName.Text = "Tester"
          loForm.udRecentFiles.Value = 6
          ' Index 0 of the unit list is the one stored as Metric = True.
          loForm.ddUnitSystem.SelectedIndex = 0
          loForm.txtSelectedPath.Text = lsData
          loForm.btnOK.PerformClick()
        End Sub)

      Dim loStored As Compass.Options
      Using loReader As New StreamReader(Path.Combine(loWindow.Folder, "Options.xml"))
        loStored = CType(New Serialization.XmlSerializer(GetType(Compass.Options)).Deserialize(loReader), Compass.Options)
      End Using
      Assert.False(loStored.Trace)
      Assert.False(loStored.DigitGrouping)
      Assert.Equal("Tester", loStored.UserName)
      Assert.Equal(6, loStored.NumMRUFiles)
      Assert.True(loStored.Metric)
      Assert.Equal(lsData, loStored.DefaultPath)
      ' OK also updates the running globals, not just the file.
      Assert.Equal(lsData, Compass.modMain.gsDefaultPath)
      ' The event log follows the Trace option straight away.
      Assert.False(Compass.modMain.goEventLog.TraceEnabled)

      ' The open project is now metric; a new one takes the user name.
      Dim lsFile As String = Path.Combine(lsData, "Metric.cmpgrd")
      Answering(Sub() loWindow.Form.mnuFileSaveAs.PerformClick(), ChooseFile(lsFile))
      ' Property ID 5 of the saved project reads "True" once the open project has switched to
      ' metric.
      Assert.Equal("True", SavedXml(lsFile).SelectSingleNode("Project/Properties/Property[@ID=5]/Value").InnerText)
      Answering(Sub() loWindow.Form.mnuFileClose.PerformClick())
      loWindow.ClickLink(1, 0)
      Assert.Equal("Tester", loWindow.Find(Of TextBox)("txtUserName").Text)
      ' The second node shows the page holding the compacted weight, and DoEvents lets that page
      ' load.
      loWindow.Form.tvContents.SelectedNode = loWindow.Form.tvContents.Nodes(1)
      Application.DoEvents()
      Dim lsWeight As String = loWindow.Find(Of TextBox)("txtCompactedWeight").Text
      ' With metric units the weight reaches at least 1000. With digit grouping off, the current
      ' culture's group separator does not appear.
      Assert.True(Number(lsWeight) >= 1000, lsWeight)
      Assert.DoesNotContain(Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, lsWeight)
    End Using
  End Sub

  ' =============================================================================================
  ' Job 6: edit.
  ' =============================================================================================

  <Fact>
  Public Sub Edit_CopyGridOnThePagesGrid()
    ' Cut, Copy and Paste send Ctrl+X/C/V with SendKeys, which Mono does not deliver to a
    ' control under Xvfb; Copy Grid is the Edit job that runs here.
    Using loWindow As New MainWindow()
      loWindow.ClickLink(1, 0)
      loWindow.Form.Activate()
      ' Copy Grid, on the sieves of the Aggregates page.
      loWindow.Form.tvContents.SelectedNode = loWindow.Form.tvContents.Nodes(1)
      Application.DoEvents()
      Dim loGrid As LORDATIX.GridEx = loWindow.Find(Of LORDATIX.GridEx)("grdSieves")
      ' A click in the grid makes it the page's active control.
      With loWindow.Form.pnlContent.Controls
        ' The page shown is the last control added to pnlContent.
        CType(.Item(.Count - 1), ContainerControl).ActiveControl = loGrid
      End With
      ' Ctrl+Shift+C pressed in the grid; the Edit menu is never opened.
      Clipboard.Clear()
      ' ProcessCmdKey is protected, so reflection calls it. The message is a WM_KEYDOWN (&H100)
      ' for C, and keyData carries Control and Shift.
      GetType(Control).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(loGrid,
        {Message.Create(loGrid.Handle, &H100, New IntPtr(Keys.C), IntPtr.Zero), Keys.Control Or Keys.Shift Or Keys.C})
      Dim lsCopied As String = Clipboard.GetText()
      ' Rows.Fixed is the index of the first data row, so its cell in column 1 must appear in the
      ' copied text.
      Assert.Contains(CStr(loGrid.Item(loGrid.Rows.Fixed, 1)), lsCopied)
      ' The copied text has one line per grid row, fixed rows included, once trailing whitespace
      ' is trimmed.
      Assert.Equal(loGrid.Rows.Count, lsCopied.TrimEnd().Split(ControlChars.Lf).Length)
    End Using
  End Sub

  ' =============================================================================================
  ' Job 7: help.
  ' =============================================================================================

  <Fact>
  Public Sub Help_EventAndTraceLogListEntriesAndAboutShowsTitleAndVersion()
    Using loWindow As New MainWindow()
      ' The event log was created fresh for this window, so this is its only event.
      Compass.modMain.LogEvent(New InvalidOperationException("Sieve out of range"))
      Dim liEvents, liTraces As Integer
      Answering(Sub() loWindow.Form.mnuHelpEventLog.PerformClick(),
                Sub(f)
                  ' The first ListView holds the log entries, and Close ends the modal dialog.
                  liEvents = f.Controls.OfType(Of ListView)().First().Items.Count
                  f.Close()
                End Sub)
      Answering(Sub() loWindow.Form.mnuHelpTraceLog.PerformClick(),
                Sub(f)
                  liTraces = f.Controls.OfType(Of ListView)().First().Items.Count
                  f.Close()
                End Sub)
      Assert.Equal(1, liEvents)
      Assert.True(liTraces > 0)

      Dim lsAbout As String = ""
      Dim loSeen As List(Of String) = Answering(Sub() loWindow.Form.mnuHelpAbout.PerformClick(),
                Sub(f)
                  ' The labels are joined from top to bottom, for example "COMPASS|Version "
                  ' followed by the version number.
                  lsAbout = String.Join("|", f.Controls.OfType(Of Label)().OrderBy(Function(l) l.Top).Select(Function(l) l.Text))
                  CType(f, Compass.frmAbout).btnOK.PerformClick()
                End Sub)
      Assert.Equal({"About COMPASS"}, loSeen.ToArray())
      Assert.Equal("COMPASS|Version " & Compass.Common.Globals.VersionNumber, lsAbout)
    End Using
  End Sub

  <Fact>
  Public Sub Help_UpdateKnowledgeBaseFetchesTheZipFromTheSourceSetInOptionsAndReloads()
    ' This is the knowledge base zip that sits in the Data folder beside the executable.
    Dim lsZip As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Data", "KnowledgeBase.zip")
    Dim lsSource As String = Path.Combine(NewFolder("MainWindowTests_"), "KnowledgeBase.zip")
    File.Copy(lsZip, lsSource)
    Using loWindow As New MainWindow()
      Dim loSeen As List(Of String) = Answering(Sub() loWindow.Form.mnuHelpUpdateKB.PerformClick(), Answer(DialogResult.OK))
      ' With no KnowledgeBaseSource in the options, the update stops with this message.
      Assert.Equal({"No address to update the Knowledge Base from is set (KnowledgeBaseSource in Options.xml)."}, loSeen.ToArray())

      ' The source is a file URI pointing at a copy of the same zip.
      Compass.modMain.goOptions.KnowledgeBaseSource = New Uri(lsSource).AbsoluteUri
      Dim loBefore As Compass.Common.KBEntries = Compass.Common.KnowledgeBase.Entries
      Dim ldStart As Date = Date.Now.AddSeconds(-1)
      loSeen = Answering(Sub() loWindow.Form.mnuHelpUpdateKB.PerformClick(), Answer(DialogResult.OK))
      Assert.Equal({"The Knowledge Base was updated."}, loSeen.ToArray())
      ' The zip beside the executable has been rewritten since the update started.
      Assert.True(File.GetLastWriteTime(lsZip) >= ldStart)
      ' Reloading builds a new entries object, and because the zip is the same, the count is
      ' unchanged.
      Assert.NotSame(loBefore, Compass.Common.KnowledgeBase.Entries)
      Assert.Equal(loBefore.Count, Compass.Common.KnowledgeBase.Entries.Count)

      Compass.modMain.goOptions.KnowledgeBaseSource = New Uri(Path.Combine(NewFolder("MainWindowTests_"), "None.zip")).AbsoluteUri
      loSeen = Answering(Sub() loWindow.Form.mnuHelpUpdateKB.PerformClick(), Answer(DialogResult.OK))
      ' A source that does not exist gives this message, and the zip in place is kept.
      Assert.Equal({"Could not update the Knowledge Base. Please view the Event Log."}, loSeen.ToArray())
      Assert.True(File.Exists(lsZip))
    End Using
  End Sub

End Class
