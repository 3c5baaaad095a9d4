Imports System.Windows.Forms
Imports Compass.Common

Partial Class ucDesign
    Inherits IContentControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpReinforcement = New System.Windows.Forms.GroupBox
        Me.chkReinforcement = New System.Windows.Forms.CheckBox
        Me.rbOverlay = New System.Windows.Forms.RadioButton
        Me.rbPatchRepair = New System.Windows.Forms.RadioButton
        Me.rbNewConstruction = New System.Windows.Forms.RadioButton
        Me.lblImportance = New System.Windows.Forms.Label
        Me.cboImportance = New System.Windows.Forms.ComboBox
        Me.grpConstruction = New System.Windows.Forms.GroupBox
        Me.cboEarlyOpening = New System.Windows.Forms.ComboBox
        Me.chkFastTrack = New System.Windows.Forms.CheckBox
        Me.cboPlacement = New System.Windows.Forms.ComboBox
        Me.lblPlacement = New System.Windows.Forms.Label
        Me.grpReinforcement.SuspendLayout()
        Me.grpConstruction.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpReinforcement
        '
        Me.grpReinforcement.Controls.Add(Me.chkReinforcement)
        Me.grpReinforcement.Controls.Add(Me.rbOverlay)
        Me.grpReinforcement.Controls.Add(Me.rbPatchRepair)
        Me.grpReinforcement.Controls.Add(Me.rbNewConstruction)
        Me.grpReinforcement.Controls.Add(Me.lblImportance)
        Me.grpReinforcement.Controls.Add(Me.cboImportance)
        Me.grpReinforcement.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpReinforcement.Location = New System.Drawing.Point(5, 8)
        Me.grpReinforcement.Name = "grpReinforcement"
        Me.grpReinforcement.Size = New System.Drawing.Size(363, 188)
        Me.grpReinforcement.TabIndex = 0
        Me.grpReinforcement.TabStop = False
        Me.grpReinforcement.Text = "General"
        '
        'chkReinforcement
        '
        Me.chkReinforcement.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkReinforcement.Location = New System.Drawing.Point(12, 152)
        Me.chkReinforcement.Name = "chkReinforcement"
        Me.chkReinforcement.Size = New System.Drawing.Size(184, 24)
        Me.chkReinforcement.TabIndex = 5
        Me.chkReinforcement.Text = "Steel &Reinforced Pavement"
        '
        'rbOverlay
        '
        Me.rbOverlay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbOverlay.Location = New System.Drawing.Point(12, 76)
        Me.rbOverlay.Name = "rbOverlay"
        Me.rbOverlay.Size = New System.Drawing.Size(96, 24)
        Me.rbOverlay.TabIndex = 2
        Me.rbOverlay.Text = "&Overlay"
        '
        'rbPatchRepair
        '
        Me.rbPatchRepair.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbPatchRepair.Location = New System.Drawing.Point(12, 48)
        Me.rbPatchRepair.Name = "rbPatchRepair"
        Me.rbPatchRepair.Size = New System.Drawing.Size(168, 24)
        Me.rbPatchRepair.TabIndex = 1
        Me.rbPatchRepair.Text = "&Patch or Repair"
        '
        'rbNewConstruction
        '
        Me.rbNewConstruction.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbNewConstruction.Location = New System.Drawing.Point(12, 20)
        Me.rbNewConstruction.Name = "rbNewConstruction"
        Me.rbNewConstruction.Size = New System.Drawing.Size(168, 24)
        Me.rbNewConstruction.TabIndex = 0
        Me.rbNewConstruction.Text = "&New Construction"
        '
        'lblImportance
        '
        Me.lblImportance.AutoSize = True
        Me.lblImportance.Location = New System.Drawing.Point(12, 108)
        Me.lblImportance.Name = "lblImportance"
        Me.lblImportance.Size = New System.Drawing.Size(99, 16)
        Me.lblImportance.TabIndex = 3
        Me.lblImportance.Text = "Project Importance"
        '
        'cboImportance
        '
        Me.cboImportance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImportance.Location = New System.Drawing.Point(12, 124)
        Me.cboImportance.Name = "cboImportance"
        Me.cboImportance.Size = New System.Drawing.Size(120, 21)
        Me.cboImportance.TabIndex = 4
        '
        'grpConstruction
        '
        Me.grpConstruction.Controls.Add(Me.cboEarlyOpening)
        Me.grpConstruction.Controls.Add(Me.chkFastTrack)
        Me.grpConstruction.Controls.Add(Me.cboPlacement)
        Me.grpConstruction.Controls.Add(Me.lblPlacement)
        Me.grpConstruction.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpConstruction.Location = New System.Drawing.Point(5, 216)
        Me.grpConstruction.Name = "grpConstruction"
        Me.grpConstruction.Size = New System.Drawing.Size(364, 100)
        Me.grpConstruction.TabIndex = 1
        Me.grpConstruction.TabStop = False
        Me.grpConstruction.Text = "Construction"
        '
        'cboEarlyOpening
        '
        Me.cboEarlyOpening.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEarlyOpening.Enabled = False
        Me.cboEarlyOpening.Location = New System.Drawing.Point(140, 20)
        Me.cboEarlyOpening.Name = "cboEarlyOpening"
        Me.cboEarlyOpening.Size = New System.Drawing.Size(120, 21)
        Me.cboEarlyOpening.TabIndex = 1
        Me.cboEarlyOpening.Visible = False
        '
        'chkFastTrack
        '
        Me.chkFastTrack.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFastTrack.Location = New System.Drawing.Point(12, 20)
        Me.chkFastTrack.Name = "chkFastTrack"
        Me.chkFastTrack.Size = New System.Drawing.Size(184, 24)
        Me.chkFastTrack.TabIndex = 0
        Me.chkFastTrack.Text = "&Early Opening"
        '
        'cboPlacement
        '
        Me.cboPlacement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlacement.Location = New System.Drawing.Point(12, 64)
        Me.cboPlacement.Name = "cboPlacement"
        Me.cboPlacement.Size = New System.Drawing.Size(120, 21)
        Me.cboPlacement.TabIndex = 3
        '
        'lblPlacement
        '
        Me.lblPlacement.AutoSize = True
        Me.lblPlacement.Location = New System.Drawing.Point(12, 48)
        Me.lblPlacement.Name = "lblPlacement"
        Me.lblPlacement.Size = New System.Drawing.Size(99, 16)
        Me.lblPlacement.TabIndex = 2
        Me.lblPlacement.Text = "Placement Method"
        '
        'ucDesign
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.grpConstruction)
        Me.Controls.Add(Me.grpReinforcement)
        Me.Name = "ucDesign"
        Me.Size = New System.Drawing.Size(428, 404)
        Me.grpReinforcement.ResumeLayout(False)
        Me.grpConstruction.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpReinforcement As System.Windows.Forms.GroupBox
    Friend WithEvents rbPatchRepair As System.Windows.Forms.RadioButton
    Friend WithEvents rbNewConstruction As System.Windows.Forms.RadioButton
    Friend WithEvents rbOverlay As System.Windows.Forms.RadioButton
    Friend WithEvents grpConstruction As System.Windows.Forms.GroupBox
    Friend WithEvents cboEarlyOpening As System.Windows.Forms.ComboBox
    Friend WithEvents chkFastTrack As System.Windows.Forms.CheckBox
    Friend WithEvents cboPlacement As System.Windows.Forms.ComboBox
    Friend WithEvents lblPlacement As System.Windows.Forms.Label
    Friend WithEvents cboImportance As System.Windows.Forms.ComboBox
    Friend WithEvents lblImportance As System.Windows.Forms.Label
    Friend WithEvents chkReinforcement As System.Windows.Forms.CheckBox
End Class
