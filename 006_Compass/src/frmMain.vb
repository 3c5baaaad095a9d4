Option Strict On
Option Explicit On 

Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports LORDATIX
Imports LORDATIX.FileLibrary
Imports Compass.Common

Partial Friend Class frmMain

  Inherits LORDATIX.DockableForm

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    Me.SetStyle(ControlStyles.ResizeRedraw, True)
    Me.ScreenDockStrength = 10
  End Sub

#Region " Define app actions "

  'Define what actions are performed by what the user can do on the form;
  '  menu, toolbar, accelerator key. 
  Private Enum eAction
    ' FILE
    ' &New
    NewProject = 1
    ' E&xit
    ExitApplication = 2
    'O&ptions
    ShowOptions = 3
    ' &Save
    Save = 4
    'Save &As
    SaveAs = 5
    ' Close
    Close = 6
    ' Open
    Open = 7
    ' EDIT
    ' Cu&t
    Cut = 8
    'Copy
    Copy = 9
    'Paste
    Paste = 10
    ' HELP
    ' About
    About = 11
    ' Event Log
    EventLog = 12
    ' Feedback
    Feedback = 13
    ' ScreenShot
    Screenshot = 14
    ' Trace Log
    TraceLog = 15
    ' CopyGrid
    CopyGrid = 16
    'Print
    Print = 17
    'Update Knowledge Base
    UpdateKB = 18
  End Enum

#End Region

#Region " Member variables "

  ''' <summary>
  ''' This is Nothing while no project is open. EnableControls, SetTitle and CloseProject branch on
  ''' that.
  ''' </summary>
  Private WithEvents moApplication As Common.ICompassApplication
  Private WithEvents moMRU As LORDATIX.MRU

  ''' <summary>
  ''' Set only while CloseProject clears the tree.
  ''' </summary>
  Private mbClearingNodes As Boolean

  'Handle copy/cut/paste for standard controls
  Private moActiveControl As Control

#End Region

#Region " Form events "

  Private Sub frmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

    Dim loBounds As Rectangle
    Dim loOptions As Options

    loOptions = modMain.goOptions

    'Save MRU files
    loOptions.MRUFiles = moMRU.Files

    'Save Maximized status of form
    If Me.WindowState = FormWindowState.Minimized Then
      loOptions.WindowState = FormWindowState.Normal
    Else
      loOptions.WindowState = Me.WindowState
    End If

    'Save location of form
    If Me.WindowState = FormWindowState.Normal Then
      'If Not maximized, then save current bounds.
      loOptions.WindowBounds = Me.DesktopBounds
    Else
      'If maximized, save the 'restored' bounds, so it will appear in the right location.
      If GetWindowNormalBounds(Me.Handle, loBounds) Then
        loOptions.WindowBounds = loBounds
      End If
    End If

    'Save contents width.
    loOptions.ContentsWidth = tvContents.Width

    loOptions.Save()
    loOptions = Nothing

  End Sub

  Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    If Not moApplication Is Nothing Then
      ' The reference is dropped before the project is unloaded.
      moActiveControl = Nothing

      ' CloseProject returns False when the user picks Cancel or the save did not clear Changed,
      ' and that keeps the window open. Closed, and with it the options save, runs only when this
      ' is not cancelled.
      e.Cancel = Not CloseProject()

    End If

  End Sub

  Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Dim loBitmap As Bitmap
    Dim i As Integer
    Dim liMaxDisplay As Integer
    Dim loBounds As Rectangle
    Dim loOptions As Options

    'Add tree view images.
    loBitmap = New Bitmap(GetType(frmMain), "chart_pie.png")
    imlTreeView.Images.Add(loBitmap)
    loBitmap = New Bitmap(GetType(frmMain), "chart_pie_error.png")
    imlTreeView.Images.Add(loBitmap)
    loBitmap = New Bitmap(GetType(frmMain), "folder_closed_16.png")
    imlTreeView.Images.Add(loBitmap)
    loBitmap = New Bitmap(GetType(frmMain), "folder_open_16.png")
    imlTreeView.Images.Add(loBitmap)
    loBitmap = New Bitmap(GetType(frmMain), "resultset_next.png")
    imlTreeView.Images.Add(loBitmap)
    loBitmap = New Bitmap(GetType(frmMain), "shape_square.png")
    imlTreeView.Images.Add(loBitmap)

    'Size toolbar.
    tbMain.Width = pnlToolbar.Width - 4
    pnlToolbar.Height = tbMain.Height + 4

    'Initialize MRU
    loOptions = goOptions
    moMRU = New MRU(mnuFile, mnuFileMRU)
    moMRU.CurrentPath = gsPathData
    moMRU.MaxDisplay = loOptions.NumMRUFiles
    moMRU.ShowFullPaths = loOptions.ShowFullMRUPath

    'Load MRU items.  Load them from the bottom to the top of the list,
    '  in order to reverse the order that they are stored on the import file,
    '  thus preserving the order in which they were selected.
    If Not loOptions.MRUFiles Is Nothing Then
      ' GetUpperBound of an empty array is -1, so the loop does not run when no files are stored.
      liMaxDisplay = loOptions.MRUFiles.GetUpperBound(0)
      For i = liMaxDisplay To loOptions.MRUFiles.GetLowerBound(0) Step -1
        moMRU.AddFile(loOptions.MRUFiles(i))
      Next
    End If

    'Set the width of the contents.
    pnlNavigation.Width = loOptions.ContentsWidth

    'Set location of form
    loBounds = loOptions.WindowBounds
    ' A stored width of 150 or less, including an empty rectangle, is ignored and the designer's
    ' CenterScreen placement is used.
    If loBounds.Width > 150 Then
      Me.DesktopBounds = loOptions.WindowBounds
    Else
      'Allow form load to take effect, otherwise the DoEvents in shared methods below
      '  will cause the form to be reloaded.
      Application.DoEvents()
    End If

    Me.WindowState = loOptions.WindowState

    loOptions = Nothing

    ' No project is open at load, so this only shows the start panel and clears the tree.
    CloseProject(True)

    ParseCommandLine()

  End Sub

#End Region

#Region " Event handlers for moApplication "

  Private Sub moApplication_SectionChange(ByVal aiNewSection As Integer) Handles moApplication.SectionChange
    tvContents.SelectedNode = LORDATIX.TreeView.GetNodeByTag(tvContents.Nodes, aiNewSection)
  End Sub

  Private Sub moApplication_StatusChanged() Handles moApplication.StatusChanged

    EnableControls()
    SetTitle()

  End Sub

#End Region

#Region " Event handlers for moMRU "

  Private Sub moMRU_ItemClicked(ByVal asFile As String) Handles moMRU.ItemClicked
    ' Existence is checked here because OpenProject closes the current project before loading. A
    ' missing file therefore leaves the open project untouched.
    If System.IO.File.Exists(asFile) Then
      OpenProject(, asFile)
    Else
      MessageBox.Show("File does not exist.")
    End If
  End Sub

#End Region

#Region " Event handlers for pnlToolbar "

  Private Sub pnlToolbar_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlToolbar.Paint
    Dim loRect As Rectangle

    loRect = tbMain.Bounds
    ' The border is drawn 2 pixels outside the toolbar. For a toolbar at (2,2) sized 672x40, the
    ' border rectangle is (0,0) sized 676x44.
    loRect.Inflate(2, 2)

    ControlPaint.DrawBorder3D(e.Graphics, loRect, Border3DStyle.Etched)

  End Sub

  Private Sub pnlToolbar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlToolbar.Resize
    ' The border depends on the toolbar bounds, so the whole panel is repainted on every resize.
    pnlToolbar.Refresh()
  End Sub

#End Region

#Region " Event handlers for tbMain "

  Private Sub tbMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbMain.ButtonClick
    Application.DoEvents()
    ' The toolbar Tags hold eAction numbers as strings, for example tbbSave "4" and tbbPrint "17".
    ' Renumbering eAction without updating the Tags sends buttons to the wrong action.
    DoAction(CType(e.Button.Tag, eAction))

  End Sub

#End Region

#Region " Event handlers for tvContents "

  Private Sub tvContents_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) _
      Handles tvContents.AfterSelect

    'If nodes cleared because window closing don't display new
    '  content section.
    If Not mbClearingNodes Then
      LogTrace("frmMain", "tvContents_AfterSelect", e.Node.ToString())
      moApplication.NodeClick(e.Node.Tag)
    End If

  End Sub

#End Region

#Region " Event handlers for ucStart "

  Private Sub ucStart_NewProject(ByVal aiType As Common.Enumerations.eProjectType) Handles ucStart.NewProject
    OpenProject(aiType)
  End Sub

  Private Sub ucStart_OpenFile(ByVal asFile As String) Handles ucStart.OpenFile
    ' The file is checked before OpenProject closes the current project, so a missing file leaves
    ' that project open.
    If System.IO.File.Exists(asFile) Then
      OpenProject(, asFile)
    Else
      MessageBox.Show("File does not exist.")
    End If
  End Sub

#End Region

#Region " Methods overridden from Form "

  Protected Overloads Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    Dim cds As COPYDATASTRUCT
    Dim sParams As String

    Select Case m.Msg
      Case WM_COPYDATA
        'Get data passed in window message.
        cds = CType(m.GetLParam(GetType(COPYDATASTRUCT)), COPYDATASTRUCT)
        ' cbData is a byte count, so it is divided by the size of one character to get the length
        ' PtrToStringAuto expects. For example, 40 bytes on a two-byte-character system gives 20
        ' characters.
        sParams = Marshal.PtrToStringAuto(cds.lpData, cds.cbData \ Marshal.SystemDefaultCharSize)

        'Store data in global variable, parsing into array.
        gsCommandLine = sParams.Split("|"c)

        'Return success.
        m.Result = New IntPtr(1)

        ' Only WM_COPYDATA is handled here. All other messages go to the base class.
        Me.BringToFront()

        ParseCommandLine()

      Case Else
        'Call base message processor.
        MyBase.WndProc(m)
    End Select

  End Sub

  Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As Keys) As Boolean
    ' Mono raises no Popup of the Edit menu before its shortcut, so Copy Grid's grid is looked up here.
    If keyData = CType(mnuEditCopyGrid.Shortcut, Keys) Then SetActiveControl()
    Return MyBase.ProcessCmdKey(msg, keyData)
  End Function

#End Region


#Region " Private Methods "

  ''' <summary>
  ''' Returns No when there are no changes, so callers close without prompting.
  ''' </summary>
  Private Function CheckNeedSave() As DialogResult
    Dim leRetVal As DialogResult

    leRetVal = DialogResult.No
    If moApplication.Changed Then
      If moApplication.Title.Length > 0 Then
        leRetVal = MessageBox.Show("This project has been changed since it was saved." & gsNewLine & _
                                   "Do you want to save it now?", _
                        "COMPASS : Save Changes?", _
                        MessageBoxButtons.YesNoCancel, _
                        MessageBoxIcon.Warning)
      Else
        leRetVal = MessageBox.Show("This project has not been saved. Do you want to save it now?", _
                        "COMPASS : Save Changes?", _
                        MessageBoxButtons.YesNoCancel, _
                        MessageBoxIcon.Warning)
      End If
    End If

    Return leRetVal

  End Function

  ''' <summary>
  ''' Returns True when the project was unloaded or none was open. abShowStart controls whether the
  ''' start panel replaces the contents.
  ''' </summary>
  Private Function CloseProject(Optional ByVal abShowStart As Boolean = False) As Boolean
    Dim leChoice As DialogResult
    Dim lbSaved As Boolean = False

    Application.DoEvents()

    LogTrace("frmMain", "CloseProject", "")

    If moApplication Is Nothing Then
      lbSaved = True
    Else
      leChoice = CheckNeedSave()

      Select Case leChoice
        Case DialogResult.Yes
          'Save project
          DoAction(eAction.Save)
          ' The project counts as saved only if Changed was cleared. Cancelling the Save As dialog
          ' or a failed save leaves Changed set, so the close is refused.
          lbSaved = Not moApplication.Changed

        Case DialogResult.No
          'Don't save project.
          lbSaved = True

        Case DialogResult.Cancel
          lbSaved = False

      End Select

      If lbSaved Then
        moApplication.Unload()
        moApplication = Nothing
      End If
    End If

    If lbSaved Then
      If abShowStart Then
        'Don't show contents when app closing, or when
        '  start panel shown.
        splContents.Visible = False
        pnlNavigation.Visible = False

        'Show start panel.
        ucStart.UpdateMRULists()
        ucStart.Visible = True

        SetTitle()
        EnableControls()
      End If

      'Some nodes still removed if we don't do this.
      mbClearingNodes = True
      tvContents.Nodes.Clear()
      mbClearingNodes = False

      Return True
    Else
      ' lbSaved is always False here.
      Return lbSaved
    End If

  End Function

  Private Sub CreateApplication(ByVal aiProjectType As Compass.Common.Enumerations.eProjectType)
    LogTrace("frmMain", "CreateApplication", aiProjectType.ToString)

    ' This Select has no Else, so a type not listed here leaves moApplication unassigned.
    Select Case aiProjectType
      Case Compass.Common.Enumerations.eProjectType.Gradation
        moApplication = New Gradation.Application()
        lblTitle.Text = " Gradation"
      Case Compass.Common.Enumerations.eProjectType.Optimization
        moApplication = New Optimization.Application()
        lblTitle.Text = " Optimization"
      Case Compass.Common.Enumerations.eProjectType.DesignCriteria
        moApplication = New PerformanceCriteria.Application()
        lblTitle.Text = " Mix Expert"
      Case Compass.Common.Enumerations.eProjectType.Proportioning
        moApplication = New Proportioning.Application()
        lblTitle.Text = " Proportioning"
    End Select

  End Sub

  Private Sub CreateApplication(ByVal asFile As String)
    Dim lsExtension As String

    LogTrace("frmMain", "CreateApplication", asFile)

    ' Load the correct app to be used
    lsExtension = System.IO.Path.GetExtension(asFile).ToLowerInvariant()
    ' The extension match ignores case. Any extension other than these four leaves
    ' moApplication as it was.
    If lsExtension = ".cmppro" Then
      'Proportioning
      moApplication = New Proportioning.Application()
      lblTitle.Text = " Proportioning"
    ElseIf lsExtension = ".cmpgrd" Then
      'Gradation
      moApplication = New Gradation.Application()
      lblTitle.Text = " Gradation"
    ElseIf lsExtension = ".cmpopt" Then
      'Optimization
      moApplication = New Optimization.Application()
      lblTitle.Text = " Optimization"
    ElseIf lsExtension = ".cmppfc" Then
      'Mix Expert
      moApplication = New PerformanceCriteria.Application()
      lblTitle.Text = " Mix Expert"
    End If

  End Sub

  ''' <summary>
  ''' Every menu item, toolbar button and the start panel route user commands through here.
  ''' </summary>
  Private Sub DoAction(ByVal aiAction As eAction)
    Dim loAbout As frmAbout
    Dim loEventLog As frmEventLog
    Dim loFrm As frmNew
    Dim lbDigitGroup As Boolean
    Dim lbMetric As Boolean
    Dim lbChanged As Boolean

    LogTrace("frmMain", "DoAction", aiAction.ToString)

    Select Case aiAction
      'Help | About
      Case eAction.About
        loAbout = New frmAbout()
        loAbout.ShowDialog(Me)
        '// File | Close
      Case eAction.Close
        CloseProject(True)

        '// Edit | Copy
      Case eAction.Copy
        ' Pending messages are processed first so the keystroke goes to the control that has focus
        ' once the menu has closed.
        System.Windows.Forms.Application.DoEvents()
        SendKeys.SendWait("^C")

        'Edit | Copy Grid
        ' add action to copy the grid contained on this form.
        ' This is temporarily code-only by the ctrl-shift-c menu key
      Case eAction.CopyGrid
        ' Copy Grid acts only on a GridEx. With any other active control it does nothing.
        If TypeOf (moActiveControl) Is LORDATIX.GridEx Then
          CType(moActiveControl, LORDATIX.GridEx).CopyGrid()
        End If
        '// Edit | Cut
      Case eAction.Cut
        System.Windows.Forms.Application.DoEvents()
        SendKeys.SendWait("^X")

        '// Help | Event Log
      Case eAction.EventLog
        loEventLog = New frmEventLog
        loEventLog.Text = "Event Log"
        loEventLog.Trace = False
        loEventLog.ShowDialog(Me)

        '// File | Exit
      Case eAction.ExitApplication
        Me.Close()

        '// Help | Feedback
      Case eAction.Feedback
        System.Diagnostics.Process.Start("http://www.feedback.example/")

        '// File | New
      Case eAction.NewProject
        loFrm = New frmNew()
        If loFrm.ShowDialog(Me) = DialogResult.OK Then
          OpenProject(loFrm.ProjectType)
        End If

        '// File | Open:
      Case eAction.Open
        fdOpen.InitialDirectory = gsDefaultPath
        ' Get dialog and open file if OK
        If fdOpen.ShowDialog(Me) = DialogResult.OK Then
          ' The folder is remembered so the next Open starts there.
          gsDefaultPath = IO.Path.GetDirectoryName(fdOpen.FileName)
          OpenProject(, fdOpen.FileName)
        End If

      Case eAction.Paste
        System.Windows.Forms.Application.DoEvents()
        SendKeys.SendWait("^V")

        '// File | Print
      Case eAction.Print
        If Not moApplication.Print() Then
          MessageBox.Show("Could not create Report. Please view the Event Log.", _
                          "COMPASS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

      Case eAction.Save
        ' An empty title means the project was never saved, so Save falls through to Save As.
        If moApplication.Title.Length = 0 Then
          DoAction(frmMain.eAction.SaveAs)

        Else
          SaveProject()

        End If

      Case eAction.SaveAs
        fdSave.Filter = moApplication.FileFilter
        ' Only the file name is suggested. The dialog chooses the folder.
        If moApplication.File.Length > 0 Then
          fdSave.FileName = System.IO.Path.GetFileName(moApplication.File)
        End If

        If fdSave.ShowDialog(Me) = DialogResult.OK Then
          ' Save file
          System.Windows.Forms.Application.DoEvents()
          SaveProject(fdSave.FileName)

        End If

      Case eAction.Screenshot
        If fdCapture.ShowDialog(Me) = DialogResult.OK Then
          ' Save file
          System.Windows.Forms.Application.DoEvents()
          CaptureForm(Me, fdCapture.FileName)
        End If

      Case eAction.ShowOptions
        ' Show options
        ' Save existing settings for comparison below
        lbDigitGroup = goOptions.DigitGrouping
        lbMetric = goOptions.Metric
        Dim loOptionsForm As frmOptions
        loOptionsForm = New frmOptions()
        loOptionsForm.ShowDialog(Me)

        ' And evaluates both sides, which is harmless here. lbChanged can only become True when
        ' moApplication is set, so the reload below never runs without a project.
        If lbMetric <> goOptions.Metric And Not moApplication Is Nothing Then
          moApplication.SetUnitSystem(goOptions.Metric)
          lbChanged = True
        End If
        If lbDigitGroup <> goOptions.DigitGrouping And Not moApplication Is Nothing Then
          moApplication.DigitGrouping = goOptions.DigitGrouping
          lbChanged = True
        End If
        If lbChanged Then
          moApplication.ReloadSelection()
        End If

        '// Help | Update Knowledge Base
      Case eAction.UpdateKB
        ' The address comes from Options.xml (KnowledgeBaseSource); Update replaces
        ' Data\KnowledgeBase.zip and reloads the entries from it.
        If goOptions.KnowledgeBaseSource.Length = 0 Then
          MessageBox.Show("No address to update the Knowledge Base from is set (KnowledgeBaseSource in Options.xml).", _
                          "COMPASS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
          Try
            Cursor.Current = Cursors.WaitCursor
            Common.KnowledgeBase.Update(goOptions.KnowledgeBaseSource)
            Cursor.Current = Cursors.Default
            MessageBox.Show("The Knowledge Base was updated.", "COMPASS", MessageBoxButtons.OK, MessageBoxIcon.Information)
          Catch ex As Exception
            Cursor.Current = Cursors.Default
            LogEvent(ex)
            MessageBox.Show("Could not update the Knowledge Base. Please view the Event Log.", _
                            "COMPASS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
          End Try
        End If

        '// Help | Trace Log
      Case eAction.TraceLog
        loEventLog = New frmEventLog
        loEventLog.Text = "Trace Log"
        loEventLog.Trace = True
        loEventLog.ShowDialog(Me)

    End Select

  End Sub

  ''' <summary>
  ''' Enables or disables commands depending on whether a project is open.
  ''' </summary>
  Private Sub EnableControls()
    If moApplication Is Nothing Then
      'Controls disabled if no project open.
      mnuFileClose.Enabled = False
      mnuFilePrint.Enabled = False
      mnuFileSave.Enabled = False
      mnuFileSaveAs.Enabled = False
      mnuEditCut.Enabled = False
      mnuEditCopy.Enabled = False
      mnuEditPaste.Enabled = False
    Else
      mnuFileClose.Enabled = True
      mnuFilePrint.Enabled = True
      ' Save is enabled only while there are unsaved changes. Save As stays available whenever a
      ' project is open.
      mnuFileSave.Enabled = moApplication.Changed
      mnuFileSaveAs.Enabled = True
      mnuEditCut.Enabled = True
      mnuEditCopy.Enabled = True
      mnuEditPaste.Enabled = True
    End If

    'Set toolbar buttons to match menu items
    tbbSave.Enabled = mnuFileSave.Enabled
    tbbClose.Enabled = mnuFileClose.Enabled
    tbbCut.Enabled = mnuEditCut.Enabled
    tbbCopy.Enabled = mnuEditCopy.Enabled
    tbbPaste.Enabled = mnuEditPaste.Enabled
    tbbPrint.Enabled = mnuFilePrint.Enabled

  End Sub

  ''' <summary>
  ''' Closes the current project first, then creates the application for either the given type or
  ''' the file's extension. A failed open returns to the start panel.
  ''' </summary>
  Private Function OpenProject(Optional ByVal aiProjectType As Compass.Common.Enumerations.eProjectType = Nothing, Optional ByVal asFile As String = "") As Boolean
    Dim lbSuccess As Boolean

    Application.DoEvents()

    ' Create new projects here so proper project type is 
    '   created for MRU files as well as project types.
    If Not CloseProject() Then
      ' Return Nothing from a Boolean function yields False. The current project stays open when
      ' the user cancels closing it.
      Return Nothing
    End If

    Cursor.Current = Cursors.WaitCursor

    ' Load the correct app to be used
    If aiProjectType = Nothing Then
      CreateApplication(asFile)
    Else
      CreateApplication(aiProjectType)
    End If
    ' An extension (or type) CreateApplication does not know leaves no application to open with.
    If moApplication Is Nothing Then
      MessageBox.Show("Could not open file.")
      CloseProject(True)
      Return False
    End If

    'Hide start panel.
    ucStart.Visible = False

    'Set the Event Log property on the application object.
    moApplication.EventLog = goEventLog
    moApplication.ContentPanel = pnlContent
    moApplication.InitTreeView(tvContents)

    'Show contents
    pnlNavigation.Visible = True
    splContents.Visible = True

    Cursor.Current = Cursors.Default

    lbSuccess = moApplication.Open(goOptions.Metric, asFile, goOptions.UserName)

    If lbSuccess Then
      moApplication.DigitGrouping = goOptions.DigitGrouping
      ' A new project has no file yet, so nothing is added to the recent lists.
      If asFile.Length > 0 Then
        ' The MRU list is written to the options at once, not only when the window closes.
        moMRU.AddFile(asFile)
        goOptions.MRUFiles = moMRU.Files
        goOptions.Save()

        'Add file to recently used documents.
        AddToRecentDocs(asFile)
      End If

      'Set to initial tab
      If tvContents.Nodes(0).GetNodeCount(True) > 0 Then
        tvContents.SelectedNode = tvContents.Nodes(1)
      Else
        tvContents.SelectedNode = tvContents.Nodes(0)
      End If
      tvContents.Focus()

      SetTitle()
      EnableControls()

      Return True

    Else
      'Problem opening file.
      MessageBox.Show("Could not open file.")
      CloseProject(True)
    End If

    Return False

  End Function

  Private Sub ParseCommandLine()

    If gsCommandLine.GetLength(0) > 1 Then
      OpenProject(, gsCommandLine(1))

      ' Array.Clear sets the entries to Nothing but leaves the length unchanged.
      Array.Clear(gsCommandLine, 0, gsCommandLine.GetLength(0))
    End If

  End Sub

  ''' <summary>
  ''' An empty path means a plain Save. Any other path is a Save As and is added to the recent
  ''' lists.
  ''' </summary>
  Private Function SaveProject(Optional ByVal asFile As String = "") As Boolean
    Dim lbSuccess As Boolean
    'Change the mouse pointer to an hourglass, in case saving takes a bit.
    Cursor.Current = Cursors.WaitCursor

    If asFile.Length = 0 Then
      ' This path is reached only from eAction.Save when the project already has a title.
      lbSuccess = moApplication.Save("")

      If lbSuccess Then
        SetTitle()
        EnableControls()
        Return True
      End If
      MessageBox.Show("Error saving file.", "Error saving", MessageBoxButtons.OK, MessageBoxIcon.Warning)

    Else
      lbSuccess = moApplication.Save(asFile)

      If lbSuccess Then
        ' Only Save As adds to the MRU list. A plain Save keeps the existing entry.
        moMRU.AddFile(asFile)
        goOptions.MRUFiles = moMRU.Files
        goOptions.Save()

        'Add file to recently used documents.
        AddToRecentDocs(asFile)

        SetTitle()
        EnableControls()
        Return True
      End If
      MessageBox.Show("Error saving file to: """ & asFile & """", "Error saving", MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End If

    Return False

  End Function

  '   set reference to active Control so that copy/cut/paste
  '   all work for standard windows controls
  Private Sub SetActiveControl()
    Dim loControl As System.Windows.Forms.ContainerControl

    moActiveControl = Nothing

    ' if there is a panel that contains the top level control
    ' then use that.  Otherwise, there is no active control
    If (pnlContent.Controls.Count > 0) Then
      ' get ref to "top level" control which is bound
      'to the "active" tab page of the datasource treeview

      ' cast to control container. Item 0 is the hidden start page; the module's page is added last.
      loControl = CType(pnlContent.Controls.Item(pnlContent.Controls.Count - 1), System.Windows.Forms.ContainerControl)
      moActiveControl = loControl.ActiveControl

      ' There may be another layer of controls.  It too
      ' needs to be checked for activity
      If TypeOf (moActiveControl) Is System.Windows.Forms.ContainerControl Then
        loControl = CType(moActiveControl, System.Windows.Forms.ContainerControl)
        moActiveControl = loControl.ActiveControl
      End If

    End If
    Dim lbEnableCopyGrid As Boolean

    'secondary validation
    If Not TypeOf (moActiveControl) Is System.Windows.Forms.TextBox Then
      If Not TypeOf (moActiveControl) Is LORDATIX.TextBoxEx Then
        If TypeOf (moActiveControl) Is LORDATIX.GridEx Then
          lbEnableCopyGrid = True
        End If
      End If
    End If
    mnuEditCopyGrid.Enabled = lbEnableCopyGrid

  End Sub

  Private Sub SetTitle()
    Dim lsTitle As String

    If moApplication Is Nothing Then
      lsTitle = "COMPASS"
    Else
      lsTitle = moApplication.Title
      If lsTitle.Length = 0 Then
        lsTitle = "Untitled"
      End If
      ' A trailing " *" marks unsaved changes, for example "Mix1 * - COMPASS".
      If moApplication.Changed Then
        lsTitle = lsTitle & " *"
      End If
      lsTitle = lsTitle & " - COMPASS"
    End If

    ' The title is assigned only when it differs, which avoids needless caption redraws.
    If Me.Text.CompareTo(lsTitle) <> 0 Then
      Me.Text = lsTitle
    End If

  End Sub

#End Region


  Private Sub mnuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Popup
    'Set the active control based on the entire structure of
    '   controls and children controls
    SetActiveControl()
  End Sub

#Region " Menu Event Handlers "

  Private Sub mnuFileClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileClose.Click
    DoAction(eAction.Close)
  End Sub

  Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
    DoAction(eAction.ExitApplication)
  End Sub

  Private Sub mnuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click
    DoAction(eAction.NewProject)
  End Sub

  Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
    DoAction(eAction.Open)
  End Sub

  Private Sub mnuFileOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOptions.Click
    DoAction(eAction.ShowOptions)
  End Sub

  Private Sub mnuFilePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePrint.Click
    DoAction(eAction.Print)
  End Sub

  Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click
    DoAction(eAction.Save)
  End Sub

  Private Sub mnuFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click
    DoAction(eAction.SaveAs)
  End Sub

  Private Sub mnuEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCopy.Click
    DoAction(eAction.Copy)
  End Sub

  Private Sub mnuEditCopyGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCopyGrid.Click
    DoAction(eAction.CopyGrid)
  End Sub

  Private Sub mnuEditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCut.Click
    DoAction(eAction.Cut)
  End Sub

  Private Sub mnuEditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditPaste.Click
    DoAction(eAction.Paste)
  End Sub

  Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
    DoAction(eAction.About)
  End Sub

  Private Sub mnuHelpEventLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpEventLog.Click
    DoAction(eAction.EventLog)
  End Sub

  Private Sub mnuHelpFeedback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpFeedback.Click
    DoAction(eAction.Feedback)
  End Sub

  Private Sub mnuHelpIMPC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpIMPC.Click
    Dim loStart As New ProcessStartInfo()
    Dim loKey As Microsoft.Win32.RegistryKey
    Dim loProc As New System.Diagnostics.Process()

    'Locate Acrobat Reader's executable from the registry.
    loKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\AcroRd32.exe", False)

    If loKey Is Nothing Then
      loKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Acrobat.exe", False)
    End If

    If Not loKey Is Nothing Then
      ' The default value of an App Paths key holds the executable's full path.
      loStart.FileName = CStr(loKey.GetValue(""))
      loKey.Close()

      'Open a page later in the file to compensate for Acrobat loading time.
      loStart.Arguments = "/A ""page=3"" """ & System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Data\IMCP Dec2006.pdf"""
      loProc.StartInfo = loStart
      loProc.Start()
    Else
      ' If no Acrobat key is found, the program is most likely not installed.
      MessageBox.Show("Could not find Adobe Acrobat.")
    End If
  End Sub

  Private Sub mnuHelpUsersGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpUsersGuide.Click
    ' The PDF opens in whatever program the shell associates with it.
    System.Diagnostics.Process.Start(System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Data\COMPASS User's Guide.pdf")
  End Sub

  Private Sub mnuHelpScreenshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpScreenshot.Click
    DoAction(eAction.Screenshot)
  End Sub

  Private Sub mnuHelpUpdateKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpUpdateKB.Click
    DoAction(eAction.UpdateKB)
  End Sub

  Private Sub mnuHelpTraceLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTraceLog.Click
    DoAction(eAction.TraceLog)
  End Sub

#End Region

#Region " Screenshot "

  Private Const SRCCOPY As Integer = &HCC0020

  Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hDestDC As IntPtr, ByVal x As Integer, ByVal y As Integer, _
                                     ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As IntPtr, _
                                     ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer

  Private Declare Function ReleaseDC Lib "user32" (ByVal hwnd As IntPtr, ByVal hdc As IntPtr) As Integer

  Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hwnd As IntPtr) As IntPtr

  ''' <summary>
  ''' GetWindowDC covers the whole window including its frame and menu, so the bitmap is sized to
  ''' the full form rather than its client area.
  ''' </summary>
  Private Sub CaptureForm(ByVal aoForm As Form, ByVal asFile As String)
    Dim loBitmap As New Bitmap(aoForm.Width, aoForm.Height)
    Dim loGraphic As Graphics = Graphics.FromImage(loBitmap)

    Dim hSrcDC As IntPtr
    Dim hDestDC As IntPtr

    hSrcDC = GetWindowDC(aoForm.Handle)
    hDestDC = loGraphic.GetHdc()

    Try
      ' SRCCOPY copies the source pixels unchanged.
      BitBlt(hDestDC, 0, 0, loBitmap.Width, loBitmap.Height, hSrcDC, 0, 0, SRCCOPY)
      ReleaseDC(aoForm.Handle, hSrcDC)
      loGraphic.ReleaseHdc(hDestDC)
      loGraphic.Dispose()

    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try

    Try
      loBitmap.Save(asFile, ImageFormat.Png)
    Finally
      loBitmap.Dispose()
    End Try

  End Sub

#End Region

End Class
