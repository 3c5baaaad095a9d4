Partial Class ucCriteria

  'UserControl overrides dispose to clean up the component list.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  Private components As System.ComponentModel.IContainer

  Friend WithEvents chName As System.Windows.Forms.ColumnHeader
  Friend WithEvents btnRemove As System.Windows.Forms.Button
  Friend WithEvents btnNew As System.Windows.Forms.Button
  Friend WithEvents cboSource As System.Windows.Forms.ComboBox
  Friend WithEvents lblSource As System.Windows.Forms.Label
  Friend WithEvents lvCriteria As System.Windows.Forms.ListView
  Friend WithEvents chSource As System.Windows.Forms.ColumnHeader
  Friend WithEvents lblStrengthType As System.Windows.Forms.Label
  Friend WithEvents lblStrengthAge As System.Windows.Forms.Label
  Friend WithEvents txtStrengthAge As System.Windows.Forms.TextBox
  Friend WithEvents cboStrengthType As System.Windows.Forms.ComboBox
  Friend WithEvents lblTestBatch As System.Windows.Forms.Label
  Friend WithEvents lblTestStrength As System.Windows.Forms.Label
  Friend WithEvents txtTestStrength As System.Windows.Forms.TextBox
  Friend WithEvents cboTestBatch As LORDATIX.ComboBoxEx
  Friend WithEvents cboSlumpMaxAggSize As LORDATIX.ComboBoxEx
  Friend WithEvents lblSlumpMaxAggSize As System.Windows.Forms.Label
  Friend WithEvents grpStrength As System.Windows.Forms.GroupBox

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.lvCriteria = New System.Windows.Forms.ListView()
    Me.chName = New System.Windows.Forms.ColumnHeader()
    Me.chSource = New System.Windows.Forms.ColumnHeader()
    Me.cboSource = New System.Windows.Forms.ComboBox()
    Me.lblSource = New System.Windows.Forms.Label()
    Me.btnRemove = New System.Windows.Forms.Button()
    Me.btnNew = New System.Windows.Forms.Button()
    Me.lblStrengthType = New System.Windows.Forms.Label()
    Me.cboStrengthType = New System.Windows.Forms.ComboBox()
    Me.lblStrengthAge = New System.Windows.Forms.Label()
    Me.txtStrengthAge = New System.Windows.Forms.TextBox()
    Me.grpStrength = New System.Windows.Forms.GroupBox()
    Me.lblTestStrength = New System.Windows.Forms.Label()
    Me.txtTestStrength = New System.Windows.Forms.TextBox()
    Me.cboTestBatch = New LORDATIX.ComboBoxEx()
    Me.lblTestBatch = New System.Windows.Forms.Label()
    Me.cboSlumpMaxAggSize = New LORDATIX.ComboBoxEx()
    Me.lblSlumpMaxAggSize = New System.Windows.Forms.Label()
    Me.grpStrength.SuspendLayout()
    Me.SuspendLayout()
    '
    'lvCriteria
    '
    Me.lvCriteria.CheckBoxes = True
    Me.lvCriteria.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chName, Me.chSource})
    Me.lvCriteria.Dock = System.Windows.Forms.DockStyle.Top
    Me.lvCriteria.FullRowSelect = True
    Me.lvCriteria.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
    Me.lvCriteria.HideSelection = False
    Me.lvCriteria.Location = New System.Drawing.Point(0, 0)
    Me.lvCriteria.MultiSelect = False
    Me.lvCriteria.Name = "lvCriteria"
    Me.lvCriteria.Size = New System.Drawing.Size(576, 168)
    Me.lvCriteria.Sorting = System.Windows.Forms.SortOrder.Ascending
    Me.lvCriteria.TabIndex = 0
    Me.lvCriteria.View = System.Windows.Forms.View.Details
    '
    'chName
    '
    Me.chName.Text = "Name"
    Me.chName.Width = 207
    '
    'chSource
    '
    Me.chSource.Text = "Source"
    Me.chSource.Width = 281
    '
    'cboSource
    '
    Me.cboSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboSource.Location = New System.Drawing.Point(88, 212)
    Me.cboSource.Name = "cboSource"
    Me.cboSource.Size = New System.Drawing.Size(276, 21)
    Me.cboSource.TabIndex = 4
    '
    'lblSource
    '
    Me.lblSource.AutoSize = True
    Me.lblSource.Location = New System.Drawing.Point(0, 220)
    Me.lblSource.Name = "lblSource"
    Me.lblSource.Size = New System.Drawing.Size(40, 16)
    Me.lblSource.TabIndex = 3
    Me.lblSource.Text = "&Source"
    '
    'btnRemove
    '
    Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnRemove.Location = New System.Drawing.Point(88, 174)
    Me.btnRemove.Name = "btnRemove"
    Me.btnRemove.Size = New System.Drawing.Size(80, 26)
    Me.btnRemove.TabIndex = 2
    Me.btnRemove.Text = "&Remove"
    '
    'btnNew
    '
    Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnNew.Location = New System.Drawing.Point(0, 174)
    Me.btnNew.Name = "btnNew"
    Me.btnNew.Size = New System.Drawing.Size(80, 26)
    Me.btnNew.TabIndex = 1
    Me.btnNew.Text = "&New..."
    '
    'lblStrengthType
    '
    Me.lblStrengthType.AutoSize = True
    Me.lblStrengthType.Location = New System.Drawing.Point(8, 28)
    Me.lblStrengthType.Name = "lblStrengthType"
    Me.lblStrengthType.Size = New System.Drawing.Size(29, 16)
    Me.lblStrengthType.TabIndex = 0
    Me.lblStrengthType.Text = "&Type"
    '
    'cboStrengthType
    '
    Me.cboStrengthType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboStrengthType.Location = New System.Drawing.Point(172, 20)
    Me.cboStrengthType.Name = "cboStrengthType"
    Me.cboStrengthType.Size = New System.Drawing.Size(188, 21)
    Me.cboStrengthType.TabIndex = 1
    '
    'lblStrengthAge
    '
    Me.lblStrengthAge.AutoSize = True
    Me.lblStrengthAge.Location = New System.Drawing.Point(8, 60)
    Me.lblStrengthAge.Name = "lblStrengthAge"
    Me.lblStrengthAge.Size = New System.Drawing.Size(59, 16)
    Me.lblStrengthAge.TabIndex = 2
    Me.lblStrengthAge.Text = "&Age (days)"
    '
    'txtStrengthAge
    '
    Me.txtStrengthAge.Location = New System.Drawing.Point(172, 52)
    Me.txtStrengthAge.Name = "txtStrengthAge"
    Me.txtStrengthAge.TabIndex = 3
    Me.txtStrengthAge.Text = ""
    Me.txtStrengthAge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'grpStrength
    '
    Me.grpStrength.Controls.Add(Me.lblTestStrength)
    Me.grpStrength.Controls.Add(Me.txtTestStrength)
    Me.grpStrength.Controls.Add(Me.cboTestBatch)
    Me.grpStrength.Controls.Add(Me.lblTestBatch)
    Me.grpStrength.Controls.Add(Me.cboStrengthType)
    Me.grpStrength.Controls.Add(Me.lblStrengthAge)
    Me.grpStrength.Controls.Add(Me.txtStrengthAge)
    Me.grpStrength.Controls.Add(Me.lblStrengthType)
    Me.grpStrength.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.grpStrength.Location = New System.Drawing.Point(4, 280)
    Me.grpStrength.Name = "grpStrength"
    Me.grpStrength.Size = New System.Drawing.Size(376, 156)
    Me.grpStrength.TabIndex = 7
    Me.grpStrength.TabStop = False
    Me.grpStrength.Text = "Stren&gth"
    '
    'lblTestStrength
    '
    Me.lblTestStrength.AutoSize = True
    Me.lblTestStrength.Location = New System.Drawing.Point(8, 120)
    Me.lblTestStrength.Name = "lblTestStrength"
    Me.lblTestStrength.Size = New System.Drawing.Size(131, 16)
    Me.lblTestStrength.TabIndex = 6
    Me.lblTestStrength.Text = "Strength for Test Batch ()"
    '
    'txtTestStrength
    '
    Me.txtTestStrength.Location = New System.Drawing.Point(172, 116)
    Me.txtTestStrength.Name = "txtTestStrength"
    Me.txtTestStrength.TabIndex = 7
    Me.txtTestStrength.Text = ""
    Me.txtTestStrength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'cboTestBatch
    '
    Me.cboTestBatch.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
    Me.cboTestBatch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboTestBatch.Location = New System.Drawing.Point(172, 84)
    Me.cboTestBatch.Name = "cboTestBatch"
    Me.cboTestBatch.Size = New System.Drawing.Size(100, 21)
    Me.cboTestBatch.TabIndex = 5
    Me.cboTestBatch.TextAlign = System.Drawing.StringAlignment.Far
    '
    'lblTestBatch
    '
    Me.lblTestBatch.AutoSize = True
    Me.lblTestBatch.Location = New System.Drawing.Point(8, 92)
    Me.lblTestBatch.Name = "lblTestBatch"
    Me.lblTestBatch.Size = New System.Drawing.Size(73, 16)
    Me.lblTestBatch.TabIndex = 4
    Me.lblTestBatch.Text = "Test &Batch ID"
    '
    'cboSlumpMaxAggSize
    '
    Me.cboSlumpMaxAggSize.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
    Me.cboSlumpMaxAggSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboSlumpMaxAggSize.Location = New System.Drawing.Point(176, 248)
    Me.cboSlumpMaxAggSize.Name = "cboSlumpMaxAggSize"
    Me.cboSlumpMaxAggSize.Size = New System.Drawing.Size(188, 21)
    Me.cboSlumpMaxAggSize.TabIndex = 6
    Me.cboSlumpMaxAggSize.TextAlign = System.Drawing.StringAlignment.Near
    '
    'lblSlumpMaxAggSize
    '
    Me.lblSlumpMaxAggSize.AutoSize = True
    Me.lblSlumpMaxAggSize.Location = New System.Drawing.Point(0, 252)
    Me.lblSlumpMaxAggSize.Name = "lblSlumpMaxAggSize"
    Me.lblSlumpMaxAggSize.Size = New System.Drawing.Size(134, 16)
    Me.lblSlumpMaxAggSize.TabIndex = 5
    Me.lblSlumpMaxAggSize.Text = "Maximum Aggregate Size"
    '
    'ucCriteria
    '
    Me.AutoScroll = True
    Me.Controls.Add(Me.cboSlumpMaxAggSize)
    Me.Controls.Add(Me.lblSlumpMaxAggSize)
    Me.Controls.Add(Me.grpStrength)
    Me.Controls.Add(Me.lvCriteria)
    Me.Controls.Add(Me.btnRemove)
    Me.Controls.Add(Me.btnNew)
    Me.Controls.Add(Me.lblSource)
    Me.Controls.Add(Me.cboSource)
    Me.Name = "ucCriteria"
    Me.Size = New System.Drawing.Size(576, 576)
    Me.grpStrength.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
