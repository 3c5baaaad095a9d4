Partial Class ucEnvGeneral
  Inherits IContentControl

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()
  End Sub

  'UserControl overrides dispose to clean up the component list.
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

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.cboSulfateExposure = New System.Windows.Forms.ComboBox
    Me.lblSulfateExposure = New System.Windows.Forms.Label
    Me.chkAbrasive = New System.Windows.Forms.CheckBox
    Me.chkFreezeThaw = New System.Windows.Forms.CheckBox
    Me.chkSaltWater = New System.Windows.Forms.CheckBox
    Me.SuspendLayout()
    '
    'cboSulfateExposure
    '
    Me.cboSulfateExposure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboSulfateExposure.Location = New System.Drawing.Point(104, 97)
    Me.cboSulfateExposure.Name = "cboSulfateExposure"
    Me.cboSulfateExposure.Size = New System.Drawing.Size(152, 21)
    Me.cboSulfateExposure.TabIndex = 4
    '
    'lblSulfateExposure
    '
    Me.lblSulfateExposure.AutoSize = True
    Me.lblSulfateExposure.Location = New System.Drawing.Point(8, 104)
    Me.lblSulfateExposure.Name = "lblSulfateExposure"
    Me.lblSulfateExposure.Size = New System.Drawing.Size(90, 16)
    Me.lblSulfateExposure.TabIndex = 3
    Me.lblSulfateExposure.Text = "&Sulfate Exposure"
    '
    'chkAbrasive
    '
    Me.chkAbrasive.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.chkAbrasive.Location = New System.Drawing.Point(8, 8)
    Me.chkAbrasive.Name = "chkAbrasive"
    Me.chkAbrasive.Size = New System.Drawing.Size(152, 24)
    Me.chkAbrasive.TabIndex = 0
    Me.chkAbrasive.Text = "A&brasive Environment"
    '
    'chkFreezeThaw
    '
    Me.chkFreezeThaw.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.chkFreezeThaw.Location = New System.Drawing.Point(8, 36)
    Me.chkFreezeThaw.Name = "chkFreezeThaw"
    Me.chkFreezeThaw.Size = New System.Drawing.Size(316, 24)
    Me.chkFreezeThaw.TabIndex = 1
    Me.chkFreezeThaw.Text = "Freezing and thawing"
    '
    'chkSaltWater
    '
    Me.chkSaltWater.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.chkSaltWater.Location = New System.Drawing.Point(8, 64)
    Me.chkSaltWater.Name = "chkSaltWater"
    Me.chkSaltWater.Size = New System.Drawing.Size(272, 24)
    Me.chkSaltWater.TabIndex = 2
    Me.chkSaltWater.Text = "Salt water, brackish water or seawater"
    '
    'ucEnvGeneral
    '
    Me.AutoScroll = True
    Me.Controls.Add(Me.chkSaltWater)
    Me.Controls.Add(Me.chkFreezeThaw)
    Me.Controls.Add(Me.chkAbrasive)
    Me.Controls.Add(Me.cboSulfateExposure)
    Me.Controls.Add(Me.lblSulfateExposure)
    Me.Name = "ucEnvGeneral"
    Me.Size = New System.Drawing.Size(456, 228)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents cboSulfateExposure As System.Windows.Forms.ComboBox
  Friend WithEvents lblSulfateExposure As System.Windows.Forms.Label
  Friend WithEvents chkAbrasive As System.Windows.Forms.CheckBox
  Friend WithEvents chkFreezeThaw As System.Windows.Forms.CheckBox
  Friend WithEvents chkSaltWater As System.Windows.Forms.CheckBox

End Class
