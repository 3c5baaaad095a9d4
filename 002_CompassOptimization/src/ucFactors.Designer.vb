Partial Class ucFactors

    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents chkFixed As System.Windows.Forms.CheckBox
    Friend WithEvents grpRange As System.Windows.Forms.GroupBox
    Friend WithEvents lblSG As System.Windows.Forms.Label
    Friend WithEvents txtSG As System.Windows.Forms.TextBox
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblMax As System.Windows.Forms.Label
    Friend WithEvents lblMin As System.Windows.Forms.Label
    Friend WithEvents cboSubType As System.Windows.Forms.ComboBox
    Friend WithEvents lblSubType As System.Windows.Forms.Label
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents lblAggFiberUnit As System.Windows.Forms.Label
    Friend WithEvents cboAggFiberUnit As System.Windows.Forms.ComboBox
    Friend WithEvents txtCost As System.Windows.Forms.TextBox
    Friend WithEvents txtMin As System.Windows.Forms.TextBox
    Friend WithEvents lblFixedValue As System.Windows.Forms.Label
    Friend WithEvents txtFixedValue As System.Windows.Forms.TextBox
    Friend WithEvents chRange As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblCost As System.Windows.Forms.Label
    Friend WithEvents chType As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvFactors As System.Windows.Forms.ListView
    Friend WithEvents unitCost As LORDATIX.Units.UnitControl
    Friend WithEvents lblRangeUnit As System.Windows.Forms.Label
    Friend WithEvents grpProperties As System.Windows.Forms.GroupBox
    Friend WithEvents cboRangeUnit As System.Windows.Forms.ComboBox
    Friend WithEvents txtMax As System.Windows.Forms.TextBox
    Friend WithEvents btnNew As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.chkFixed = New System.Windows.Forms.CheckBox()
        Me.lblSG = New System.Windows.Forms.Label()
        Me.txtSG = New System.Windows.Forms.TextBox()
        Me.lblCost = New System.Windows.Forms.Label()
        Me.txtCost = New System.Windows.Forms.TextBox()
        Me.grpRange = New System.Windows.Forms.GroupBox()
        Me.txtMax = New System.Windows.Forms.TextBox()
        Me.txtMin = New System.Windows.Forms.TextBox()
        Me.txtFixedValue = New System.Windows.Forms.TextBox()
        Me.cboRangeUnit = New System.Windows.Forms.ComboBox()
        Me.lblMax = New System.Windows.Forms.Label()
        Me.lblMin = New System.Windows.Forms.Label()
        Me.lblFixedValue = New System.Windows.Forms.Label()
        Me.lblRangeUnit = New System.Windows.Forms.Label()
        Me.grpProperties = New System.Windows.Forms.GroupBox()
        Me.unitCost = New LORDATIX.Units.UnitControl()
        Me.lvFactors = New System.Windows.Forms.ListView()
        Me.chName = New System.Windows.Forms.ColumnHeader()
        Me.chType = New System.Windows.Forms.ColumnHeader()
        Me.chRange = New System.Windows.Forms.ColumnHeader()
        Me.cboAggFiberUnit = New System.Windows.Forms.ComboBox()
        Me.lblAggFiberUnit = New System.Windows.Forms.Label()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.lblSubType = New System.Windows.Forms.Label()
        Me.cboSubType = New System.Windows.Forms.ComboBox()
        Me.grpRange.SuspendLayout()
        Me.grpProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnNew
        '
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNew.Location = New System.Drawing.Point(0, 168)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(76, 28)
        Me.btnNew.TabIndex = 1
        Me.btnNew.Text = "&New..."
        '
        'btnRemove
        '
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRemove.Location = New System.Drawing.Point(88, 168)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(76, 28)
        Me.btnRemove.TabIndex = 2
        Me.btnRemove.Text = "&Remove"
        '
        'chkFixed
        '
        Me.chkFixed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFixed.Location = New System.Drawing.Point(16, 24)
        Me.chkFixed.Name = "chkFixed"
        Me.chkFixed.TabIndex = 0
        Me.chkFixed.Text = "Fixed Factor"
        '
        'lblSG
        '
        Me.lblSG.AutoSize = True
        Me.lblSG.Location = New System.Drawing.Point(16, 64)
        Me.lblSG.Name = "lblSG"
        Me.lblSG.Size = New System.Drawing.Size(126, 16)
        Me.lblSG.TabIndex = 2
        Me.lblSG.Text = "Cement Specific Gravity"
        '
        'txtSG
        '
        Me.txtSG.Location = New System.Drawing.Point(180, 60)
        Me.txtSG.Name = "txtSG"
        Me.txtSG.TabIndex = 3
        Me.txtSG.Text = ""
        Me.txtSG.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCost
        '
        Me.lblCost.AutoSize = True
        Me.lblCost.Location = New System.Drawing.Point(16, 96)
        Me.lblCost.Name = "lblCost"
        Me.lblCost.Size = New System.Drawing.Size(70, 16)
        Me.lblCost.TabIndex = 4
        Me.lblCost.Text = "Cement Cost"
        '
        'txtCost
        '
        Me.txtCost.Location = New System.Drawing.Point(180, 92)
        Me.txtCost.Name = "txtCost"
        Me.txtCost.TabIndex = 5
        Me.txtCost.Text = ""
        Me.txtCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grpRange
        '
        Me.grpRange.Controls.Add(Me.txtMax)
        Me.grpRange.Controls.Add(Me.txtMin)
        Me.grpRange.Controls.Add(Me.txtFixedValue)
        Me.grpRange.Controls.Add(Me.cboRangeUnit)
        Me.grpRange.Controls.Add(Me.lblMax)
        Me.grpRange.Controls.Add(Me.lblMin)
        Me.grpRange.Controls.Add(Me.lblFixedValue)
        Me.grpRange.Controls.Add(Me.lblRangeUnit)
        Me.grpRange.Controls.Add(Me.chkFixed)
        Me.grpRange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpRange.Location = New System.Drawing.Point(4, 244)
        Me.grpRange.Name = "grpRange"
        Me.grpRange.Size = New System.Drawing.Size(424, 172)
        Me.grpRange.TabIndex = 6
        Me.grpRange.TabStop = False
        Me.grpRange.Text = "Range Values"
        '
        'txtMax
        '
        Me.txtMax.Location = New System.Drawing.Point(108, 136)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(104, 20)
        Me.txtMax.TabIndex = 8
        Me.txtMax.Text = ""
        Me.txtMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin
        '
        Me.txtMin.Location = New System.Drawing.Point(108, 108)
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(104, 20)
        Me.txtMin.TabIndex = 6
        Me.txtMin.Text = ""
        Me.txtMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFixedValue
        '
        Me.txtFixedValue.Location = New System.Drawing.Point(108, 80)
        Me.txtFixedValue.Name = "txtFixedValue"
        Me.txtFixedValue.Size = New System.Drawing.Size(104, 20)
        Me.txtFixedValue.TabIndex = 4
        Me.txtFixedValue.Text = ""
        Me.txtFixedValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboRangeUnit
        '
        Me.cboRangeUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRangeUnit.Location = New System.Drawing.Point(108, 48)
        Me.cboRangeUnit.Name = "cboRangeUnit"
        Me.cboRangeUnit.Size = New System.Drawing.Size(220, 21)
        Me.cboRangeUnit.TabIndex = 2
        '
        'lblMax
        '
        Me.lblMax.AutoSize = True
        Me.lblMax.Location = New System.Drawing.Point(16, 144)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.Size = New System.Drawing.Size(53, 16)
        Me.lblMax.TabIndex = 7
        Me.lblMax.Text = "Maximum"
        '
        'lblMin
        '
        Me.lblMin.AutoSize = True
        Me.lblMin.Location = New System.Drawing.Point(16, 116)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.Size = New System.Drawing.Size(50, 16)
        Me.lblMin.TabIndex = 5
        Me.lblMin.Text = "Minimum"
        '
        'lblFixedValue
        '
        Me.lblFixedValue.AutoSize = True
        Me.lblFixedValue.Location = New System.Drawing.Point(16, 88)
        Me.lblFixedValue.Name = "lblFixedValue"
        Me.lblFixedValue.Size = New System.Drawing.Size(64, 16)
        Me.lblFixedValue.TabIndex = 3
        Me.lblFixedValue.Text = "Fixed Value"
        '
        'lblRangeUnit
        '
        Me.lblRangeUnit.AutoSize = True
        Me.lblRangeUnit.Location = New System.Drawing.Point(16, 56)
        Me.lblRangeUnit.Name = "lblRangeUnit"
        Me.lblRangeUnit.Size = New System.Drawing.Size(24, 16)
        Me.lblRangeUnit.TabIndex = 1
        Me.lblRangeUnit.Text = "Unit"
        '
        'grpProperties
        '
        Me.grpProperties.Controls.Add(Me.cboSubType)
        Me.grpProperties.Controls.Add(Me.lblSubType)
        Me.grpProperties.Controls.Add(Me.unitCost)
        Me.grpProperties.Controls.Add(Me.lblSG)
        Me.grpProperties.Controls.Add(Me.txtCost)
        Me.grpProperties.Controls.Add(Me.lblCost)
        Me.grpProperties.Controls.Add(Me.txtSG)
        Me.grpProperties.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpProperties.Location = New System.Drawing.Point(4, 428)
        Me.grpProperties.Name = "grpProperties"
        Me.grpProperties.Size = New System.Drawing.Size(424, 124)
        Me.grpProperties.TabIndex = 7
        Me.grpProperties.TabStop = False
        Me.grpProperties.Text = "Properties"
        '
        'unitCost
        '
        CType(Me.unitCost, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.unitCost.Location = New System.Drawing.Point(288, 92)
        Me.unitCost.Name = "unitCost"
        Me.unitCost.Size = New System.Drawing.Size(121, 21)
        Me.unitCost.TabIndex = 6
        '
        'lvFactors
        '
        Me.lvFactors.CheckBoxes = True
        Me.lvFactors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chName, Me.chType, Me.chRange})
        Me.lvFactors.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvFactors.FullRowSelect = True
        Me.lvFactors.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvFactors.HideSelection = False
        Me.lvFactors.Location = New System.Drawing.Point(0, 0)
        Me.lvFactors.MultiSelect = False
        Me.lvFactors.Name = "lvFactors"
        Me.lvFactors.Size = New System.Drawing.Size(668, 160)
        Me.lvFactors.TabIndex = 0
        Me.lvFactors.View = System.Windows.Forms.View.Details
        '
        'chName
        '
        Me.chName.Text = "Name"
        Me.chName.Width = 150
        '
        'chType
        '
        Me.chType.Text = "Type"
        Me.chType.Width = 200
        '
        'chRange
        '
        Me.chRange.Text = "Range"
        Me.chRange.Width = 281
        '
        'cboAggFiberUnit
        '
        Me.cboAggFiberUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAggFiberUnit.Location = New System.Drawing.Point(140, 208)
        Me.cboAggFiberUnit.Name = "cboAggFiberUnit"
        Me.cboAggFiberUnit.Size = New System.Drawing.Size(192, 21)
        Me.cboAggFiberUnit.TabIndex = 5
        '
        'lblAggFiberUnit
        '
        Me.lblAggFiberUnit.AutoSize = True
        Me.lblAggFiberUnit.Location = New System.Drawing.Point(8, 216)
        Me.lblAggFiberUnit.Name = "lblAggFiberUnit"
        Me.lblAggFiberUnit.Size = New System.Drawing.Size(130, 16)
        Me.lblAggFiberUnit.TabIndex = 4
        Me.lblAggFiberUnit.Text = "Aggregate and Fiber &Unit"
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.BackColor = System.Drawing.SystemColors.Info
        Me.txtMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMessage.ForeColor = System.Drawing.SystemColors.InfoText
        Me.txtMessage.Location = New System.Drawing.Point(168, 168)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ReadOnly = True
        Me.txtMessage.Size = New System.Drawing.Size(500, 20)
        Me.txtMessage.TabIndex = 3
        Me.txtMessage.Text = ""
        '
        'lblSubType
        '
        Me.lblSubType.AutoSize = True
        Me.lblSubType.Location = New System.Drawing.Point(16, 32)
        Me.lblSubType.Name = "lblSubType"
        Me.lblSubType.Size = New System.Drawing.Size(29, 16)
        Me.lblSubType.TabIndex = 0
        Me.lblSubType.Text = "Type"
        '
        'cboSubType
        '
        Me.cboSubType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubType.Location = New System.Drawing.Point(180, 28)
        Me.cboSubType.Name = "cboSubType"
        Me.cboSubType.Size = New System.Drawing.Size(160, 21)
        Me.cboSubType.TabIndex = 1
        '
        'ucFactors
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.cboAggFiberUnit)
        Me.Controls.Add(Me.lblAggFiberUnit)
        Me.Controls.Add(Me.lvFactors)
        Me.Controls.Add(Me.grpProperties)
        Me.Controls.Add(Me.grpRange)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnNew)
        Me.Name = "ucFactors"
        Me.Size = New System.Drawing.Size(668, 556)
        Me.grpRange.ResumeLayout(False)
        Me.grpProperties.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
