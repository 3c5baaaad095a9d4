Partial Class ucEnvClimate
    Inherits IContentControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents cboTime As LORDATIX.ComboBoxEx
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents unitData As LORDATIX.Units.UnitControl
    Friend WithEvents pnlDays As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.cboTime = New LORDATIX.ComboBoxEx
        Me.lblUnit = New System.Windows.Forms.Label
        Me.unitData = New LORDATIX.Units.UnitControl
        Me.pnlDays = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'dtpDate
        '
        Me.dtpDate.CustomFormat = "MMMM dd, yyyy"
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(136, 8)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(148, 20)
        Me.dtpDate.TabIndex = 27
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(8, 12)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(95, 16)
        Me.lblDate.TabIndex = 26
        Me.lblDate.Text = "Construction Date"
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Location = New System.Drawing.Point(8, 40)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(96, 16)
        Me.lblTime.TabIndex = 25
        Me.lblTime.Text = "Construction Time"
        '
        'cboTime
        '
        Me.cboTime.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTime.Location = New System.Drawing.Point(136, 36)
        Me.cboTime.Name = "cboTime"
        Me.cboTime.Size = New System.Drawing.Size(148, 21)
        Me.cboTime.TabIndex = 28
        Me.cboTime.TextAlign = System.Drawing.StringAlignment.Far
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(72, 68)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(24, 16)
        Me.lblUnit.TabIndex = 33
        Me.lblUnit.Text = "Unit"
        Me.lblUnit.Visible = False
        '
        'unitData
        '
        Me.unitData.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.unitData.Location = New System.Drawing.Point(108, 64)
        Me.unitData.Name = "unitData"
        Me.unitData.Size = New System.Drawing.Size(172, 21)
        Me.unitData.TabIndex = 38
        Me.unitData.Visible = False
        '
        'pnlDays
        '
        Me.pnlDays.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlDays.AutoScroll = True
        Me.pnlDays.Location = New System.Drawing.Point(0, 92)
        Me.pnlDays.Name = "pnlDays"
        Me.pnlDays.Size = New System.Drawing.Size(632, 440)
        Me.pnlDays.TabIndex = 40
        '
        'ucEnvClimate
        '
        Me.Controls.Add(Me.pnlDays)
        Me.Controls.Add(Me.unitData)
        Me.Controls.Add(Me.lblUnit)
        Me.Controls.Add(Me.cboTime)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblTime)
        Me.Name = "ucEnvClimate"
        Me.Size = New System.Drawing.Size(632, 532)
        Me.ResumeLayout(False)

    End Sub

End Class
