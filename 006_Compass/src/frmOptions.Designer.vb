<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class frmOptions
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents bdDefault As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents ddUnitSystem As System.Windows.Forms.ComboBox
    Friend WithEvents chkTrace As System.Windows.Forms.CheckBox
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblRecentFiles As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblDefaultPath As System.Windows.Forms.Label
    Friend WithEvents udRecentFiles As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblUnitSystem As System.Windows.Forms.Label
    Friend WithEvents txtSelectedPath As System.Windows.Forms.TextBox
    Friend WithEvents chkDigitGrouping As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.bdDefault = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkTrace = New System.Windows.Forms.CheckBox()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.lblRecentFiles = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.lblDefaultPath = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.udRecentFiles = New System.Windows.Forms.NumericUpDown()
        Me.ddUnitSystem = New System.Windows.Forms.ComboBox()
        Me.lblUnitSystem = New System.Windows.Forms.Label()
        Me.txtSelectedPath = New System.Windows.Forms.TextBox()
        Me.chkDigitGrouping = New System.Windows.Forms.CheckBox()
        CType(Me.udRecentFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkTrace
        '
        Me.chkTrace.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTrace.Location = New System.Drawing.Point(8, 4)
        Me.chkTrace.Name = "chkTrace"
        Me.chkTrace.Size = New System.Drawing.Size(146, 21)
        Me.chkTrace.TabIndex = 0
        Me.chkTrace.Text = "Enable &Trace Logging"
        '
        'lblUserName
        '
        Me.lblUserName.Location = New System.Drawing.Point(0, 65)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(71, 20)
        Me.lblUserName.TabIndex = 2
        Me.lblUserName.Text = "User &Name"
        '
        'lblRecentFiles
        '
        Me.lblRecentFiles.Location = New System.Drawing.Point(0, 90)
        Me.lblRecentFiles.Name = "lblRecentFiles"
        Me.lblRecentFiles.Size = New System.Drawing.Size(179, 20)
        Me.lblRecentFiles.TabIndex = 4
        Me.lblRecentFiles.Text = "Number of Recent &Files to Show"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(80, 60)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(192, 20)
        Me.txtUserName.TabIndex = 3
        Me.txtUserName.Text = ""
        '
        'lblDefaultPath
        '
        Me.lblDefaultPath.Location = New System.Drawing.Point(0, 145)
        Me.lblDefaultPath.Name = "lblDefaultPath"
        Me.lblDefaultPath.Size = New System.Drawing.Size(133, 20)
        Me.lblDefaultPath.TabIndex = 8
        Me.lblDefaultPath.Text = "Default Project &Path"
        '
        'btnOK
        '
        Me.btnOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnOK.Enabled = False
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(142, 226)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(62, 20)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(212, 226)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(63, 20)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "&Cancel"
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBrowse.Location = New System.Drawing.Point(190, 140)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(62, 20)
        Me.btnBrowse.TabIndex = 9
        Me.btnBrowse.Text = "&Browse..."
        '
        'udRecentFiles
        '
        Me.udRecentFiles.Location = New System.Drawing.Point(190, 85)
        Me.udRecentFiles.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.udRecentFiles.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udRecentFiles.Name = "udRecentFiles"
        Me.udRecentFiles.Size = New System.Drawing.Size(83, 20)
        Me.udRecentFiles.TabIndex = 5
        Me.udRecentFiles.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ddUnitSystem
        '
        Me.ddUnitSystem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddUnitSystem.Location = New System.Drawing.Point(190, 110)
        Me.ddUnitSystem.Name = "ddUnitSystem"
        Me.ddUnitSystem.Size = New System.Drawing.Size(83, 21)
        Me.ddUnitSystem.TabIndex = 7
        '
        'lblUnitSystem
        '
        Me.lblUnitSystem.Location = New System.Drawing.Point(0, 115)
        Me.lblUnitSystem.Name = "lblUnitSystem"
        Me.lblUnitSystem.Size = New System.Drawing.Size(121, 20)
        Me.lblUnitSystem.TabIndex = 6
        Me.lblUnitSystem.Text = "Default &Unit System"
        '
        'txtSelectedPath
        '
        Me.txtSelectedPath.Location = New System.Drawing.Point(5, 170)
        Me.txtSelectedPath.Multiline = True
        Me.txtSelectedPath.Name = "txtSelectedPath"
        Me.txtSelectedPath.ReadOnly = True
        Me.txtSelectedPath.Size = New System.Drawing.Size(267, 52)
        Me.txtSelectedPath.TabIndex = 10
        Me.txtSelectedPath.Text = ""
        '
        'chkDigitGrouping
        '
        Me.chkDigitGrouping.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDigitGrouping.Location = New System.Drawing.Point(8, 30)
        Me.chkDigitGrouping.Name = "chkDigitGrouping"
        Me.chkDigitGrouping.Size = New System.Drawing.Size(146, 21)
        Me.chkDigitGrouping.TabIndex = 1
        Me.chkDigitGrouping.Text = "D&igit Grouping"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(278, 248)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkDigitGrouping)
        Me.Controls.Add(Me.txtSelectedPath)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.ddUnitSystem)
        Me.Controls.Add(Me.lblUnitSystem)
        Me.Controls.Add(Me.udRecentFiles)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblDefaultPath)
        Me.Controls.Add(Me.lblRecentFiles)
        Me.Controls.Add(Me.lblUserName)
        Me.Controls.Add(Me.chkTrace)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        CType(Me.udRecentFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
