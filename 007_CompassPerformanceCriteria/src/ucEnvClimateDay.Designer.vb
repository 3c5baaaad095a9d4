Partial Class ucEnvClimateDay
	Inherits System.Windows.Forms.UserControl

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

	' Dont Modify this function in the code editor.  Use the forms designer.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
    Dim gauge1 As Dundas.Gauges.WinControl.LinearGauge = New Dundas.Gauges.WinControl.LinearGauge
    Dim pointer1 As Dundas.Gauges.WinControl.LinearPointer = New Dundas.Gauges.WinControl.LinearPointer
    Dim pointer2 As Dundas.Gauges.WinControl.LinearPointer = New Dundas.Gauges.WinControl.LinearPointer
    Dim scale1 As Dundas.Gauges.WinControl.LinearScale = New Dundas.Gauges.WinControl.LinearScale
    Dim value1 As Dundas.Gauges.WinControl.InputValue = New Dundas.Gauges.WinControl.InputValue
    Me.txtDay = New LORDATIX.TextBoxEx
    Me.lblLowTemp = New System.Windows.Forms.Label
    Me.txtLowTemp = New System.Windows.Forms.TextBox
    Me.txtHighTemp = New System.Windows.Forms.TextBox
    Me.lblHighTemp = New System.Windows.Forms.Label
    Me.txtWindSpeed = New System.Windows.Forms.TextBox
    Me.lblWindSpeed = New System.Windows.Forms.Label
    Me.txtHumidity = New System.Windows.Forms.TextBox
    Me.lblHumidity = New System.Windows.Forms.Label
    Me.gcTemperatures = New Dundas.Gauges.WinControl.GaugeContainer
    CType(Me.gcTemperatures, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'txtDay
    '
    Me.txtDay.AutoSize = LORDATIX.TextBoxEx.eAutoSize.Horizontal
    Me.txtDay.Dock = System.Windows.Forms.DockStyle.Top
    Me.txtDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtDay.HideSelection = False
    Me.txtDay.Location = New System.Drawing.Point(0, 0)
    Me.txtDay.Name = "txtDay"
    Me.txtDay.ReadOnly = True
    Me.txtDay.Size = New System.Drawing.Size(708, 20)
    Me.txtDay.TabIndex = 0
    Me.txtDay.Text = ""
    '
    'lblLowTemp
    '
    Me.lblLowTemp.AutoSize = True
    Me.lblLowTemp.Location = New System.Drawing.Point(0, 32)
    Me.lblLowTemp.Name = "lblLowTemp"
    Me.lblLowTemp.Size = New System.Drawing.Size(74, 16)
    Me.lblLowTemp.TabIndex = 1
    Me.lblLowTemp.Text = "Low Temp (F)"
    '
    'txtLowTemp
    '
    Me.txtLowTemp.Location = New System.Drawing.Point(84, 28)
    Me.txtLowTemp.Name = "txtLowTemp"
    Me.txtLowTemp.Size = New System.Drawing.Size(50, 20)
    Me.txtLowTemp.TabIndex = 2
    Me.txtLowTemp.Text = ""
    Me.txtLowTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'txtHighTemp
    '
    Me.txtHighTemp.Location = New System.Drawing.Point(84, 56)
    Me.txtHighTemp.Name = "txtHighTemp"
    Me.txtHighTemp.Size = New System.Drawing.Size(50, 20)
    Me.txtHighTemp.TabIndex = 4
    Me.txtHighTemp.Text = ""
    Me.txtHighTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lblHighTemp
    '
    Me.lblHighTemp.AutoSize = True
    Me.lblHighTemp.Location = New System.Drawing.Point(0, 60)
    Me.lblHighTemp.Name = "lblHighTemp"
    Me.lblHighTemp.Size = New System.Drawing.Size(77, 16)
    Me.lblHighTemp.TabIndex = 3
    Me.lblHighTemp.Text = "High Temp (F)"
    '
    'txtWindSpeed
    '
    Me.txtWindSpeed.Location = New System.Drawing.Point(272, 28)
    Me.txtWindSpeed.Name = "txtWindSpeed"
    Me.txtWindSpeed.Size = New System.Drawing.Size(50, 20)
    Me.txtWindSpeed.TabIndex = 6
    Me.txtWindSpeed.Text = ""
    Me.txtWindSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lblWindSpeed
    '
    Me.lblWindSpeed.AutoSize = True
    Me.lblWindSpeed.Location = New System.Drawing.Point(164, 32)
    Me.lblWindSpeed.Name = "lblWindSpeed"
    Me.lblWindSpeed.Size = New System.Drawing.Size(98, 16)
    Me.lblWindSpeed.TabIndex = 5
    Me.lblWindSpeed.Text = "Wind Speed (mph)"
    '
    'txtHumidity
    '
    Me.txtHumidity.Location = New System.Drawing.Point(272, 56)
    Me.txtHumidity.Name = "txtHumidity"
    Me.txtHumidity.Size = New System.Drawing.Size(50, 20)
    Me.txtHumidity.TabIndex = 8
    Me.txtHumidity.Text = ""
    Me.txtHumidity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lblHumidity
    '
    Me.lblHumidity.AutoSize = True
    Me.lblHumidity.Location = New System.Drawing.Point(164, 60)
    Me.lblHumidity.Name = "lblHumidity"
    Me.lblHumidity.Size = New System.Drawing.Size(69, 16)
    Me.lblHumidity.TabIndex = 7
    Me.lblHumidity.Text = "Humidity (%)"
    '
    'gcTemperatures
    '
    Me.gcTemperatures.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.gcTemperatures.BackFrame.FrameShape = Dundas.Gauges.WinControl.BackFrameShape.Rectangular
    Me.gcTemperatures.BackFrame.FrameStyle = Dundas.Gauges.WinControl.BackFrameStyle.None
    Me.gcTemperatures.BackFrame.FrameWidth = 0
    Me.gcTemperatures.InternalBackgroundPaint = False
    '
    'Default
    '
    gauge1.BackFrame.BackColor = System.Drawing.Color.White
    gauge1.BackFrame.BackGradientType = Dundas.Gauges.WinControl.GradientType.None
    gauge1.BackFrame.FrameShape = Dundas.Gauges.WinControl.BackFrameShape.RoundedRectangular
    gauge1.BackFrame.FrameStyle = Dundas.Gauges.WinControl.BackFrameStyle.Edged
    gauge1.BackFrame.FrameWidth = 0
    gauge1.Location.X = 0
    gauge1.Location.Y = 0
    gauge1.Name = "Default"
    gauge1.Orientation = Dundas.Gauges.WinControl.GaugeOrientation.Horizontal
    pointer1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
    pointer1.BorderStyle = Dundas.Gauges.WinControl.GaugeDashStyle.Solid
    pointer1.FillColor = System.Drawing.Color.DodgerBlue
    pointer1.FillGradientEndColor = System.Drawing.Color.Blue
    pointer1.FillGradientType = Dundas.Gauges.WinControl.GradientType.None
    pointer1.Interactive = True
    pointer1.Name = "ptrLow"
    pointer1.ShadowOffset = 0
    pointer1.SnappingEnabled = True
    pointer1.SnappingInterval = 1
    pointer1.ThermometerBackColor = System.Drawing.Color.Empty
    pointer1.ThermometerBackGradientEndColor = System.Drawing.Color.Empty
    pointer1.Value = 64
    pointer2.FillColor = System.Drawing.Color.Tomato
    pointer2.Interactive = True
    pointer2.Name = "ptrHigh"
    pointer2.Placement = Dundas.Gauges.WinControl.Placement.Inside
    pointer2.SnappingEnabled = True
    pointer2.SnappingInterval = 1
    pointer2.ThermometerBackColor = System.Drawing.Color.Empty
    pointer2.ThermometerBackGradientEndColor = System.Drawing.Color.Empty
    gauge1.Pointers.Add(pointer1)
    gauge1.Pointers.Add(pointer2)
    scale1.FillColor = System.Drawing.Color.Blue
    scale1.FillGradientEndColor = System.Drawing.Color.Red
    scale1.FillGradientType = Dundas.Gauges.WinControl.GradientType.LeftRight
    scale1.LabelStyle.DistanceFromScale = 0
    scale1.LabelStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
    scale1.LabelStyle.FontUnit = Dundas.Gauges.WinControl.FontUnit.Default
    scale1.MajorTickMark.Length = 8
    scale1.MajorTickMark.Placement = Dundas.Gauges.WinControl.Placement.Inside
    scale1.MajorTickMark.Width = 2
    scale1.Maximum = 120
    scale1.Minimum = 20
    scale1.MinorTickMark.Length = 4
    scale1.MinorTickMark.Placement = Dundas.Gauges.WinControl.Placement.Inside
    scale1.MinorTickMark.Width = 2
    scale1.Name = "Default"
    scale1.Position = 66
    scale1.ShadowOffset = 0
    scale1.Width = 20
    gauge1.Scales.Add(scale1)
    gauge1.Size.Height = 100
    gauge1.Size.Width = 100
    Me.gcTemperatures.LinearGauges.Add(gauge1)
    Me.gcTemperatures.Location = New System.Drawing.Point(332, 28)
    Me.gcTemperatures.Name = "gcTemperatures"
    Me.gcTemperatures.Size = New System.Drawing.Size(376, 52)
    Me.gcTemperatures.TabIndex = 9
    value1.Name = "Default"
    Me.gcTemperatures.Values.Add(value1)
    '
    'ucEnvClimateDay
    '
    Me.Controls.Add(Me.gcTemperatures)
    Me.Controls.Add(Me.txtHumidity)
    Me.Controls.Add(Me.lblHumidity)
    Me.Controls.Add(Me.txtWindSpeed)
    Me.Controls.Add(Me.lblWindSpeed)
    Me.Controls.Add(Me.txtHighTemp)
    Me.Controls.Add(Me.lblHighTemp)
    Me.Controls.Add(Me.txtLowTemp)
    Me.Controls.Add(Me.lblLowTemp)
    Me.Controls.Add(Me.txtDay)
    Me.Name = "ucEnvClimateDay"
    Me.Size = New System.Drawing.Size(708, 84)
    CType(Me.gcTemperatures, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Private WithEvents txtLowTemp As System.Windows.Forms.TextBox
  Private WithEvents txtHighTemp As System.Windows.Forms.TextBox
  Private WithEvents txtWindSpeed As System.Windows.Forms.TextBox
  Private WithEvents txtHumidity As System.Windows.Forms.TextBox
  Private WithEvents gcTemperatures As Dundas.Gauges.WinControl.GaugeContainer
  Private WithEvents txtDay As LORDATIX.TextBoxEx
  Private WithEvents lblLowTemp As System.Windows.Forms.Label
  Private WithEvents lblHighTemp As System.Windows.Forms.Label
  Private WithEvents lblWindSpeed As System.Windows.Forms.Label
  Private WithEvents lblHumidity As System.Windows.Forms.Label

End Class
