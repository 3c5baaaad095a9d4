Partial Class ucAnalysis
    Inherits Compass.Gradation.IContentControl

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim GaugeLabel1 As Dundas.Gauges.WinControl.GaugeLabel = New Dundas.Gauges.WinControl.GaugeLabel
        Dim GaugeLabel2 As Dundas.Gauges.WinControl.GaugeLabel = New Dundas.Gauges.WinControl.GaugeLabel
        Dim InputValue1 As Dundas.Gauges.WinControl.InputValue = New Dundas.Gauges.WinControl.InputValue
        Dim LinearGauge1 As Dundas.Gauges.WinControl.LinearGauge = New Dundas.Gauges.WinControl.LinearGauge
        Dim LinearPointer1 As Dundas.Gauges.WinControl.LinearPointer = New Dundas.Gauges.WinControl.LinearPointer
        Dim LinearScale1 As Dundas.Gauges.WinControl.LinearScale = New Dundas.Gauges.WinControl.LinearScale
        Dim LinearScale2 As Dundas.Gauges.WinControl.LinearScale = New Dundas.Gauges.WinControl.LinearScale
        Me.lblProportions = New System.Windows.Forms.Label
        Me.grdProportions = New LORDATIX.GridEx
        Me.chkUserDefined = New System.Windows.Forms.CheckBox
        Me.tabAnalysis = New System.Windows.Forms.TabControl
        Me.tbpBinaryVoids = New System.Windows.Forms.TabPage
        Me.chartBinaryVoids = New LORDATIX.ChartEx
        Me.pnlBinaryVoids = New System.Windows.Forms.Panel
        Me.txtBinaryVoids = New System.Windows.Forms.TextBox
        Me.lblBinaryVoids = New System.Windows.Forms.Label
        Me.tbpWorkability = New System.Windows.Forms.TabPage
        Me.chartCW = New LORDATIX.ChartEx
        Me.pnlWorkability = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtWorkability = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCoarseness = New System.Windows.Forms.TextBox
        Me.tbpTernaryPacking = New System.Windows.Forms.TabPage
        Me.chartTernaryPacking = New TernaryChart
        Me.pnlTernaryPacking = New System.Windows.Forms.Panel
        Me.txtTernaryPacking = New System.Windows.Forms.TextBox
        Me.lblTernaryPacking = New System.Windows.Forms.Label
        Me.tbpBinaryPacking = New System.Windows.Forms.TabPage
        Me.chartBinaryPacking = New LORDATIX.ChartEx
        Me.pnlBinaryPacking = New System.Windows.Forms.Panel
        Me.lblBinaryPacking = New System.Windows.Forms.Label
        Me.txtBinaryPacking = New System.Windows.Forms.TextBox
        Me.tbpPercentRetained = New System.Windows.Forms.TabPage
        Me.chartRetained = New LORDATIX.ChartEx
        Me.Splitter3 = New System.Windows.Forms.Splitter
        Me.grdRetained = New LORDATIX.GridEx
        Me.tbpTernaryVoids = New System.Windows.Forms.TabPage
        Me.chartTernaryVoids = New TernaryChart
        Me.pnlTernaryVoids = New System.Windows.Forms.Panel
        Me.txtTernaryVoids = New System.Windows.Forms.TextBox
        Me.lblTernaryVoids = New System.Windows.Forms.Label
        Me.tbpPowerChart = New System.Windows.Forms.TabPage
        Me.chartPower = New LORDATIX.ChartEx
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.grdPower = New LORDATIX.GridEx
        Me.lblModel = New System.Windows.Forms.Label
        Me.cboModel = New LORDATIX.ComboBoxEx
        Me.btnAnalyze = New System.Windows.Forms.Button
        Me.pnlBinaryMix = New System.Windows.Forms.Panel
        Me.gcBinary = New LORDATIX.GaugeEx
        Me.chartTernaryCustom = New TernaryChart
        Me.ttModel = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.grdProportions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAnalysis.SuspendLayout()
        Me.tbpBinaryVoids.SuspendLayout()
        CType(Me.chartBinaryVoids, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBinaryVoids.SuspendLayout()
        Me.tbpWorkability.SuspendLayout()
        CType(Me.chartCW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlWorkability.SuspendLayout()
        Me.tbpTernaryPacking.SuspendLayout()
        Me.pnlTernaryPacking.SuspendLayout()
        Me.tbpBinaryPacking.SuspendLayout()
        CType(Me.chartBinaryPacking, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBinaryPacking.SuspendLayout()
        Me.tbpPercentRetained.SuspendLayout()
        CType(Me.chartRetained, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdRetained, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpTernaryVoids.SuspendLayout()
        Me.pnlTernaryVoids.SuspendLayout()
        Me.tbpPowerChart.SuspendLayout()
        CType(Me.chartPower, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPower, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBinaryMix.SuspendLayout()
        CType(Me.gcBinary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblProportions
        '
        Me.lblProportions.AutoSize = True
        Me.lblProportions.Location = New System.Drawing.Point(5, 60)
        Me.lblProportions.Name = "lblProportions"
        Me.lblProportions.Size = New System.Drawing.Size(181, 16)
        Me.lblProportions.TabIndex = 4
        Me.lblProportions.Text = "Proportions as Percentage of Mass"
        '
        'grdProportions
        '
        Me.grdProportions.AutoResize = False
        Me.grdProportions.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.grdProportions.ColumnInfo = "3,1,0,0,0,95,Columns:0{AllowSorting:False;Caption:""Aggregate"";AllowDragging:Fal" & _
            "se;Style:""DataType:System.String;TextAlign:LeftCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{AllowS" & _
            "orting:False;Caption:""Recommended"";AllowDragging:False;Style:""DataType:System." & _
            "String;TextAlign:RightCenter;"";StyleFixed:""TextAlign:RightCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "2" & _
            "{Caption:""Custom"";Style:""TextAlign:RightCenter;"";StyleFixed:""TextAlign:RightCe" & _
            "nter;"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdProportions.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.grdProportions.Location = New System.Drawing.Point(5, 80)
        Me.grdProportions.Name = "grdProportions"
        Me.grdProportions.Rows.Count = 4
        Me.grdProportions.Rows.DefaultSize = 19
        Me.grdProportions.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdProportions.ShowSort = False
        Me.grdProportions.Size = New System.Drawing.Size(325, 90)
        Me.grdProportions.StyleInfo = "Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Fixed{BackColor:Control;ForeColor:ControlText;Border:Raised,1,Black,Both;BackgroundImageLayout:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Editor{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "EmptyArea{BackColor:Control;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedColumnHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedRowHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdProportions.TabIndex = 5
        '
        'chkUserDefined
        '
        Me.chkUserDefined.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUserDefined.Location = New System.Drawing.Point(5, 5)
        Me.chkUserDefined.Name = "chkUserDefined"
        Me.chkUserDefined.Size = New System.Drawing.Size(150, 20)
        Me.chkUserDefined.TabIndex = 0
        Me.chkUserDefined.Text = "Use Custom Proportions"
        '
        'tabAnalysis
        '
        Me.tabAnalysis.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabAnalysis.Controls.Add(Me.tbpBinaryVoids)
        Me.tabAnalysis.Controls.Add(Me.tbpWorkability)
        Me.tabAnalysis.Controls.Add(Me.tbpTernaryPacking)
        Me.tabAnalysis.Controls.Add(Me.tbpBinaryPacking)
        Me.tabAnalysis.Controls.Add(Me.tbpPercentRetained)
        Me.tabAnalysis.Controls.Add(Me.tbpTernaryVoids)
        Me.tabAnalysis.Controls.Add(Me.tbpPowerChart)
        Me.tabAnalysis.Location = New System.Drawing.Point(5, 205)
        Me.tabAnalysis.Name = "tabAnalysis"
        Me.tabAnalysis.SelectedIndex = 0
        Me.tabAnalysis.Size = New System.Drawing.Size(820, 433)
        Me.tabAnalysis.TabIndex = 9
        '
        'tbpBinaryVoids
        '
        Me.tbpBinaryVoids.Controls.Add(Me.chartBinaryVoids)
        Me.tbpBinaryVoids.Controls.Add(Me.pnlBinaryVoids)
        Me.tbpBinaryVoids.Location = New System.Drawing.Point(4, 22)
        Me.tbpBinaryVoids.Name = "tbpBinaryVoids"
        Me.tbpBinaryVoids.Size = New System.Drawing.Size(812, 407)
        Me.tbpBinaryVoids.TabIndex = 5
        Me.tbpBinaryVoids.Text = "Voids Ratio"
        '
        'chartBinaryVoids
        '
        Me.chartBinaryVoids.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chartBinaryVoids.Location = New System.Drawing.Point(0, 40)
        Me.chartBinaryVoids.Name = "chartBinaryVoids"
        Me.chartBinaryVoids.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,Transparent,1;"" />" & _
            "<NamedStyle Name=""Legend"" ParentName=""Legend.default"" />" & _
            "<NamedStyle Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;"" />" & _
            "<NamedStyle Name=""Area"" ParentName=""Area.default"" StyleData=""Border=Solid,ControlDark,1;BackColor=White;Rounding=10 10 10 10;"" />" & _
            "<NamedStyle Name=""Control"" ParentName=""Control.default"" StyleData=""Border=None,ControlDark,1;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;BackColor=Transparent;"" />" & _
            "<NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""ForeColor=ControlDarkDark;AlignHorz=Near;Rotation=Rotate270;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""ForeColor=ControlDarkDark;AlignHorz=Center;Rotation=Rotate0;AlignVert=Bottom;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyleDefault.default"" />" & _
            "<NamedStyle Name=""Legend.default"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;Wrap=False;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""Header"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;"" />" & _
            "<NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColor=ControlText;Border=None,Transparent,1;BackColor=Control;"" />" & _
            "<NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;AlignVert=Top;"" />" & _
            "</StyleCollection><ChartGroupsCollection><ChartGroup Name=""Group1""><DataSerializer DefaultSet=""True"" /></ChartGroup>" & _
            "<ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" Visible=""False"" /><Footer Compass=""South"" Visible=""False"" /><Legend Compass=""East"" Visible=""False"" /><ChartArea />" & _
            "<Axes><Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"">" & _
            "<Text>Axis X</Text><GridMajor Visible=""True"" Spacing=""1"" /></Axis>" & _
            "<Axis Max=""22"" Min=""15"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"">" & _
            "<Text>Axis Y</Text><GridMajor Visible=""True"" Spacing=""1"" /></Axis>" & _
            "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" />" & _
            "</Axes></Chart2DPropBag>"
        Me.chartBinaryVoids.Size = New System.Drawing.Size(812, 367)
        Me.chartBinaryVoids.TabIndex = 14
        '
        'pnlBinaryVoids
        '
        Me.pnlBinaryVoids.Controls.Add(Me.txtBinaryVoids)
        Me.pnlBinaryVoids.Controls.Add(Me.lblBinaryVoids)
        Me.pnlBinaryVoids.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBinaryVoids.Location = New System.Drawing.Point(0, 0)
        Me.pnlBinaryVoids.Name = "pnlBinaryVoids"
        Me.pnlBinaryVoids.Size = New System.Drawing.Size(812, 40)
        Me.pnlBinaryVoids.TabIndex = 13
        '
        'txtBinaryVoids
        '
        Me.txtBinaryVoids.Location = New System.Drawing.Point(110, 10)
        Me.txtBinaryVoids.Name = "txtBinaryVoids"
        Me.txtBinaryVoids.ReadOnly = True
        Me.txtBinaryVoids.Size = New System.Drawing.Size(70, 20)
        Me.txtBinaryVoids.TabIndex = 12
        Me.txtBinaryVoids.Text = ""
        Me.txtBinaryVoids.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBinaryVoids
        '
        Me.lblBinaryVoids.AutoSize = True
        Me.lblBinaryVoids.Location = New System.Drawing.Point(10, 15)
        Me.lblBinaryVoids.Name = "lblBinaryVoids"
        Me.lblBinaryVoids.Size = New System.Drawing.Size(62, 16)
        Me.lblBinaryVoids.TabIndex = 11
        Me.lblBinaryVoids.Text = "&Voids Ratio"
        '
        'tbpWorkability
        '
        Me.tbpWorkability.Controls.Add(Me.chartCW)
        Me.tbpWorkability.Controls.Add(Me.pnlWorkability)
        Me.tbpWorkability.Location = New System.Drawing.Point(4, 22)
        Me.tbpWorkability.Name = "tbpWorkability"
        Me.tbpWorkability.Size = New System.Drawing.Size(812, 407)
        Me.tbpWorkability.TabIndex = 1
        Me.tbpWorkability.Text = "Coarseness Factor Chart"
        Me.tbpWorkability.Visible = False
        '
        'chartCW
        '
        Me.chartCW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chartCW.Location = New System.Drawing.Point(0, 35)
        Me.chartCW.Name = "chartCW"
        Me.chartCW.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""Control"" ParentName=""Control.default"" />" & _
            "<NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Header"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Legend"" ParentName=""Legend.default"" />" & _
            "<NamedStyle Name=""Area"" ParentName=""Area.default"" />" & _
            "<NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyleDefault.default"" />" & _
            "<NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;BackColor=Transparent;"" />" & _
            "<NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColor=ControlText;Border=None,Control,1;BackColor=Control;"" />" & _
            "<NamedStyle Name=""Legend.default"" ParentName=""Control"" StyleData=""Border=None,Black,1;Wrap=False;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Rotate270;AlignHorz=Near;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;AlignVert=Bottom;"" />" & _
            "</StyleCollection><ChartGroupsCollection><ChartGroup Name=""Group1""><DataSerializer DefaultSet=""True""><DataSeriesCollection>" & _
            "<DataSeriesSerializer><LineStyle Color=""DarkGoldenrod"" /><SymbolStyle Color=""Coral"" Shape=""Box"" /><SeriesLabel>series 0</SeriesLabel>" & _
            "<X>1;2;3;4;5</X><Y>20;22;19;24;25</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""DarkGray"" /><SymbolStyle Color=""CornflowerBlue"" Shape=""Dot"" /><SeriesLabel>series 1</SeriesLabel>" & _
            "<X>1;2;3;4;5</X><Y>8;12;10;12;15</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""DarkGreen"" /><SymbolStyle Color=""Cornsilk"" Shape=""Tri"" /><SeriesLabel>series 2</SeriesLabel>" & _
            "<X>1;2;3;4;5</X><Y>10;16;17;15;23</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""DarkKhaki"" /><SymbolStyle Color=""Crimson"" Shape=""Diamond"" /><SeriesLabel>series 3</SeriesLabel>" & _
            "<X>1;2;3;4;5</X><Y>16;19;15;22;18</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "</DataSeriesCollection></DataSerializer></ChartGroup><ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" /><Footer Compass=""South"" /><Legend Compass=""East"" Visible=""False"" /><ChartArea />" & _
            "<Axes><Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"" />" & _
            "<Axis Max=""26"" Min=""8"" UnitMajor=""2"" UnitMinor=""1"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"" />" & _
            "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" />" & _
            "</Axes></Chart2DPropBag>"
        Me.chartCW.Size = New System.Drawing.Size(812, 372)
        Me.chartCW.TabIndex = 1
        '
        'pnlWorkability
        '
        Me.pnlWorkability.Controls.Add(Me.Label1)
        Me.pnlWorkability.Controls.Add(Me.Label3)
        Me.pnlWorkability.Controls.Add(Me.txtWorkability)
        Me.pnlWorkability.Controls.Add(Me.Label2)
        Me.pnlWorkability.Controls.Add(Me.txtCoarseness)
        Me.pnlWorkability.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlWorkability.Location = New System.Drawing.Point(0, 0)
        Me.pnlWorkability.Name = "pnlWorkability"
        Me.pnlWorkability.Size = New System.Drawing.Size(812, 35)
        Me.pnlWorkability.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(665, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "(Based on ACI 302.1-R-04)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(240, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "&Workability (%)"
        '
        'txtWorkability
        '
        Me.txtWorkability.Location = New System.Drawing.Point(330, 5)
        Me.txtWorkability.Name = "txtWorkability"
        Me.txtWorkability.ReadOnly = True
        Me.txtWorkability.Size = New System.Drawing.Size(80, 20)
        Me.txtWorkability.TabIndex = 3
        Me.txtWorkability.Text = ""
        Me.txtWorkability.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "&Coarseness (%)"
        '
        'txtCoarseness
        '
        Me.txtCoarseness.Location = New System.Drawing.Point(100, 5)
        Me.txtCoarseness.Name = "txtCoarseness"
        Me.txtCoarseness.ReadOnly = True
        Me.txtCoarseness.Size = New System.Drawing.Size(80, 20)
        Me.txtCoarseness.TabIndex = 1
        Me.txtCoarseness.Text = ""
        Me.txtCoarseness.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tbpTernaryPacking
        '
        Me.tbpTernaryPacking.Controls.Add(Me.chartTernaryPacking)
        Me.tbpTernaryPacking.Controls.Add(Me.pnlTernaryPacking)
        Me.tbpTernaryPacking.Location = New System.Drawing.Point(4, 22)
        Me.tbpTernaryPacking.Name = "tbpTernaryPacking"
        Me.tbpTernaryPacking.Size = New System.Drawing.Size(812, 407)
        Me.tbpTernaryPacking.TabIndex = 6
        Me.tbpTernaryPacking.Text = "Packing"
        '
        'chartTernaryPacking
        '
        Me.chartTernaryPacking.AllowInteraction = False
        Me.chartTernaryPacking.BackColor = System.Drawing.Color.White
        Me.chartTernaryPacking.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chartTernaryPacking.Location = New System.Drawing.Point(0, 35)
        Me.chartTernaryPacking.Name = "chartTernaryPacking"
        Me.chartTernaryPacking.Size = New System.Drawing.Size(812, 372)
        Me.chartTernaryPacking.TabIndex = 18
        '
        'pnlTernaryPacking
        '
        Me.pnlTernaryPacking.Controls.Add(Me.txtTernaryPacking)
        Me.pnlTernaryPacking.Controls.Add(Me.lblTernaryPacking)
        Me.pnlTernaryPacking.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTernaryPacking.Location = New System.Drawing.Point(0, 0)
        Me.pnlTernaryPacking.Name = "pnlTernaryPacking"
        Me.pnlTernaryPacking.Size = New System.Drawing.Size(812, 35)
        Me.pnlTernaryPacking.TabIndex = 17
        '
        'txtTernaryPacking
        '
        Me.txtTernaryPacking.Location = New System.Drawing.Point(100, 5)
        Me.txtTernaryPacking.Name = "txtTernaryPacking"
        Me.txtTernaryPacking.ReadOnly = True
        Me.txtTernaryPacking.Size = New System.Drawing.Size(70, 20)
        Me.txtTernaryPacking.TabIndex = 16
        Me.txtTernaryPacking.Text = ""
        Me.txtTernaryPacking.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTernaryPacking
        '
        Me.lblTernaryPacking.AutoSize = True
        Me.lblTernaryPacking.Location = New System.Drawing.Point(5, 10)
        Me.lblTernaryPacking.Name = "lblTernaryPacking"
        Me.lblTernaryPacking.Size = New System.Drawing.Size(85, 16)
        Me.lblTernaryPacking.TabIndex = 15
        Me.lblTernaryPacking.Text = "&Packing Density"
        '
        'tbpBinaryPacking
        '
        Me.tbpBinaryPacking.AutoScroll = True
        Me.tbpBinaryPacking.Controls.Add(Me.chartBinaryPacking)
        Me.tbpBinaryPacking.Controls.Add(Me.pnlBinaryPacking)
        Me.tbpBinaryPacking.Location = New System.Drawing.Point(4, 22)
        Me.tbpBinaryPacking.Name = "tbpBinaryPacking"
        Me.tbpBinaryPacking.Size = New System.Drawing.Size(812, 407)
        Me.tbpBinaryPacking.TabIndex = 4
        Me.tbpBinaryPacking.Text = "Packing"
        '
        'chartBinaryPacking
        '
        Me.chartBinaryPacking.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chartBinaryPacking.Location = New System.Drawing.Point(0, 40)
        Me.chartBinaryPacking.Name = "chartBinaryPacking"
        Me.chartBinaryPacking.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,Transparent,1;"" />" & _
            "<NamedStyle Name=""Legend"" ParentName=""Legend.default"" />" & _
            "<NamedStyle Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;"" />" & _
            "<NamedStyle Name=""Area"" ParentName=""Area.default"" StyleData=""Border=Solid,ControlDark,1;BackColor=White;Rounding=10 10 10 10;"" />" & _
            "<NamedStyle Name=""Control"" ParentName=""Control.default"" StyleData=""Border=Solid,ControlDark,1;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;BackColor=Transparent;"" />" & _
            "<NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""ForeColor=ControlDarkDark;AlignHorz=Near;Rotation=Rotate270;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""ForeColor=ControlDarkDark;AlignHorz=Center;Rotation=Rotate0;AlignVert=Bottom;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyleDefault.default"" />" & _
            "<NamedStyle Name=""Legend.default"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;Wrap=False;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""Header"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;"" />" & _
            "<NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColor=ControlText;Border=None,Transparent,1;BackColor=Control;"" />" & _
            "<NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;AlignVert=Top;"" />" & _
            "</StyleCollection><ChartGroupsCollection><ChartGroup Name=""Group1""><DataSerializer DefaultSet=""True"" /></ChartGroup>" & _
            "<ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" Visible=""False"" /><Footer Compass=""South"" Visible=""False"" /><Legend Compass=""East"" Visible=""False"" /><ChartArea />" & _
            "<Axes><Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"">" & _
            "<Text>Axis X</Text><GridMajor Visible=""True"" Spacing=""1"" /></Axis>" & _
            "<Axis Max=""22"" Min=""15"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"">" & _
            "<Text>Axis Y</Text><GridMajor Visible=""True"" Spacing=""1"" /></Axis>" & _
            "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" />" & _
            "</Axes></Chart2DPropBag>"
        Me.chartBinaryPacking.Size = New System.Drawing.Size(812, 367)
        Me.chartBinaryPacking.TabIndex = 16
        '
        'pnlBinaryPacking
        '
        Me.pnlBinaryPacking.Controls.Add(Me.lblBinaryPacking)
        Me.pnlBinaryPacking.Controls.Add(Me.txtBinaryPacking)
        Me.pnlBinaryPacking.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBinaryPacking.Location = New System.Drawing.Point(0, 0)
        Me.pnlBinaryPacking.Name = "pnlBinaryPacking"
        Me.pnlBinaryPacking.Size = New System.Drawing.Size(812, 40)
        Me.pnlBinaryPacking.TabIndex = 15
        '
        'lblBinaryPacking
        '
        Me.lblBinaryPacking.AutoSize = True
        Me.lblBinaryPacking.Location = New System.Drawing.Point(10, 15)
        Me.lblBinaryPacking.Name = "lblBinaryPacking"
        Me.lblBinaryPacking.Size = New System.Drawing.Size(85, 16)
        Me.lblBinaryPacking.TabIndex = 13
        Me.lblBinaryPacking.Text = "&Packing Density"
        '
        'txtBinaryPacking
        '
        Me.txtBinaryPacking.Location = New System.Drawing.Point(105, 10)
        Me.txtBinaryPacking.Name = "txtBinaryPacking"
        Me.txtBinaryPacking.ReadOnly = True
        Me.txtBinaryPacking.Size = New System.Drawing.Size(70, 20)
        Me.txtBinaryPacking.TabIndex = 14
        Me.txtBinaryPacking.Text = ""
        Me.txtBinaryPacking.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tbpPercentRetained
        '
        Me.tbpPercentRetained.Controls.Add(Me.chartRetained)
        Me.tbpPercentRetained.Controls.Add(Me.Splitter3)
        Me.tbpPercentRetained.Controls.Add(Me.grdRetained)
        Me.tbpPercentRetained.Location = New System.Drawing.Point(4, 22)
        Me.tbpPercentRetained.Name = "tbpPercentRetained"
        Me.tbpPercentRetained.Size = New System.Drawing.Size(812, 407)
        Me.tbpPercentRetained.TabIndex = 2
        Me.tbpPercentRetained.Text = "Percent Retained"
        Me.tbpPercentRetained.Visible = False
        '
        'chartRetained
        '
        Me.chartRetained.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chartRetained.Location = New System.Drawing.Point(313, 0)
        Me.chartRetained.Name = "chartRetained"
        Me.chartRetained.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""Control"" ParentName=""Control.default"" />" & _
            "<NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Header"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Legend"" ParentName=""Legend.default"" />" & _
            "<NamedStyle Name=""Area"" ParentName=""Area.default"" />" & _
            "<NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyleDefault.default"" />" & _
            "<NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;BackColor=Transparent;"" />" & _
            "<NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColor=ControlText;Border=None,Control,1;BackColor=Control;"" />" & _
            "<NamedStyle Name=""Legend.default"" ParentName=""Control"" StyleData=""Border=None,Black,1;Wrap=False;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Rotate270;AlignHorz=Near;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;AlignVert=Bottom;"" />" & _
            "</StyleCollection><ChartGroupsCollection><ChartGroup Name=""Group1""><DataSerializer DefaultSet=""True""><DataSeriesCollection>" & _
            "<DataSeriesSerializer><LineStyle Color=""DarkGoldenrod"" /><SymbolStyle Color=""Coral"" Shape=""Box"" /><SeriesLabel>series 0</SeriesLabel>" & _
            "<X>1;2;3;4;5</X><Y>20;22;19;24;25</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""DarkGray"" /><SymbolStyle Color=""CornflowerBlue"" Shape=""Dot"" /><SeriesLabel>series 1</SeriesLabel>" & _
            "<X>1;2;3;4;5</X><Y>8;12;10;12;15</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""DarkGreen"" /><SymbolStyle Color=""Cornsilk"" Shape=""Tri"" /><SeriesLabel>series 2</SeriesLabel>" & _
            "<X>1;2;3;4;5</X><Y>10;16;17;15;23</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""DarkKhaki"" /><SymbolStyle Color=""Crimson"" Shape=""Diamond"" /><SeriesLabel>series 3</SeriesLabel>" & _
            "<X>1;2;3;4;5</X><Y>16;19;15;22;18</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "</DataSeriesCollection></DataSerializer></ChartGroup><ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" /><Footer Compass=""South"" /><Legend Compass=""East"" Visible=""False"" /><ChartArea />" & _
            "<Axes><Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"" />" & _
            "<Axis Max=""26"" Min=""8"" UnitMajor=""2"" UnitMinor=""1"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"" />" & _
            "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" />" & _
            "</Axes></Chart2DPropBag>"
        Me.chartRetained.Size = New System.Drawing.Size(499, 407)
        Me.chartRetained.TabIndex = 5
        '
        'Splitter3
        '
        Me.Splitter3.Location = New System.Drawing.Point(310, 0)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(3, 407)
        Me.Splitter3.TabIndex = 4
        Me.Splitter3.TabStop = False
        '
        'grdRetained
        '
        Me.grdRetained.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdRetained.AllowEditing = False
        Me.grdRetained.ColumnInfo = "2,1,0,0,0,95,Columns:0{Style:""TextAlign:LeftCenter;"";StyleFixed:""TextAlign:LeftCen" & _
            "ter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Style:""TextAlign:RightCenter;"";StyleFixed:""TextAlign:RightCe" & _
            "nter;"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdRetained.Dock = System.Windows.Forms.DockStyle.Left
        Me.grdRetained.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.grdRetained.Location = New System.Drawing.Point(0, 0)
        Me.grdRetained.Name = "grdRetained"
        Me.grdRetained.Rows.Count = 4
        Me.grdRetained.Rows.DefaultSize = 19
        Me.grdRetained.Size = New System.Drawing.Size(310, 407)
        Me.grdRetained.TabIndex = 3
        '
        'tbpTernaryVoids
        '
        Me.tbpTernaryVoids.Controls.Add(Me.chartTernaryVoids)
        Me.tbpTernaryVoids.Controls.Add(Me.pnlTernaryVoids)
        Me.tbpTernaryVoids.Location = New System.Drawing.Point(4, 22)
        Me.tbpTernaryVoids.Name = "tbpTernaryVoids"
        Me.tbpTernaryVoids.Size = New System.Drawing.Size(812, 407)
        Me.tbpTernaryVoids.TabIndex = 7
        Me.tbpTernaryVoids.Text = "Voids Ratio"
        '
        'chartTernaryVoids
        '
        Me.chartTernaryVoids.AllowInteraction = False
        Me.chartTernaryVoids.BackColor = System.Drawing.Color.White
        Me.chartTernaryVoids.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chartTernaryVoids.Location = New System.Drawing.Point(0, 40)
        Me.chartTernaryVoids.Name = "chartTernaryVoids"
        Me.chartTernaryVoids.Size = New System.Drawing.Size(812, 367)
        Me.chartTernaryVoids.TabIndex = 16
        '
        'pnlTernaryVoids
        '
        Me.pnlTernaryVoids.Controls.Add(Me.txtTernaryVoids)
        Me.pnlTernaryVoids.Controls.Add(Me.lblTernaryVoids)
        Me.pnlTernaryVoids.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTernaryVoids.Location = New System.Drawing.Point(0, 0)
        Me.pnlTernaryVoids.Name = "pnlTernaryVoids"
        Me.pnlTernaryVoids.Size = New System.Drawing.Size(812, 40)
        Me.pnlTernaryVoids.TabIndex = 15
        '
        'txtTernaryVoids
        '
        Me.txtTernaryVoids.Location = New System.Drawing.Point(100, 10)
        Me.txtTernaryVoids.Name = "txtTernaryVoids"
        Me.txtTernaryVoids.ReadOnly = True
        Me.txtTernaryVoids.Size = New System.Drawing.Size(70, 20)
        Me.txtTernaryVoids.TabIndex = 14
        Me.txtTernaryVoids.Text = ""
        Me.txtTernaryVoids.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTernaryVoids
        '
        Me.lblTernaryVoids.AutoSize = True
        Me.lblTernaryVoids.Location = New System.Drawing.Point(5, 10)
        Me.lblTernaryVoids.Name = "lblTernaryVoids"
        Me.lblTernaryVoids.Size = New System.Drawing.Size(62, 16)
        Me.lblTernaryVoids.TabIndex = 13
        Me.lblTernaryVoids.Text = "&Voids Ratio"
        '
        'tbpPowerChart
        '
        Me.tbpPowerChart.Controls.Add(Me.chartPower)
        Me.tbpPowerChart.Controls.Add(Me.Splitter1)
        Me.tbpPowerChart.Controls.Add(Me.grdPower)
        Me.tbpPowerChart.Location = New System.Drawing.Point(4, 22)
        Me.tbpPowerChart.Name = "tbpPowerChart"
        Me.tbpPowerChart.Size = New System.Drawing.Size(812, 407)
        Me.tbpPowerChart.TabIndex = 3
        Me.tbpPowerChart.Text = "0.45 Power Chart"
        Me.tbpPowerChart.Visible = False
        '
        'chartPower
        '
        Me.chartPower.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chartPower.Location = New System.Drawing.Point(223, 0)
        Me.chartPower.Name = "chartPower"
        Me.chartPower.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""Control"" ParentName=""Control.default"" />" & _
            "<NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Header"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Legend"" ParentName=""Legend.default"" />" & _
            "<NamedStyle Name=""Area"" ParentName=""Area.default"" />" & _
            "<NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyleDefault.default"" />" & _
            "<NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;BackColor=Transparent;"" />" & _
            "<NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColor=ControlText;Border=None,Control,1;BackColor=Control;"" />" & _
            "<NamedStyle Name=""Legend.default"" ParentName=""Control"" StyleData=""Border=None,Black,1;Wrap=False;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Rotate270;AlignHorz=Near;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;AlignVert=Bottom;"" />" & _
            "</StyleCollection><ChartGroupsCollection><ChartGroup Name=""Group1""><DataSerializer DefaultSet=""True""><DataSeriesCollection>" & _
            "<DataSeriesSerializer><LineStyle Color=""DarkGoldenrod"" /><SymbolStyle Color=""Coral"" Shape=""Box"" /><SeriesLabel>series 0</SeriesLabel>" & _
            "<X>1;2;3;4;5</X><Y>20;22;19;24;25</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""DarkGray"" /><SymbolStyle Color=""CornflowerBlue"" Shape=""Dot"" /><SeriesLabel>series 1</SeriesLabel>" & _
            "<X>1;2;3;4;5</X><Y>8;12;10;12;15</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""DarkGreen"" /><SymbolStyle Color=""Cornsilk"" Shape=""Tri"" /><SeriesLabel>series 2</SeriesLabel>" & _
            "<X>1;2;3;4;5</X><Y>10;16;17;15;23</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""DarkKhaki"" /><SymbolStyle Color=""Crimson"" Shape=""Diamond"" /><SeriesLabel>series 3</SeriesLabel>" & _
            "<X>1;2;3;4;5</X><Y>16;19;15;22;18</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "</DataSeriesCollection></DataSerializer></ChartGroup><ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" /><Footer Compass=""South"" /><Legend Compass=""East"" Visible=""False"" /><ChartArea />" & _
            "<Axes><Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"" />" & _
            "<Axis Max=""26"" Min=""8"" UnitMajor=""2"" UnitMinor=""1"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"" />" & _
            "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" />" & _
            "</Axes></Chart2DPropBag>"
        Me.chartPower.Size = New System.Drawing.Size(589, 407)
        Me.chartPower.TabIndex = 9
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(220, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 407)
        Me.Splitter1.TabIndex = 8
        Me.Splitter1.TabStop = False
        '
        'grdPower
        '
        Me.grdPower.AllowEditing = False
        Me.grdPower.ColumnInfo = "2,1,0,0,0,85,Columns:0{Style:""TextAlign:LeftCenter;"";StyleFixed:""TextAlign:LeftCen" & _
            "ter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Style:""TextAlign:RightCenter;"";StyleFixed:""TextAlign:RightCe" & _
            "nter;"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdPower.Dock = System.Windows.Forms.DockStyle.Left
        Me.grdPower.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.grdPower.Location = New System.Drawing.Point(0, 0)
        Me.grdPower.Name = "grdPower"
        Me.grdPower.Rows.DefaultSize = 17
        Me.grdPower.Size = New System.Drawing.Size(220, 407)
        Me.grdPower.TabIndex = 7
        '
        'lblModel
        '
        Me.lblModel.AutoSize = True
        Me.lblModel.Location = New System.Drawing.Point(5, 35)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Size = New System.Drawing.Size(35, 16)
        Me.lblModel.TabIndex = 1
        Me.lblModel.Text = "Model"
        '
        'cboModel
        '
        Me.cboModel.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModel.Location = New System.Drawing.Point(60, 30)
        Me.cboModel.Name = "cboModel"
        Me.cboModel.Size = New System.Drawing.Size(105, 21)
        Me.cboModel.TabIndex = 2
        Me.cboModel.TextAlign = System.Drawing.StringAlignment.Near
        '
        'btnAnalyze
        '
        Me.btnAnalyze.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAnalyze.Location = New System.Drawing.Point(180, 10)
        Me.btnAnalyze.Name = "btnAnalyze"
        Me.btnAnalyze.Size = New System.Drawing.Size(110, 30)
        Me.btnAnalyze.TabIndex = 3
        Me.btnAnalyze.Text = "&Analyze"
        Me.btnAnalyze.Visible = False
        '
        'pnlBinaryMix
        '
        Me.pnlBinaryMix.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBinaryMix.Controls.Add(Me.gcBinary)
        Me.pnlBinaryMix.Location = New System.Drawing.Point(355, 5)
        Me.pnlBinaryMix.Name = "pnlBinaryMix"
        Me.pnlBinaryMix.Size = New System.Drawing.Size(470, 185)
        Me.pnlBinaryMix.TabIndex = 6
        '
        'gcBinary
        '
        Me.gcBinary.BackFrame.BackGradientType = Dundas.Gauges.WinControl.GradientType.None
        Me.gcBinary.BackFrame.FrameShape = Dundas.Gauges.WinControl.BackFrameShape.Rectangular
        Me.gcBinary.BackFrame.FrameStyle = Dundas.Gauges.WinControl.BackFrameStyle.SimpleRaised
        Me.gcBinary.BackFrame.FrameWidth = 0.0!
        Me.gcBinary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcBinary.InternalBackgroundPaint = False
        GaugeLabel1.BackColor = System.Drawing.Color.Empty
        GaugeLabel1.BackGradientEndColor = System.Drawing.Color.Empty
        GaugeLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        GaugeLabel1.Location.X = 0.0!
        GaugeLabel1.Location.Y = 0.0!
        GaugeLabel1.Name = "lblTop"
        GaugeLabel1.Parent = "LinearGauges.Default"
        GaugeLabel1.ResizeMode = Dundas.Gauges.WinControl.ResizeMode.None
        GaugeLabel1.Size.Height = 20.0!
        GaugeLabel1.Size.Width = 100.0!
        GaugeLabel1.Text = "Aggregate 1"
        GaugeLabel1.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        GaugeLabel2.BackColor = System.Drawing.Color.Empty
        GaugeLabel2.BackGradientEndColor = System.Drawing.Color.Empty
        GaugeLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        GaugeLabel2.Location.X = 0.0!
        GaugeLabel2.Location.Y = 80.0!
        GaugeLabel2.Name = "lblBottom"
        GaugeLabel2.Parent = "LinearGauges.Default"
        GaugeLabel2.ResizeMode = Dundas.Gauges.WinControl.ResizeMode.None
        GaugeLabel2.Size.Height = 20.0!
        GaugeLabel2.Size.Width = 100.0!
        GaugeLabel2.TextAlignment = System.Drawing.ContentAlignment.BottomCenter
        Me.gcBinary.Labels.Add(GaugeLabel1)
        Me.gcBinary.Labels.Add(GaugeLabel2)
        LinearGauge1.BackFrame.BackGradientType = Dundas.Gauges.WinControl.GradientType.None
        LinearGauge1.BackFrame.FrameShape = Dundas.Gauges.WinControl.BackFrameShape.Rectangular
        LinearGauge1.BackFrame.FrameStyle = Dundas.Gauges.WinControl.BackFrameStyle.Simple
        LinearGauge1.BackFrame.FrameWidth = 1.0!
        LinearGauge1.Location.X = 0.0!
        LinearGauge1.Location.Y = 0.0!
        LinearGauge1.Name = "Default"
        LinearGauge1.Orientation = Dundas.Gauges.WinControl.GaugeOrientation.Vertical
        LinearPointer1.Cursor = System.Windows.Forms.Cursors.Hand
        LinearPointer1.Interactive = True
        LinearPointer1.MarkerLength = 22.0!
        LinearPointer1.MarkerStyle = Dundas.Gauges.WinControl.MarkerStyle.Rectangle
        LinearPointer1.Name = "ptrBinary"
        LinearPointer1.Placement = Dundas.Gauges.WinControl.Placement.Outside
        LinearPointer1.ScaleName = "Scale1"
        LinearPointer1.SnappingEnabled = True
        LinearPointer1.SnappingInterval = 1.0R
        LinearPointer1.ThermometerBackColor = System.Drawing.Color.Empty
        LinearPointer1.ThermometerBackGradientEndColor = System.Drawing.Color.Empty
        LinearPointer1.ValueSource = "Default"
        LinearPointer1.Width = 10.0!
        LinearGauge1.Pointers.Add(LinearPointer1)
        LinearScale1.LabelStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        LinearScale1.LabelStyle.FontUnit = Dundas.Gauges.WinControl.FontUnit.Point
        LinearScale1.Name = "Default"
        LinearScale1.Reversed = True
        LinearScale2.LabelStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        LinearScale2.LabelStyle.FontUnit = Dundas.Gauges.WinControl.FontUnit.Point
        LinearScale2.LabelStyle.Placement = Dundas.Gauges.WinControl.Placement.Cross
        LinearScale2.Name = "Scale1"
        LinearGauge1.Scales.Add(LinearScale1)
        LinearGauge1.Scales.Add(LinearScale2)
        LinearGauge1.Size.Height = 100.0!
        LinearGauge1.Size.Width = 100.0!
        Me.gcBinary.LinearGauges.Add(LinearGauge1)
        Me.gcBinary.Location = New System.Drawing.Point(0, 0)
        Me.gcBinary.Name = "gcBinary"
        Me.gcBinary.Size = New System.Drawing.Size(470, 185)
        Me.gcBinary.TabIndex = 10
        InputValue1.Name = "Default"
        Me.gcBinary.Values.Add(InputValue1)
        '
        'chartTernaryCustom
        '
        Me.chartTernaryCustom.AllowInteraction = True
        Me.chartTernaryCustom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chartTernaryCustom.BackColor = System.Drawing.Color.White
        Me.chartTernaryCustom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chartTernaryCustom.Location = New System.Drawing.Point(355, 5)
        Me.chartTernaryCustom.Name = "chartTernaryCustom"
        Me.chartTernaryCustom.Size = New System.Drawing.Size(470, 185)
        Me.chartTernaryCustom.TabIndex = 7
        '
        'ucAnalysis
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.grdProportions)
        Me.Controls.Add(Me.pnlBinaryMix)
        Me.Controls.Add(Me.tabAnalysis)
        Me.Controls.Add(Me.btnAnalyze)
        Me.Controls.Add(Me.cboModel)
        Me.Controls.Add(Me.lblModel)
        Me.Controls.Add(Me.lblProportions)
        Me.Controls.Add(Me.chkUserDefined)
        Me.Controls.Add(Me.chartTernaryCustom)
        Me.Name = "ucAnalysis"
        Me.Size = New System.Drawing.Size(825, 638)
        CType(Me.grdProportions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAnalysis.ResumeLayout(False)
        Me.tbpBinaryVoids.ResumeLayout(False)
        CType(Me.chartBinaryVoids, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBinaryVoids.ResumeLayout(False)
        Me.tbpWorkability.ResumeLayout(False)
        CType(Me.chartCW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlWorkability.ResumeLayout(False)
        Me.tbpTernaryPacking.ResumeLayout(False)
        Me.pnlTernaryPacking.ResumeLayout(False)
        Me.tbpBinaryPacking.ResumeLayout(False)
        CType(Me.chartBinaryPacking, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBinaryPacking.ResumeLayout(False)
        Me.tbpPercentRetained.ResumeLayout(False)
        CType(Me.chartRetained, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdRetained, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpTernaryVoids.ResumeLayout(False)
        Me.pnlTernaryVoids.ResumeLayout(False)
        Me.tbpPowerChart.ResumeLayout(False)
        CType(Me.chartPower, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPower, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBinaryMix.ResumeLayout(False)
        CType(Me.gcBinary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents cboModel As LORDATIX.ComboBoxEx
    Friend WithEvents chkUserDefined As System.Windows.Forms.CheckBox
    Friend WithEvents tabAnalysis As System.Windows.Forms.TabControl
    Friend WithEvents tbpPercentRetained As System.Windows.Forms.TabPage
    Friend WithEvents grdRetained As LORDATIX.GridEx
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtWorkability As System.Windows.Forms.TextBox
    Friend WithEvents txtCoarseness As System.Windows.Forms.TextBox
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents chartRetained As LORDATIX.ChartEx
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents chartPower As LORDATIX.ChartEx
    Friend WithEvents grdPower As LORDATIX.GridEx
    Friend WithEvents tbpTernaryPacking As System.Windows.Forms.TabPage
    Friend WithEvents tbpTernaryVoids As System.Windows.Forms.TabPage
    Friend WithEvents tbpBinaryPacking As System.Windows.Forms.TabPage
    Friend WithEvents tbpBinaryVoids As System.Windows.Forms.TabPage
    Friend WithEvents btnAnalyze As System.Windows.Forms.Button
    Friend WithEvents txtBinaryVoids As System.Windows.Forms.TextBox
    Friend WithEvents lblBinaryVoids As System.Windows.Forms.Label
    Friend WithEvents txtBinaryPacking As System.Windows.Forms.TextBox
    Friend WithEvents lblBinaryPacking As System.Windows.Forms.Label
    Friend WithEvents txtTernaryVoids As System.Windows.Forms.TextBox
    Friend WithEvents lblTernaryVoids As System.Windows.Forms.Label
    Friend WithEvents txtTernaryPacking As System.Windows.Forms.TextBox
    Friend WithEvents lblTernaryPacking As System.Windows.Forms.Label
    Friend WithEvents tbpPowerChart As System.Windows.Forms.TabPage
    Friend WithEvents pnlBinaryVoids As System.Windows.Forms.Panel
    Friend WithEvents chartBinaryVoids As LORDATIX.ChartEx
    Friend WithEvents lblProportions As System.Windows.Forms.Label
    Friend WithEvents pnlBinaryPacking As System.Windows.Forms.Panel
    Friend WithEvents chartBinaryPacking As LORDATIX.ChartEx
    Friend WithEvents pnlTernaryVoids As System.Windows.Forms.Panel
    Friend WithEvents chartTernaryVoids As TernaryChart
    Friend WithEvents pnlTernaryPacking As System.Windows.Forms.Panel
    Friend WithEvents chartTernaryPacking As TernaryChart
    Friend WithEvents chartCW As LORDATIX.ChartEx
    Friend WithEvents grdProportions As LORDATIX.GridEx
    Friend WithEvents pnlBinaryMix As System.Windows.Forms.Panel
    Friend WithEvents gcBinary As LORDATIX.GaugeEx
    Friend WithEvents pnlWorkability As System.Windows.Forms.Panel
    Friend WithEvents tbpWorkability As System.Windows.Forms.TabPage
    Friend WithEvents chartTernaryCustom As TernaryChart
    Private WithEvents ttModel As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
