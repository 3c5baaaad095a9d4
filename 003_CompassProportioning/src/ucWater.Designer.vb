Partial Friend Class ucWater
    Inherits IContentControl

    Private WithEvents ucAdjMRWaterReducing As ucWaterAdjustment

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtCumulative = New System.Windows.Forms.TextBox
        Me.txtSuggested = New System.Windows.Forms.TextBox
        Me.grpAggregate = New System.Windows.Forms.GroupBox
        Me.txtAggregateGrading = New System.Windows.Forms.TextBox
        Me.lblAggregateGrading = New System.Windows.Forms.Label
        Me.ucAdjAggregateGrading = New Compass.Proportioning.ucWaterAdjustment
        Me.txtAggregateShape = New System.Windows.Forms.TextBox
        Me.lblShape = New System.Windows.Forms.Label
        Me.ucAdjAggregateShape = New Compass.Proportioning.ucWaterAdjustment
        Me.grpAdmixtures = New System.Windows.Forms.GroupBox
        Me.txtHRWaterReducing = New System.Windows.Forms.TextBox
        Me.txtNRWaterReducing = New System.Windows.Forms.TextBox
        Me.txtAirEntraining = New System.Windows.Forms.TextBox
        Me.txtMRWaterReducing = New System.Windows.Forms.TextBox
        Me.chkHRWaterReducing = New System.Windows.Forms.CheckBox
        Me.ucAdjHRWaterReducing = New Compass.Proportioning.ucWaterAdjustment
        Me.chkNRWaterReducing = New System.Windows.Forms.CheckBox
        Me.ucAdjNRWaterReducing = New Compass.Proportioning.ucWaterAdjustment
        Me.lblAirEntraining = New System.Windows.Forms.Label
        Me.ucAdjAirEntraining = New Compass.Proportioning.ucWaterAdjustment
        Me.ucAdjMRWaterReducing = New Compass.Proportioning.ucWaterAdjustment
        Me.chkMRWaterReducing = New System.Windows.Forms.CheckBox
        Me.grpSCM = New System.Windows.Forms.GroupBox
        Me.txtSCM = New System.Windows.Forms.TextBox
        Me.lblSCM = New System.Windows.Forms.Label
        Me.ucAdjSCM = New Compass.Proportioning.ucWaterAdjustment
        Me.grpOther = New System.Windows.Forms.GroupBox
        Me.txtOther = New System.Windows.Forms.TextBox
        Me.lblOther = New System.Windows.Forms.Label
        Me.ucAdjOther = New Compass.Proportioning.ucWaterAdjustment
        Me.rbCumulative = New System.Windows.Forms.RadioButton
        Me.rbSuggested = New System.Windows.Forms.RadioButton
        Me.grpAggregate.SuspendLayout()
        Me.grpAdmixtures.SuspendLayout()
        Me.grpSCM.SuspendLayout()
        Me.grpOther.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtCumulative
        '
        Me.txtCumulative.Location = New System.Drawing.Point(216, 516)
        Me.txtCumulative.Name = "txtCumulative"
        Me.txtCumulative.ReadOnly = True
        Me.txtCumulative.Size = New System.Drawing.Size(50, 20)
        Me.txtCumulative.TabIndex = 5
        Me.txtCumulative.Text = ""
        Me.txtCumulative.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSuggested
        '
        Me.txtSuggested.Location = New System.Drawing.Point(216, 548)
        Me.txtSuggested.Name = "txtSuggested"
        Me.txtSuggested.ReadOnly = True
        Me.txtSuggested.Size = New System.Drawing.Size(50, 20)
        Me.txtSuggested.TabIndex = 7
        Me.txtSuggested.Text = ""
        Me.txtSuggested.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grpAggregate
        '
        Me.grpAggregate.Controls.Add(Me.txtAggregateGrading)
        Me.grpAggregate.Controls.Add(Me.lblAggregateGrading)
        Me.grpAggregate.Controls.Add(Me.ucAdjAggregateGrading)
        Me.grpAggregate.Controls.Add(Me.txtAggregateShape)
        Me.grpAggregate.Controls.Add(Me.lblShape)
        Me.grpAggregate.Controls.Add(Me.ucAdjAggregateShape)
        Me.grpAggregate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpAggregate.Location = New System.Drawing.Point(0, 0)
        Me.grpAggregate.Name = "grpAggregate"
        Me.grpAggregate.Size = New System.Drawing.Size(684, 108)
        Me.grpAggregate.TabIndex = 0
        Me.grpAggregate.TabStop = False
        Me.grpAggregate.Text = "Aggregate"
        '
        'txtAggregateGrading
        '
        Me.txtAggregateGrading.Location = New System.Drawing.Point(216, 60)
        Me.txtAggregateGrading.Name = "txtAggregateGrading"
        Me.txtAggregateGrading.ReadOnly = True
        Me.txtAggregateGrading.Size = New System.Drawing.Size(50, 20)
        Me.txtAggregateGrading.TabIndex = 4
        Me.txtAggregateGrading.Text = ""
        Me.txtAggregateGrading.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAggregateGrading
        '
        Me.lblAggregateGrading.AutoSize = True
        Me.lblAggregateGrading.Location = New System.Drawing.Point(12, 64)
        Me.lblAggregateGrading.Name = "lblAggregateGrading"
        Me.lblAggregateGrading.Size = New System.Drawing.Size(120, 16)
        Me.lblAggregateGrading.TabIndex = 3
        Me.lblAggregateGrading.Text = "Combined Grading (%)"
        '
        'ucAdjAggregateGrading
        '
        Me.ucAdjAggregateGrading.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ucAdjAggregateGrading.Location = New System.Drawing.Point(280, 56)
        Me.ucAdjAggregateGrading.Name = "ucAdjAggregateGrading"
        Me.ucAdjAggregateGrading.Size = New System.Drawing.Size(400, 41)
        Me.ucAdjAggregateGrading.TabIndex = 5
        '
        'txtAggregateShape
        '
        Me.txtAggregateShape.Location = New System.Drawing.Point(216, 20)
        Me.txtAggregateShape.Name = "txtAggregateShape"
        Me.txtAggregateShape.ReadOnly = True
        Me.txtAggregateShape.Size = New System.Drawing.Size(50, 20)
        Me.txtAggregateShape.TabIndex = 1
        Me.txtAggregateShape.Text = ""
        Me.txtAggregateShape.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblShape
        '
        Me.lblShape.AutoSize = True
        Me.lblShape.Location = New System.Drawing.Point(12, 24)
        Me.lblShape.Name = "lblShape"
        Me.lblShape.Size = New System.Drawing.Size(121, 16)
        Me.lblShape.TabIndex = 0
        Me.lblShape.Text = "Shape and Texture (%)"
        '
        'ucAdjAggregateShape
        '
        Me.ucAdjAggregateShape.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ucAdjAggregateShape.Location = New System.Drawing.Point(280, 16)
        Me.ucAdjAggregateShape.Name = "ucAdjAggregateShape"
        Me.ucAdjAggregateShape.Size = New System.Drawing.Size(400, 41)
        Me.ucAdjAggregateShape.TabIndex = 2
        '
        'grpAdmixtures
        '
        Me.grpAdmixtures.Controls.Add(Me.txtHRWaterReducing)
        Me.grpAdmixtures.Controls.Add(Me.txtNRWaterReducing)
        Me.grpAdmixtures.Controls.Add(Me.txtAirEntraining)
        Me.grpAdmixtures.Controls.Add(Me.txtMRWaterReducing)
        Me.grpAdmixtures.Controls.Add(Me.chkHRWaterReducing)
        Me.grpAdmixtures.Controls.Add(Me.ucAdjHRWaterReducing)
        Me.grpAdmixtures.Controls.Add(Me.chkNRWaterReducing)
        Me.grpAdmixtures.Controls.Add(Me.ucAdjNRWaterReducing)
        Me.grpAdmixtures.Controls.Add(Me.lblAirEntraining)
        Me.grpAdmixtures.Controls.Add(Me.ucAdjAirEntraining)
        Me.grpAdmixtures.Controls.Add(Me.ucAdjMRWaterReducing)
        Me.grpAdmixtures.Controls.Add(Me.chkMRWaterReducing)
        Me.grpAdmixtures.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpAdmixtures.Location = New System.Drawing.Point(0, 120)
        Me.grpAdmixtures.Name = "grpAdmixtures"
        Me.grpAdmixtures.Size = New System.Drawing.Size(684, 216)
        Me.grpAdmixtures.TabIndex = 1
        Me.grpAdmixtures.TabStop = False
        Me.grpAdmixtures.Text = "Admixtures"
        '
        'txtHRWaterReducing
        '
        Me.txtHRWaterReducing.Location = New System.Drawing.Point(216, 164)
        Me.txtHRWaterReducing.Name = "txtHRWaterReducing"
        Me.txtHRWaterReducing.ReadOnly = True
        Me.txtHRWaterReducing.Size = New System.Drawing.Size(50, 20)
        Me.txtHRWaterReducing.TabIndex = 10
        Me.txtHRWaterReducing.Text = ""
        Me.txtHRWaterReducing.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtNRWaterReducing
        '
        Me.txtNRWaterReducing.Location = New System.Drawing.Point(216, 64)
        Me.txtNRWaterReducing.Name = "txtNRWaterReducing"
        Me.txtNRWaterReducing.ReadOnly = True
        Me.txtNRWaterReducing.Size = New System.Drawing.Size(50, 20)
        Me.txtNRWaterReducing.TabIndex = 4
        Me.txtNRWaterReducing.Text = ""
        Me.txtNRWaterReducing.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAirEntraining
        '
        Me.txtAirEntraining.Location = New System.Drawing.Point(216, 20)
        Me.txtAirEntraining.Name = "txtAirEntraining"
        Me.txtAirEntraining.ReadOnly = True
        Me.txtAirEntraining.Size = New System.Drawing.Size(50, 20)
        Me.txtAirEntraining.TabIndex = 1
        Me.txtAirEntraining.Text = ""
        Me.txtAirEntraining.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMRWaterReducing
        '
        Me.txtMRWaterReducing.Location = New System.Drawing.Point(216, 116)
        Me.txtMRWaterReducing.Name = "txtMRWaterReducing"
        Me.txtMRWaterReducing.ReadOnly = True
        Me.txtMRWaterReducing.Size = New System.Drawing.Size(50, 20)
        Me.txtMRWaterReducing.TabIndex = 7
        Me.txtMRWaterReducing.Text = ""
        Me.txtMRWaterReducing.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkHRWaterReducing
        '
        Me.chkHRWaterReducing.Location = New System.Drawing.Point(12, 164)
        Me.chkHRWaterReducing.Name = "chkHRWaterReducing"
        Me.chkHRWaterReducing.Size = New System.Drawing.Size(200, 24)
        Me.chkHRWaterReducing.TabIndex = 9
        Me.chkHRWaterReducing.Text = "High-Range Water Reducer (%)"
        '
        'ucAdjHRWaterReducing
        '
        Me.ucAdjHRWaterReducing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ucAdjHRWaterReducing.Location = New System.Drawing.Point(280, 160)
        Me.ucAdjHRWaterReducing.Name = "ucAdjHRWaterReducing"
        Me.ucAdjHRWaterReducing.Size = New System.Drawing.Size(400, 41)
        Me.ucAdjHRWaterReducing.TabIndex = 11
        '
        'chkNRWaterReducing
        '
        Me.chkNRWaterReducing.Location = New System.Drawing.Point(12, 64)
        Me.chkNRWaterReducing.Name = "chkNRWaterReducing"
        Me.chkNRWaterReducing.Size = New System.Drawing.Size(208, 24)
        Me.chkNRWaterReducing.TabIndex = 3
        Me.chkNRWaterReducing.Text = "Normal Range Water Reducer (%)"
        '
        'ucAdjNRWaterReducing
        '
        Me.ucAdjNRWaterReducing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ucAdjNRWaterReducing.Location = New System.Drawing.Point(280, 60)
        Me.ucAdjNRWaterReducing.Name = "ucAdjNRWaterReducing"
        Me.ucAdjNRWaterReducing.Size = New System.Drawing.Size(400, 41)
        Me.ucAdjNRWaterReducing.TabIndex = 5
        '
        'lblAirEntraining
        '
        Me.lblAirEntraining.AutoSize = True
        Me.lblAirEntraining.Location = New System.Drawing.Point(12, 24)
        Me.lblAirEntraining.Name = "lblAirEntraining"
        Me.lblAirEntraining.Size = New System.Drawing.Size(88, 16)
        Me.lblAirEntraining.TabIndex = 0
        Me.lblAirEntraining.Text = "Air Entrainer (%)"
        '
        'ucAdjAirEntraining
        '
        Me.ucAdjAirEntraining.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ucAdjAirEntraining.Location = New System.Drawing.Point(280, 16)
        Me.ucAdjAirEntraining.Name = "ucAdjAirEntraining"
        Me.ucAdjAirEntraining.Size = New System.Drawing.Size(400, 41)
        Me.ucAdjAirEntraining.TabIndex = 2
        '
        'ucAdjMRWaterReducing
        '
        Me.ucAdjMRWaterReducing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ucAdjMRWaterReducing.Location = New System.Drawing.Point(280, 108)
        Me.ucAdjMRWaterReducing.Name = "ucAdjMRWaterReducing"
        Me.ucAdjMRWaterReducing.Size = New System.Drawing.Size(400, 41)
        Me.ucAdjMRWaterReducing.TabIndex = 8
        '
        'chkMRWaterReducing
        '
        Me.chkMRWaterReducing.Location = New System.Drawing.Point(12, 112)
        Me.chkMRWaterReducing.Name = "chkMRWaterReducing"
        Me.chkMRWaterReducing.Size = New System.Drawing.Size(196, 24)
        Me.chkMRWaterReducing.TabIndex = 6
        Me.chkMRWaterReducing.Text = "Mid-Range Water Reducer (%)"
        '
        'grpSCM
        '
        Me.grpSCM.Controls.Add(Me.txtSCM)
        Me.grpSCM.Controls.Add(Me.lblSCM)
        Me.grpSCM.Controls.Add(Me.ucAdjSCM)
        Me.grpSCM.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpSCM.Location = New System.Drawing.Point(0, 348)
        Me.grpSCM.Name = "grpSCM"
        Me.grpSCM.Size = New System.Drawing.Size(684, 72)
        Me.grpSCM.TabIndex = 2
        Me.grpSCM.TabStop = False
        Me.grpSCM.Text = "SCM's"
        '
        'txtSCM
        '
        Me.txtSCM.Location = New System.Drawing.Point(216, 20)
        Me.txtSCM.Name = "txtSCM"
        Me.txtSCM.ReadOnly = True
        Me.txtSCM.Size = New System.Drawing.Size(50, 20)
        Me.txtSCM.TabIndex = 1
        Me.txtSCM.Text = ""
        Me.txtSCM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSCM
        '
        Me.lblSCM.AutoSize = True
        Me.lblSCM.Location = New System.Drawing.Point(12, 24)
        Me.lblSCM.Name = "lblSCM"
        Me.lblSCM.Size = New System.Drawing.Size(192, 16)
        Me.lblSCM.TabIndex = 0
        Me.lblSCM.Text = "Fly Ash, GGBF Slag, Silica Fume (%)"
        '
        'ucAdjSCM
        '
        Me.ucAdjSCM.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ucAdjSCM.Location = New System.Drawing.Point(280, 16)
        Me.ucAdjSCM.Name = "ucAdjSCM"
        Me.ucAdjSCM.Size = New System.Drawing.Size(400, 41)
        Me.ucAdjSCM.TabIndex = 2
        '
        'grpOther
        '
        Me.grpOther.Controls.Add(Me.txtOther)
        Me.grpOther.Controls.Add(Me.lblOther)
        Me.grpOther.Controls.Add(Me.ucAdjOther)
        Me.grpOther.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpOther.Location = New System.Drawing.Point(0, 432)
        Me.grpOther.Name = "grpOther"
        Me.grpOther.Size = New System.Drawing.Size(684, 68)
        Me.grpOther.TabIndex = 3
        Me.grpOther.TabStop = False
        Me.grpOther.Text = "Other Factors"
        '
        'txtOther
        '
        Me.txtOther.Location = New System.Drawing.Point(216, 20)
        Me.txtOther.Name = "txtOther"
        Me.txtOther.ReadOnly = True
        Me.txtOther.Size = New System.Drawing.Size(50, 20)
        Me.txtOther.TabIndex = 1
        Me.txtOther.Text = ""
        Me.txtOther.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOther
        '
        Me.lblOther.AutoSize = True
        Me.lblOther.Location = New System.Drawing.Point(12, 24)
        Me.lblOther.Name = "lblOther"
        Me.lblOther.Size = New System.Drawing.Size(94, 16)
        Me.lblOther.TabIndex = 0
        Me.lblOther.Text = "&Other Factors (%)"
        '
        'ucAdjOther
        '
        Me.ucAdjOther.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ucAdjOther.Location = New System.Drawing.Point(280, 16)
        Me.ucAdjOther.Name = "ucAdjOther"
        Me.ucAdjOther.Size = New System.Drawing.Size(400, 41)
        Me.ucAdjOther.TabIndex = 2
        '
        'rbCumulative
        '
        Me.rbCumulative.Location = New System.Drawing.Point(4, 516)
        Me.rbCumulative.Name = "rbCumulative"
        Me.rbCumulative.Size = New System.Drawing.Size(180, 24)
        Me.rbCumulative.TabIndex = 4
        Me.rbCumulative.Text = "&Cumulative Adjustment (%)"
        '
        'rbSuggested
        '
        Me.rbSuggested.Location = New System.Drawing.Point(4, 548)
        Me.rbSuggested.Name = "rbSuggested"
        Me.rbSuggested.Size = New System.Drawing.Size(216, 24)
        Me.rbSuggested.TabIndex = 6
        Me.rbSuggested.Text = "&Suggested Maximum Adjustment (%)"
        '
        'ucWater
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.grpOther)
        Me.Controls.Add(Me.grpSCM)
        Me.Controls.Add(Me.grpAdmixtures)
        Me.Controls.Add(Me.txtSuggested)
        Me.Controls.Add(Me.txtCumulative)
        Me.Controls.Add(Me.grpAggregate)
        Me.Controls.Add(Me.rbSuggested)
        Me.Controls.Add(Me.rbCumulative)
        Me.Name = "ucWater"
        Me.Size = New System.Drawing.Size(688, 580)
        Me.grpAggregate.ResumeLayout(False)
        Me.grpAdmixtures.ResumeLayout(False)
        Me.grpSCM.ResumeLayout(False)
        Me.grpOther.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents grpAggregate As System.Windows.Forms.GroupBox
    Private WithEvents txtAggregateGrading As System.Windows.Forms.TextBox
    Private WithEvents lblAggregateGrading As System.Windows.Forms.Label
    Private WithEvents ucAdjAggregateGrading As Compass.Proportioning.ucWaterAdjustment
    Private WithEvents lblShape As System.Windows.Forms.Label
    Private WithEvents ucAdjAggregateShape As Compass.Proportioning.ucWaterAdjustment
    Private WithEvents grpAdmixtures As System.Windows.Forms.GroupBox
    Private WithEvents chkHRWaterReducing As System.Windows.Forms.CheckBox
    Private WithEvents txtHRWaterReducing As System.Windows.Forms.TextBox
    Private WithEvents chkNRWaterReducing As System.Windows.Forms.CheckBox
    Private WithEvents txtNRWaterReducing As System.Windows.Forms.TextBox
    Private WithEvents ucAdjNRWaterReducing As Compass.Proportioning.ucWaterAdjustment
    Friend WithEvents rbSuggested As System.Windows.Forms.RadioButton
    Friend WithEvents rbCumulative As System.Windows.Forms.RadioButton
    Private WithEvents chkMRWaterReducing As System.Windows.Forms.CheckBox
    Private WithEvents ucAdjHRWaterReducing As Compass.Proportioning.ucWaterAdjustment
    Private WithEvents txtAirEntraining As System.Windows.Forms.TextBox
    Private WithEvents txtSuggested As System.Windows.Forms.TextBox
    Private WithEvents txtAggregateShape As System.Windows.Forms.TextBox
    Private WithEvents ucAdjOther As Compass.Proportioning.ucWaterAdjustment
    Private WithEvents lblOther As System.Windows.Forms.Label
    Private WithEvents txtOther As System.Windows.Forms.TextBox
    Private WithEvents grpOther As System.Windows.Forms.GroupBox
    Private WithEvents ucAdjAirEntraining As Compass.Proportioning.ucWaterAdjustment
    Private WithEvents lblAirEntraining As System.Windows.Forms.Label
    Private WithEvents ucAdjSCM As Compass.Proportioning.ucWaterAdjustment
    Private WithEvents lblSCM As System.Windows.Forms.Label
    Private WithEvents txtSCM As System.Windows.Forms.TextBox
    Private WithEvents grpSCM As System.Windows.Forms.GroupBox
    Private WithEvents txtMRWaterReducing As System.Windows.Forms.TextBox
    Private WithEvents txtCumulative As System.Windows.Forms.TextBox

End Class
