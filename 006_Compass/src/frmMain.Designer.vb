Partial Class frmMain

  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents fdOpen As System.Windows.Forms.OpenFileDialog
  Friend WithEvents fdSave As System.Windows.Forms.SaveFileDialog
  Friend WithEvents fdCapture As System.Windows.Forms.SaveFileDialog
  Friend WithEvents sbMain As System.Windows.Forms.StatusBar
  Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
  Friend WithEvents sbpMain As System.Windows.Forms.StatusBarPanel
  Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
  Friend WithEvents tbMain As System.Windows.Forms.ToolBar
  Friend WithEvents tbbNew As System.Windows.Forms.ToolBarButton
  Friend WithEvents pnlToolbar As System.Windows.Forms.Panel
  Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileOptions As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileNew As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileClose As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileSave As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileSaveAs As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileSep1 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileSep2 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileMRU As System.Windows.Forms.MenuItem
  Friend WithEvents tbbCopy As System.Windows.Forms.ToolBarButton
  Friend WithEvents mnuFileSep3 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
  Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
  Friend WithEvents mnuEditCut As System.Windows.Forms.MenuItem
  Friend WithEvents mnuEditCopy As System.Windows.Forms.MenuItem
  Friend WithEvents mnuEditPaste As System.Windows.Forms.MenuItem
  Friend WithEvents mnuHelpEventLog As System.Windows.Forms.MenuItem
  Friend WithEvents mnuHelpFeedback As System.Windows.Forms.MenuItem
  Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
  Friend WithEvents mnuHelpScreenshot As System.Windows.Forms.MenuItem
  Friend WithEvents tbbOpen As System.Windows.Forms.ToolBarButton
  Friend WithEvents tbbClose As System.Windows.Forms.ToolBarButton
  Friend WithEvents tbbSave As System.Windows.Forms.ToolBarButton
  Friend WithEvents mnuHelpTraceLog As System.Windows.Forms.MenuItem
  Friend WithEvents imlMain As System.Windows.Forms.ImageList
  Friend WithEvents tbbCut As System.Windows.Forms.ToolBarButton
  Friend WithEvents tbbPaste As System.Windows.Forms.ToolBarButton
  Friend WithEvents tbSep1 As System.Windows.Forms.ToolBarButton
  Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuEditCopyGrid As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFilePrint As System.Windows.Forms.MenuItem
  Friend WithEvents tbbPrint As System.Windows.Forms.ToolBarButton
  Friend WithEvents mnuHelpIMPC As System.Windows.Forms.MenuItem
  Friend WithEvents pnlNavigation As System.Windows.Forms.Panel
  Friend WithEvents splContents As System.Windows.Forms.Splitter
  Friend WithEvents pnlContent As System.Windows.Forms.Panel
  Friend WithEvents ucStart As Start2
  Friend WithEvents imlTreeView As System.Windows.Forms.ImageList
  Friend WithEvents mnuHelpUsersGuide As System.Windows.Forms.MenuItem
  Friend WithEvents mnuHelpUpdateKB As System.Windows.Forms.MenuItem
  Friend WithEvents tvContents As System.Windows.Forms.TreeView
  Friend WithEvents lblTitle As System.Windows.Forms.Label

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
    Me.fdOpen = New System.Windows.Forms.OpenFileDialog
    Me.fdSave = New System.Windows.Forms.SaveFileDialog
    Me.fdCapture = New System.Windows.Forms.SaveFileDialog
    Me.sbMain = New System.Windows.Forms.StatusBar
    Me.sbpMain = New System.Windows.Forms.StatusBarPanel
    Me.mnuMain = New System.Windows.Forms.MainMenu
    Me.mnuFile = New System.Windows.Forms.MenuItem
    Me.mnuFileNew = New System.Windows.Forms.MenuItem
    Me.mnuFileOpen = New System.Windows.Forms.MenuItem
    Me.mnuFileClose = New System.Windows.Forms.MenuItem
    Me.mnuFileSave = New System.Windows.Forms.MenuItem
    Me.mnuFileSaveAs = New System.Windows.Forms.MenuItem
    Me.mnuFileSep1 = New System.Windows.Forms.MenuItem
    Me.mnuFileOptions = New System.Windows.Forms.MenuItem
    Me.MenuItem2 = New System.Windows.Forms.MenuItem
    Me.mnuFilePrint = New System.Windows.Forms.MenuItem
    Me.mnuFileSep2 = New System.Windows.Forms.MenuItem
    Me.mnuFileMRU = New System.Windows.Forms.MenuItem
    Me.mnuFileSep3 = New System.Windows.Forms.MenuItem
    Me.mnuFileExit = New System.Windows.Forms.MenuItem
    Me.mnuEdit = New System.Windows.Forms.MenuItem
    Me.mnuEditCut = New System.Windows.Forms.MenuItem
    Me.mnuEditCopy = New System.Windows.Forms.MenuItem
    Me.mnuEditPaste = New System.Windows.Forms.MenuItem
    Me.MenuItem1 = New System.Windows.Forms.MenuItem
    Me.mnuEditCopyGrid = New System.Windows.Forms.MenuItem
    Me.mnuHelp = New System.Windows.Forms.MenuItem
    Me.mnuHelpEventLog = New System.Windows.Forms.MenuItem
    Me.mnuHelpTraceLog = New System.Windows.Forms.MenuItem
    Me.mnuHelpUsersGuide = New System.Windows.Forms.MenuItem
    Me.mnuHelpIMPC = New System.Windows.Forms.MenuItem
    Me.mnuHelpFeedback = New System.Windows.Forms.MenuItem
    Me.mnuHelpScreenshot = New System.Windows.Forms.MenuItem
    Me.mnuHelpUpdateKB = New System.Windows.Forms.MenuItem
    Me.mnuHelpAbout = New System.Windows.Forms.MenuItem
    Me.pnlToolbar = New System.Windows.Forms.Panel
    Me.tbMain = New System.Windows.Forms.ToolBar
    Me.tbbNew = New System.Windows.Forms.ToolBarButton
    Me.tbbOpen = New System.Windows.Forms.ToolBarButton
    Me.tbbClose = New System.Windows.Forms.ToolBarButton
    Me.tbbSave = New System.Windows.Forms.ToolBarButton
    Me.tbbPrint = New System.Windows.Forms.ToolBarButton
    Me.tbSep1 = New System.Windows.Forms.ToolBarButton
    Me.tbbCut = New System.Windows.Forms.ToolBarButton
    Me.tbbCopy = New System.Windows.Forms.ToolBarButton
    Me.tbbPaste = New System.Windows.Forms.ToolBarButton
    Me.imlMain = New System.Windows.Forms.ImageList(Me.components)
    Me.pnlNavigation = New System.Windows.Forms.Panel
    Me.tvContents = New System.Windows.Forms.TreeView
    Me.imlTreeView = New System.Windows.Forms.ImageList(Me.components)
    Me.lblTitle = New System.Windows.Forms.Label
    Me.splContents = New System.Windows.Forms.Splitter
    Me.pnlContent = New System.Windows.Forms.Panel
    Me.ucStart = New Start2
    CType(Me.sbpMain, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlToolbar.SuspendLayout()
    Me.pnlNavigation.SuspendLayout()
    Me.pnlContent.SuspendLayout()
    Me.SuspendLayout()
    '
    'fdOpen
    '
    Me.fdOpen.Filter = "All COMPASS Projects (*.cmp*)|*.cmp*|Proportioning Project (*.cmppro)|*.cmppro|Gr" & _
        "adation Project (*.cmpgrd)|*.cmpgrd|Optimization Project (*.cmpopt)|*.cmpopt"
    Me.fdOpen.Title = "Open Project"
    '
    'fdSave
    '
    Me.fdSave.Title = "Save Project"
    '
    'fdCapture
    '
    Me.fdCapture.DefaultExt = "png"
    Me.fdCapture.Filter = "PNG files|*.png"
    Me.fdCapture.Title = "Save screenshot to..."
    '
    'sbMain
    '
    Me.sbMain.Location = New System.Drawing.Point(0, 442)
    Me.sbMain.Name = "sbMain"
    Me.sbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpMain})
    Me.sbMain.ShowPanels = True
    Me.sbMain.Size = New System.Drawing.Size(680, 19)
    Me.sbMain.SizingGrip = False
    Me.sbMain.TabIndex = 4
    Me.sbMain.Visible = False
    '
    'sbpMain
    '
    Me.sbpMain.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
    Me.sbpMain.Width = 680
    '
    'mnuMain
    '
    Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuHelp})
    '
    'mnuFile
    '
    Me.mnuFile.Index = 0
    Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileClose, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileSep1, Me.mnuFileOptions, Me.MenuItem2, Me.mnuFilePrint, Me.mnuFileSep2, Me.mnuFileMRU, Me.mnuFileSep3, Me.mnuFileExit})
    Me.mnuFile.Text = "&File"
    '
    'mnuFileNew
    '
    Me.mnuFileNew.Index = 0
    Me.mnuFileNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
    Me.mnuFileNew.Text = "&New..."
    '
    'mnuFileOpen
    '
    Me.mnuFileOpen.Index = 1
    Me.mnuFileOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
    Me.mnuFileOpen.Text = "&Open..."
    '
    'mnuFileClose
    '
    Me.mnuFileClose.Index = 2
    Me.mnuFileClose.Shortcut = System.Windows.Forms.Shortcut.CtrlF4
    Me.mnuFileClose.Text = "&Close"
    '
    'mnuFileSave
    '
    Me.mnuFileSave.Index = 3
    Me.mnuFileSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
    Me.mnuFileSave.Text = "&Save"
    '
    'mnuFileSaveAs
    '
    Me.mnuFileSaveAs.Index = 4
    Me.mnuFileSaveAs.Shortcut = System.Windows.Forms.Shortcut.F12
    Me.mnuFileSaveAs.Text = "Save &As..."
    '
    'mnuFileSep1
    '
    Me.mnuFileSep1.Index = 5
    Me.mnuFileSep1.Text = "-"
    '
    'mnuFileOptions
    '
    Me.mnuFileOptions.Index = 6
    Me.mnuFileOptions.Text = "Op&tions..."
    '
    'MenuItem2
    '
    Me.MenuItem2.Index = 7
    Me.MenuItem2.Text = "-"
    '
    'mnuFilePrint
    '
    Me.mnuFilePrint.Index = 8
    Me.mnuFilePrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
    Me.mnuFilePrint.Text = "&Print..."
    '
    'mnuFileSep2
    '
    Me.mnuFileSep2.Index = 9
    Me.mnuFileSep2.Text = "-"
    '
    'mnuFileMRU
    '
    Me.mnuFileMRU.Index = 10
    Me.mnuFileMRU.Text = "&Recent Projects"
    '
    'mnuFileSep3
    '
    Me.mnuFileSep3.Index = 11
    Me.mnuFileSep3.Text = "-"
    '
    'mnuFileExit
    '
    Me.mnuFileExit.Index = 12
    Me.mnuFileExit.Text = "E&xit"
    '
    'mnuEdit
    '
    Me.mnuEdit.Index = 1
    Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEditPaste, Me.MenuItem1, Me.mnuEditCopyGrid})
    Me.mnuEdit.Text = "&Edit"
    '
    'mnuEditCut
    '
    Me.mnuEditCut.Index = 0
    Me.mnuEditCut.ShowShortcut = False
    Me.mnuEditCut.Text = "Cu&t"
    '
    'mnuEditCopy
    '
    Me.mnuEditCopy.Index = 1
    Me.mnuEditCopy.ShowShortcut = False
    Me.mnuEditCopy.Text = "&Copy"
    '
    'mnuEditPaste
    '
    Me.mnuEditPaste.Index = 2
    Me.mnuEditPaste.ShowShortcut = False
    Me.mnuEditPaste.Text = "&Paste"
    '
    'MenuItem1
    '
    Me.MenuItem1.Index = 3
    Me.MenuItem1.Text = "-"
    Me.MenuItem1.Visible = False
    '
    'mnuEditCopyGrid
    '
    Me.mnuEditCopyGrid.Index = 4
    Me.mnuEditCopyGrid.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftC
    Me.mnuEditCopyGrid.Text = "Copy &Grid"
    Me.mnuEditCopyGrid.Visible = False
    '
    'mnuHelp
    '
    Me.mnuHelp.Index = 2
    Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpEventLog, Me.mnuHelpTraceLog, Me.mnuHelpUsersGuide, Me.mnuHelpIMPC, Me.mnuHelpFeedback, Me.mnuHelpScreenshot, Me.mnuHelpUpdateKB, Me.mnuHelpAbout})
    Me.mnuHelp.Text = "&Help"
    '
    'mnuHelpEventLog
    '
    Me.mnuHelpEventLog.Index = 0
    Me.mnuHelpEventLog.Shortcut = System.Windows.Forms.Shortcut.CtrlE
    Me.mnuHelpEventLog.Text = "&Event Log"
    '
    'mnuHelpTraceLog
    '
    Me.mnuHelpTraceLog.Index = 1
    Me.mnuHelpTraceLog.Shortcut = System.Windows.Forms.Shortcut.CtrlT
    Me.mnuHelpTraceLog.Text = "&Trace Log"
    '
    'mnuHelpUsersGuide
    '
    Me.mnuHelpUsersGuide.Index = 2
    Me.mnuHelpUsersGuide.Text = "User's Guide"
    '
    'mnuHelpIMPC
    '
    Me.mnuHelpIMPC.Index = 3
    Me.mnuHelpIMPC.Text = "&IMCP Manual"
    '
    'mnuHelpFeedback
    '
    Me.mnuHelpFeedback.Index = 4
    Me.mnuHelpFeedback.Text = "&Feedback"
    '
    'mnuHelpScreenshot
    '
    Me.mnuHelpScreenshot.Index = 5
    Me.mnuHelpScreenshot.Text = "&Screenshot"
    '
    'mnuHelpUpdateKB
    '
    Me.mnuHelpUpdateKB.Index = 6
    Me.mnuHelpUpdateKB.Text = "&Update Knowledge Base"
    '
    'mnuHelpAbout
    '
    Me.mnuHelpAbout.Index = 7
    Me.mnuHelpAbout.Text = "&About..."
    '
    'pnlToolbar
    '
    Me.pnlToolbar.Controls.Add(Me.tbMain)
    Me.pnlToolbar.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlToolbar.Location = New System.Drawing.Point(0, 0)
    Me.pnlToolbar.Name = "pnlToolbar"
    Me.pnlToolbar.Size = New System.Drawing.Size(680, 48)
    Me.pnlToolbar.TabIndex = 0
    '
    'tbMain
    '
    Me.tbMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tbMain.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
    Me.tbMain.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbNew, Me.tbbOpen, Me.tbbClose, Me.tbbSave, Me.tbbPrint, Me.tbSep1, Me.tbbCut, Me.tbbCopy, Me.tbbPaste})
    Me.tbMain.Divider = False
    Me.tbMain.Dock = System.Windows.Forms.DockStyle.None
    Me.tbMain.DropDownArrows = True
    Me.tbMain.ImageList = Me.imlMain
    Me.tbMain.Location = New System.Drawing.Point(2, 2)
    Me.tbMain.Name = "tbMain"
    Me.tbMain.ShowToolTips = True
    Me.tbMain.Size = New System.Drawing.Size(672, 40)
    Me.tbMain.TabIndex = 0
    Me.tbMain.Wrappable = False
    '
    'tbbNew
    '
    Me.tbbNew.ImageIndex = 0
    Me.tbbNew.Tag = "1"
    Me.tbbNew.Text = "New"
    '
    'tbbOpen
    '
    Me.tbbOpen.ImageIndex = 1
    Me.tbbOpen.Tag = "7"
    Me.tbbOpen.Text = "Open"
    '
    'tbbClose
    '
    Me.tbbClose.ImageIndex = 3
    Me.tbbClose.Tag = "6"
    Me.tbbClose.Text = "Close"
    '
    'tbbSave
    '
    Me.tbbSave.ImageIndex = 2
    Me.tbbSave.Tag = "4"
    Me.tbbSave.Text = "Save"
    '
    'tbbPrint
    '
    Me.tbbPrint.ImageIndex = 8
    Me.tbbPrint.Tag = "17"
    Me.tbbPrint.Text = "Print"
    '
    'tbSep1
    '
    Me.tbSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbCut
    '
    Me.tbbCut.ImageIndex = 5
    Me.tbbCut.Tag = "8"
    Me.tbbCut.Text = "Cut"
    '
    'tbbCopy
    '
    Me.tbbCopy.ImageIndex = 6
    Me.tbbCopy.Tag = "9"
    Me.tbbCopy.Text = "Copy"
    '
    'tbbPaste
    '
    Me.tbbPaste.ImageIndex = 7
    Me.tbbPaste.Tag = "10"
    Me.tbbPaste.Text = "Paste"
    '
    'imlMain
    '
    Me.imlMain.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
    Me.imlMain.ImageSize = New System.Drawing.Size(16, 16)
    Me.imlMain.ImageStream = CType(resources.GetObject("imlMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imlMain.TransparentColor = System.Drawing.Color.Fuchsia
    '
    'pnlNavigation
    '
    Me.pnlNavigation.Controls.Add(Me.tvContents)
    Me.pnlNavigation.Controls.Add(Me.lblTitle)
    Me.pnlNavigation.Dock = System.Windows.Forms.DockStyle.Left
    Me.pnlNavigation.Location = New System.Drawing.Point(0, 48)
    Me.pnlNavigation.Name = "pnlNavigation"
    Me.pnlNavigation.Size = New System.Drawing.Size(200, 394)
    Me.pnlNavigation.TabIndex = 5
    '
    'tvContents
    '
    Me.tvContents.Cursor = System.Windows.Forms.Cursors.Hand
    Me.tvContents.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tvContents.HideSelection = False
    Me.tvContents.ImageList = Me.imlTreeView
    Me.tvContents.Location = New System.Drawing.Point(0, 23)
    Me.tvContents.Name = "tvContents"
    Me.tvContents.Size = New System.Drawing.Size(200, 371)
    Me.tvContents.TabIndex = 6
    '
    'imlTreeView
    '
    Me.imlTreeView.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
    Me.imlTreeView.ImageSize = New System.Drawing.Size(16, 16)
    Me.imlTreeView.TransparentColor = System.Drawing.Color.Transparent
    '
    'lblTitle
    '
    Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
    Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblTitle.Location = New System.Drawing.Point(0, 0)
    Me.lblTitle.Name = "lblTitle"
    Me.lblTitle.Size = New System.Drawing.Size(200, 23)
    Me.lblTitle.TabIndex = 0
    Me.lblTitle.Text = "Label1"
    '
    'splContents
    '
    Me.splContents.Location = New System.Drawing.Point(200, 48)
    Me.splContents.Name = "splContents"
    Me.splContents.Size = New System.Drawing.Size(2, 394)
    Me.splContents.TabIndex = 6
    Me.splContents.TabStop = False
    '
    'pnlContent
    '
    Me.pnlContent.Controls.Add(Me.ucStart)
    Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlContent.Location = New System.Drawing.Point(202, 48)
    Me.pnlContent.Name = "pnlContent"
    Me.pnlContent.Size = New System.Drawing.Size(478, 394)
    Me.pnlContent.TabIndex = 7
    '
    'ucStart
    '
    Me.ucStart.BackColor = System.Drawing.SystemColors.Control
    Me.ucStart.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ucStart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ucStart.Location = New System.Drawing.Point(0, 0)
    Me.ucStart.Name = "ucStart"
    Me.ucStart.Size = New System.Drawing.Size(478, 394)
    Me.ucStart.TabIndex = 0
    '
    'frmMain
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(680, 461)
    Me.Controls.Add(Me.pnlContent)
    Me.Controls.Add(Me.splContents)
    Me.Controls.Add(Me.pnlNavigation)
    Me.Controls.Add(Me.pnlToolbar)
    Me.Controls.Add(Me.sbMain)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Menu = Me.mnuMain
    Me.Name = "frmMain"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "COMPASS"
    CType(Me.sbpMain, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlToolbar.ResumeLayout(False)
    Me.pnlNavigation.ResumeLayout(False)
    Me.pnlContent.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
