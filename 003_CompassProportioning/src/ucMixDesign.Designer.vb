Partial Class ucMixDesign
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

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents ddExposure As System.Windows.Forms.ComboBox
  Friend WithEvents lblExposure As System.Windows.Forms.Label
  Friend WithEvents rbUDStrength As System.Windows.Forms.RadioButton
  Friend WithEvents rbEstimateStrength As System.Windows.Forms.RadioButton
  Friend WithEvents chkEntrainedAir As System.Windows.Forms.CheckBox
  Friend WithEvents rbEstimateAir As System.Windows.Forms.RadioButton
  Friend WithEvents txtUDAirContent As System.Windows.Forms.TextBox
  Friend WithEvents rbUDAirContent As System.Windows.Forms.RadioButton

  Friend WithEvents lblStandardDeviation As System.Windows.Forms.Label
  Friend WithEvents txtAverageStrength As System.Windows.Forms.TextBox
  Friend WithEvents txtCompressiveStrength As System.Windows.Forms.TextBox
  Friend WithEvents lblAverageStrength As System.Windows.Forms.Label
  Friend WithEvents txtAverageStrengthDeviation As System.Windows.Forms.TextBox
  Friend WithEvents udSlump As System.Windows.Forms.DomainUpDown
  Friend WithEvents lblSlump As System.Windows.Forms.Label
  Friend WithEvents grpStrength As System.Windows.Forms.GroupBox

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.grpStrength = New System.Windows.Forms.GroupBox
    Me.txtAverageStrength = New System.Windows.Forms.TextBox
    Me.lblStandardDeviation = New System.Windows.Forms.Label
    Me.lblAverageStrength = New System.Windows.Forms.Label
    Me.txtAverageStrengthDeviation = New System.Windows.Forms.TextBox
    Me.rbUDStrength = New System.Windows.Forms.RadioButton
    Me.rbEstimateStrength = New System.Windows.Forms.RadioButton
    Me.txtCompressiveStrength = New System.Windows.Forms.TextBox
    Me.lblSlump = New System.Windows.Forms.Label
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.chkEntrainedAir = New System.Windows.Forms.CheckBox
    Me.ddExposure = New System.Windows.Forms.ComboBox
    Me.lblExposure = New System.Windows.Forms.Label
    Me.rbUDAirContent = New System.Windows.Forms.RadioButton
    Me.rbEstimateAir = New System.Windows.Forms.RadioButton
    Me.txtUDAirContent = New System.Windows.Forms.TextBox
    Me.udSlump = New System.Windows.Forms.DomainUpDown
    Me.grpStrength.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'grpStrength
    '
    Me.grpStrength.Controls.Add(Me.txtAverageStrength)
    Me.grpStrength.Controls.Add(Me.lblStandardDeviation)
    Me.grpStrength.Controls.Add(Me.lblAverageStrength)
    Me.grpStrength.Controls.Add(Me.txtAverageStrengthDeviation)
    Me.grpStrength.Controls.Add(Me.rbUDStrength)
    Me.grpStrength.Controls.Add(Me.rbEstimateStrength)
    Me.grpStrength.Controls.Add(Me.txtCompressiveStrength)
    Me.grpStrength.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.grpStrength.Location = New System.Drawing.Point(5, 50)
    Me.grpStrength.Name = "grpStrength"
    Me.grpStrength.Size = New System.Drawing.Size(480, 145)
    Me.grpStrength.TabIndex = 3
    Me.grpStrength.TabStop = False
    Me.grpStrength.Text = "28-day Design Compressive Strength"
    '
    'txtAverageStrength
    '
    Me.txtAverageStrength.Location = New System.Drawing.Point(240, 80)
    Me.txtAverageStrength.Name = "txtAverageStrength"
    Me.txtAverageStrength.TabIndex = 5
    Me.txtAverageStrength.Text = ""
    Me.txtAverageStrength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lblStandardDeviation
    '
    Me.lblStandardDeviation.Location = New System.Drawing.Point(35, 115)
    Me.lblStandardDeviation.Name = "lblStandardDeviation"
    Me.lblStandardDeviation.Size = New System.Drawing.Size(200, 23)
    Me.lblStandardDeviation.TabIndex = 7
    Me.lblStandardDeviation.Text = "Producer's Standard Deviation"
    '
    'lblAverageStrength
    '
    Me.lblAverageStrength.Location = New System.Drawing.Point(35, 85)
    Me.lblAverageStrength.Name = "lblAverageStrength"
    Me.lblAverageStrength.Size = New System.Drawing.Size(185, 23)
    Me.lblAverageStrength.TabIndex = 4
    Me.lblAverageStrength.Text = "28-day Average Strength"
    '
    'txtAverageStrengthDeviation
    '
    Me.txtAverageStrengthDeviation.Location = New System.Drawing.Point(240, 110)
    Me.txtAverageStrengthDeviation.Name = "txtAverageStrengthDeviation"
    Me.txtAverageStrengthDeviation.TabIndex = 8
    Me.txtAverageStrengthDeviation.Text = ""
    Me.txtAverageStrengthDeviation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'rbUDStrength
    '
    Me.rbUDStrength.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.rbUDStrength.Location = New System.Drawing.Point(20, 25)
    Me.rbUDStrength.Name = "rbUDStrength"
    Me.rbUDStrength.Size = New System.Drawing.Size(160, 24)
    Me.rbUDStrength.TabIndex = 0
    Me.rbUDStrength.Text = "Specified Strength"
    '
    'rbEstimateStrength
    '
    Me.rbEstimateStrength.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.rbEstimateStrength.Location = New System.Drawing.Point(20, 55)
    Me.rbEstimateStrength.Name = "rbEstimateStrength"
    Me.rbEstimateStrength.Size = New System.Drawing.Size(250, 24)
    Me.rbEstimateStrength.TabIndex = 1
    Me.rbEstimateStrength.Text = "Estimate from Average Strength"
    '
    'txtCompressiveStrength
    '
    Me.txtCompressiveStrength.Location = New System.Drawing.Point(240, 25)
    Me.txtCompressiveStrength.Name = "txtCompressiveStrength"
    Me.txtCompressiveStrength.TabIndex = 2
    Me.txtCompressiveStrength.Text = ""
    Me.txtCompressiveStrength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lblSlump
    '
    Me.lblSlump.AutoSize = True
    Me.lblSlump.Location = New System.Drawing.Point(5, 15)
    Me.lblSlump.Name = "lblSlump"
    Me.lblSlump.Size = New System.Drawing.Size(36, 16)
    Me.lblSlump.TabIndex = 0
    Me.lblSlump.Text = "Slump"
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.chkEntrainedAir)
    Me.GroupBox1.Controls.Add(Me.ddExposure)
    Me.GroupBox1.Controls.Add(Me.lblExposure)
    Me.GroupBox1.Controls.Add(Me.rbUDAirContent)
    Me.GroupBox1.Controls.Add(Me.rbEstimateAir)
    Me.GroupBox1.Controls.Add(Me.txtUDAirContent)
    Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.GroupBox1.Location = New System.Drawing.Point(5, 215)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(480, 150)
    Me.GroupBox1.TabIndex = 4
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Air Content"
    '
    'chkEntrainedAir
    '
    Me.chkEntrainedAir.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.chkEntrainedAir.Location = New System.Drawing.Point(20, 25)
    Me.chkEntrainedAir.Name = "chkEntrainedAir"
    Me.chkEntrainedAir.Size = New System.Drawing.Size(195, 24)
    Me.chkEntrainedAir.TabIndex = 0
    Me.chkEntrainedAir.Text = "Entrained Air"
    '
    'ddExposure
    '
    Me.ddExposure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ddExposure.Location = New System.Drawing.Point(195, 110)
    Me.ddExposure.Name = "ddExposure"
    Me.ddExposure.Size = New System.Drawing.Size(100, 21)
    Me.ddExposure.TabIndex = 6
    '
    'lblExposure
    '
    Me.lblExposure.Location = New System.Drawing.Point(35, 115)
    Me.lblExposure.Name = "lblExposure"
    Me.lblExposure.Size = New System.Drawing.Size(140, 23)
    Me.lblExposure.TabIndex = 5
    Me.lblExposure.Text = "Exposure"
    '
    'rbUDAirContent
    '
    Me.rbUDAirContent.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.rbUDAirContent.Location = New System.Drawing.Point(20, 55)
    Me.rbUDAirContent.Name = "rbUDAirContent"
    Me.rbUDAirContent.Size = New System.Drawing.Size(160, 24)
    Me.rbUDAirContent.TabIndex = 1
    Me.rbUDAirContent.Text = "User-Defined Content (%)"
    '
    'rbEstimateAir
    '
    Me.rbEstimateAir.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.rbEstimateAir.Location = New System.Drawing.Point(20, 85)
    Me.rbEstimateAir.Name = "rbEstimateAir"
    Me.rbEstimateAir.Size = New System.Drawing.Size(165, 24)
    Me.rbEstimateAir.TabIndex = 2
    Me.rbEstimateAir.Text = "Estimate from exposure"
    '
    'txtUDAirContent
    '
    Me.txtUDAirContent.Location = New System.Drawing.Point(195, 55)
    Me.txtUDAirContent.Name = "txtUDAirContent"
    Me.txtUDAirContent.TabIndex = 3
    Me.txtUDAirContent.Text = ""
    Me.txtUDAirContent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'udSlump
    '
    Me.udSlump.Location = New System.Drawing.Point(95, 10)
    Me.udSlump.Name = "udSlump"
    Me.udSlump.ReadOnly = True
    Me.udSlump.Size = New System.Drawing.Size(90, 20)
    Me.udSlump.TabIndex = 6
    Me.udSlump.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'ucMixDesign
    '
    Me.AutoScroll = True
    Me.Controls.Add(Me.udSlump)
    Me.Controls.Add(Me.grpStrength)
    Me.Controls.Add(Me.lblSlump)
    Me.Controls.Add(Me.GroupBox1)
    Me.Name = "ucMixDesign"
    Me.Size = New System.Drawing.Size(550, 410)
    Me.grpStrength.ResumeLayout(False)
    Me.GroupBox1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
