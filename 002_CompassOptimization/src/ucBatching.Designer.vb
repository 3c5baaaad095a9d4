Partial Friend NotInheritable Class ucBatching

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

	Friend WithEvents btnRun As System.Windows.Forms.Button
	Friend WithEvents splitH As System.Windows.Forms.Splitter
	Friend WithEvents grdResults As LORDATIX.GridEx
	Friend WithEvents pnlChart As System.Windows.Forms.Panel
	Friend WithEvents pnlMain As System.Windows.Forms.Panel
	Friend WithEvents chartResults As LORDATIX.ChartEx

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.btnRun = New System.Windows.Forms.Button
		Me.pnlMain = New System.Windows.Forms.Panel
		Me.pnlChart = New System.Windows.Forms.Panel
		Me.chartResults = New LORDATIX.ChartEx
		Me.splitH = New System.Windows.Forms.Splitter
		Me.grdResults = New LORDATIX.GridEx
		Me.pnlMain.SuspendLayout()
		Me.pnlChart.SuspendLayout()
		CType(Me.chartResults, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'btnRun
		'
		Me.btnRun.Enabled = False
		Me.btnRun.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnRun.Location = New System.Drawing.Point(4, 4)
		Me.btnRun.Name = "btnRun"
		Me.btnRun.Size = New System.Drawing.Size(84, 28)
		Me.btnRun.TabIndex = 0
		Me.btnRun.Text = "&Run"
		'
		'pnlMain
		'
		Me.pnlMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.pnlMain.Controls.Add(Me.pnlChart)
		Me.pnlMain.Controls.Add(Me.splitH)
		Me.pnlMain.Controls.Add(Me.grdResults)
		Me.pnlMain.Location = New System.Drawing.Point(0, 44)
		Me.pnlMain.Name = "pnlMain"
		Me.pnlMain.Size = New System.Drawing.Size(764, 624)
		Me.pnlMain.TabIndex = 2
		'
		'pnlChart
		'
		Me.pnlChart.Controls.Add(Me.chartResults)
		Me.pnlChart.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlChart.Location = New System.Drawing.Point(0, 331)
		Me.pnlChart.Name = "pnlChart"
		Me.pnlChart.Size = New System.Drawing.Size(764, 293)
		Me.pnlChart.TabIndex = 2
		'
		'chartResults
		'
		Me.chartResults.BackColor = System.Drawing.Color.White
		Me.chartResults.Dock = System.Windows.Forms.DockStyle.Fill
		Me.chartResults.Location = New System.Drawing.Point(0, 0)
		Me.chartResults.Name = "chartResults"
		Me.chartResults.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollecti" & _
				"on><NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,Contr" & _
				"ol,1;"" /><NamedStyle Name=""Legend"" ParentName=""Legend.default"" /><NamedStyle " & _
				"Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" /><Name" & _
				"dStyle Name=""Area"" ParentName=""Area.default"" StyleData=""Border=None,Control,1" & _
				";"" /><NamedStyle Name=""Control"" ParentName=""Control.default"" StyleData=""Borde" & _
				"r=InsetBevel,Control,2;BackColor=White;"" /><NamedStyle Name=""AxisX"" ParentName=" & _
				"""Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;AlignVert=Bottom;"" /><Name" & _
				"dStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Rotate270;AlignHorz=" & _
				"Near;AlignVert=Center;"" /><NamedStyle Name=""LabelStyleDefault"" ParentName=""Lab" & _
				"elStyleDefault.default"" /><NamedStyle Name=""Legend.default"" ParentName=""Contro" & _
				"l"" StyleData=""Border=None,Black,1;Wrap=False;AlignVert=Top;"" /><NamedStyle Name" & _
				"=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Border=None,Contr" & _
				"ol,1;BackColor=Transparent;"" /><NamedStyle Name=""Header"" ParentName=""Control"" S" & _
				"tyleData=""Border=None,Control,1;"" /><NamedStyle Name=""Control.default"" ParentNa" & _
				"me="""" StyleData=""ForeColor=ControlText;Border=None,Control,1;BackColor=Control" & _
				";"" /><NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;" & _
				"AlignHorz=Far;AlignVert=Center;"" /><NamedStyle Name=""Area.default"" ParentName=""" & _
				"Control"" StyleData=""Border=None,Control,1;AlignVert=Top;"" /></StyleCollection><" & _
				"ChartGroupsCollection><ChartGroup Name=""Group1""><DataSerializer DefaultSet=""Tr" & _
				"ue"" /></ChartGroup><ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></" & _
				"ChartGroupsCollection><Header Compass=""North"" /><Footer Compass=""South"" /><Lege" & _
				"nd Compass=""East"" Visible=""False"" /><ChartArea /><Axes><Axis Max=""5"" Min=""1"" Un" & _
				"itMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" " & _
				"AutoMin=""True"" Compass=""South"" /><Axis Max=""25"" Min=""6"" UnitMajor=""5"" UnitM" & _
				"inor=""2.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" C" & _
				"ompass=""West"" /><Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor" & _
				"=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" /></Ax" & _
				"es></Chart2DPropBag>"
		Me.chartResults.Size = New System.Drawing.Size(764, 293)
		Me.chartResults.TabIndex = 2
		'
		'splitH
		'
		Me.splitH.Dock = System.Windows.Forms.DockStyle.Top
		Me.splitH.Location = New System.Drawing.Point(0, 328)
		Me.splitH.MinExtra = 30
		Me.splitH.Name = "splitH"
		Me.splitH.Size = New System.Drawing.Size(764, 3)
		Me.splitH.TabIndex = 1
		Me.splitH.TabStop = False
		'
		'grdResults
		'
		Me.grdResults.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
		Me.grdResults.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
		Me.grdResults.ColumnInfo = "0,0,0,0,0,95,Columns:"
		Me.grdResults.Dock = System.Windows.Forms.DockStyle.Top
		Me.grdResults.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
		Me.grdResults.Location = New System.Drawing.Point(0, 0)
		Me.grdResults.Name = "grdResults"
		Me.grdResults.Rows.Count = 10
		Me.grdResults.Rows.DefaultSize = 17
		Me.grdResults.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.CellRange
		Me.grdResults.Size = New System.Drawing.Size(764, 328)
		Me.grdResults.StyleInfo = "Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
				"Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:Control;ForeColor:ControlText;Bord" & _
				"er:Flat,1,ControlDark,Both;BackgroundImageLayout:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highl" & _
				"ight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
				"Editor{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;" & _
				"}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & _
				Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,B" & _
				"oth;}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedColumnHeader{BackColor:Orange;ForeColor:Black;}" & _
				Global.Microsoft.VisualBasic.ChrW(9) & "SelectedRowHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:" & _
				"Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;Fo" & _
				"reColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:Whi" & _
				"te;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
				"Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtota" & _
				"l4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:Cont" & _
				"rolDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9)
		Me.grdResults.TabIndex = 0
		'
		'ucBatching
		'
		Me.Controls.Add(Me.pnlMain)
		Me.Controls.Add(Me.btnRun)
		Me.Name = "ucBatching"
		Me.Size = New System.Drawing.Size(764, 668)
		Me.pnlMain.ResumeLayout(False)
		Me.pnlChart.ResumeLayout(False)
		CType(Me.chartResults, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
