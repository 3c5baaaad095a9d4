Partial Class ucOptimization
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

    Friend WithEvents tbpModelFit As System.Windows.Forms.TabPage
    Friend WithEvents tbpGravimetric As System.Windows.Forms.TabPage
    Friend WithEvents tbpVolumetric As System.Windows.Forms.TabPage
    Friend WithEvents btnAnalyze As System.Windows.Forms.Button
    Friend WithEvents lblR2 As System.Windows.Forms.Label
    Friend WithEvents txtR2 As System.Windows.Forms.TextBox
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents grdModelFit As LORDATIX.GridEx
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents lblCriterion As System.Windows.Forms.Label
    Friend WithEvents cboCriterion As System.Windows.Forms.ComboBox
    Friend WithEvents chartModelFit As LORDATIX.ChartEx
    Friend WithEvents tabAnalysis As System.Windows.Forms.TabControl
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents grdGravimetric As LORDATIX.GridEx
    Friend WithEvents chartGravimetric As LORDATIX.ChartEx
    Friend WithEvents grdVolumetric As LORDATIX.GridEx
    Friend WithEvents chartVolumetric As LORDATIX.ChartEx
    Friend WithEvents tbpResponses As System.Windows.Forms.TabPage
    Friend WithEvents tbpFactors As System.Windows.Forms.TabPage
    Friend WithEvents grdFactors As LORDATIX.GridEx
    Friend WithEvents grdResponses As LORDATIX.GridEx
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabAnalysis = New System.Windows.Forms.TabControl
        Me.tbpGravimetric = New System.Windows.Forms.TabPage
        Me.grdGravimetric = New LORDATIX.GridEx
        Me.chartGravimetric = New LORDATIX.ChartEx
        Me.tbpVolumetric = New System.Windows.Forms.TabPage
        Me.grdVolumetric = New LORDATIX.GridEx
        Me.chartVolumetric = New LORDATIX.ChartEx
        Me.tbpFactors = New System.Windows.Forms.TabPage
        Me.grdFactors = New LORDATIX.GridEx
        Me.tbpResponses = New System.Windows.Forms.TabPage
        Me.grdResponses = New LORDATIX.GridEx
        Me.tbpModelFit = New System.Windows.Forms.TabPage
        Me.lblCriterion = New System.Windows.Forms.Label
        Me.cboCriterion = New System.Windows.Forms.ComboBox
        Me.chartModelFit = New LORDATIX.ChartEx
        Me.txtError = New System.Windows.Forms.TextBox
        Me.lblError = New System.Windows.Forms.Label
        Me.txtR2 = New System.Windows.Forms.TextBox
        Me.lblR2 = New System.Windows.Forms.Label
        Me.grdModelFit = New LORDATIX.GridEx
        Me.btnAnalyze = New System.Windows.Forms.Button
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.tabAnalysis.SuspendLayout()
        Me.tbpGravimetric.SuspendLayout()
        CType(Me.grdGravimetric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chartGravimetric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpVolumetric.SuspendLayout()
        CType(Me.grdVolumetric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chartVolumetric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpFactors.SuspendLayout()
        CType(Me.grdFactors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpResponses.SuspendLayout()
        CType(Me.grdResponses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpModelFit.SuspendLayout()
        CType(Me.chartModelFit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdModelFit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabAnalysis
        '
        Me.tabAnalysis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabAnalysis.Controls.Add(Me.tbpGravimetric)
        Me.tabAnalysis.Controls.Add(Me.tbpVolumetric)
        Me.tabAnalysis.Controls.Add(Me.tbpFactors)
        Me.tabAnalysis.Controls.Add(Me.tbpResponses)
        Me.tabAnalysis.Controls.Add(Me.tbpModelFit)
        Me.tabAnalysis.Location = New System.Drawing.Point(0, 44)
        Me.tabAnalysis.Name = "tabAnalysis"
        Me.tabAnalysis.SelectedIndex = 0
        Me.tabAnalysis.Size = New System.Drawing.Size(740, 436)
        Me.tabAnalysis.TabIndex = 2
        '
        'tbpGravimetric
        '
        Me.tbpGravimetric.Controls.Add(Me.grdGravimetric)
        Me.tbpGravimetric.Controls.Add(Me.chartGravimetric)
        Me.tbpGravimetric.Location = New System.Drawing.Point(4, 22)
        Me.tbpGravimetric.Name = "tbpGravimetric"
        Me.tbpGravimetric.Size = New System.Drawing.Size(732, 410)
        Me.tbpGravimetric.TabIndex = 1
        Me.tbpGravimetric.Text = "Gravimetric"
        '
        'grdGravimetric
        '
        Me.grdGravimetric.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdGravimetric.AllowEditing = False
        Me.grdGravimetric.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdGravimetric.ColumnInfo = "0,0,0,0,0,95,Columns:"
        Me.grdGravimetric.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.grdGravimetric.Location = New System.Drawing.Point(0, 184)
        Me.grdGravimetric.Name = "grdGravimetric"
        Me.grdGravimetric.Rows.Count = 23
        Me.grdGravimetric.Rows.DefaultSize = 19
        Me.grdGravimetric.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdGravimetric.Size = New System.Drawing.Size(732, 225)
        Me.grdGravimetric.StyleInfo = "Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;BackgroundImageLayout:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Highlight{BackColor:Window;ForeColor:ControlText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Editor{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "SelectedColumnHeader{BackColor:Control;}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedRowHeader{BackColor:Orange;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdGravimetric.TabIndex = 6
        Me.grdGravimetric.Tree.Column = 0
        '
        'chartGravimetric
        '
        Me.chartGravimetric.Location = New System.Drawing.Point(0, 5)
        Me.chartGravimetric.Name = "chartGravimetric"
        Me.chartGravimetric.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Legend"" ParentName=""Legend.default"" StyleData=""AlignHorz=General;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Area"" ParentName=""Area.default"" />" & _
            "<NamedStyle Name=""Control"" ParentName=""Control.default"" />" & _
            "<NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;AlignVert=Bottom;"" />" & _
            "<NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Rotate270;AlignHorz=Near;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyleDefault.default"" />" & _
            "<NamedStyle Name=""Legend.default"" ParentName=""Control"" StyleData=""Border=None,Black,1;Wrap=False;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;BackColor=Transparent;"" />" & _
            "<NamedStyle Name=""Header"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColor=ControlText;Border=None,Control,1;BackColor=Control;"" />" & _
            "<NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;AlignVert=Top;"" />" & _
            "</StyleCollection><ChartGroupsCollection><ChartGroup Name=""Group1"" ChartType=""Pie""><DataSerializer DefaultSet=""True"" /></ChartGroup>" & _
            "<ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" Visible=""False"" /><Footer Compass=""South"" Visible=""False"" /><Legend Compass=""East"" Visible=""True"" />" & _
            "<ChartArea LocationDefault=""0, 0"" Depth=""20"" Rotation=""45"" Elevation=""45"" /><Axes>" & _
            "<Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"" />" & _
            "<Axis Max=""25"" Min=""6"" UnitMajor=""5"" UnitMinor=""2.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"" />" & _
            "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" />" & _
            "</Axes></Chart2DPropBag>"
        Me.chartGravimetric.Size = New System.Drawing.Size(306, 171)
        Me.chartGravimetric.TabIndex = 5
        Me.chartGravimetric.TabStop = False
        '
        'tbpVolumetric
        '
        Me.tbpVolumetric.Controls.Add(Me.grdVolumetric)
        Me.tbpVolumetric.Controls.Add(Me.chartVolumetric)
        Me.tbpVolumetric.Location = New System.Drawing.Point(4, 22)
        Me.tbpVolumetric.Name = "tbpVolumetric"
        Me.tbpVolumetric.Size = New System.Drawing.Size(732, 410)
        Me.tbpVolumetric.TabIndex = 2
        Me.tbpVolumetric.Text = "Volumetric"
        '
        'grdVolumetric
        '
        Me.grdVolumetric.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdVolumetric.AllowEditing = False
        Me.grdVolumetric.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdVolumetric.ColumnInfo = "0,0,0,0,0,95,Columns:"
        Me.grdVolumetric.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.grdVolumetric.Location = New System.Drawing.Point(0, 184)
        Me.grdVolumetric.Name = "grdVolumetric"
        Me.grdVolumetric.Rows.Count = 23
        Me.grdVolumetric.Rows.DefaultSize = 19
        Me.grdVolumetric.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdVolumetric.Size = New System.Drawing.Size(728, 225)
        Me.grdVolumetric.StyleInfo = "Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;BackgroundImageLayout:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Highlight{BackColor:Window;ForeColor:ControlText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Editor{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "SelectedColumnHeader{BackColor:Control;}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedRowHeader{BackColor:Orange;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdVolumetric.TabIndex = 8
        Me.grdVolumetric.Tree.Column = 0
        '
        'chartVolumetric
        '
        Me.chartVolumetric.Location = New System.Drawing.Point(0, 5)
        Me.chartVolumetric.Name = "chartVolumetric"
        Me.chartVolumetric.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Legend"" ParentName=""Legend.default"" StyleData=""AlignHorz=General;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Area"" ParentName=""Area.default"" />" & _
            "<NamedStyle Name=""Control"" ParentName=""Control.default"" />" & _
            "<NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;AlignVert=Bottom;"" />" & _
            "<NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Rotate270;AlignHorz=Near;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyleDefault.default"" />" & _
            "<NamedStyle Name=""Legend.default"" ParentName=""Control"" StyleData=""Border=None,Black,1;Wrap=False;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;BackColor=Transparent;"" />" & _
            "<NamedStyle Name=""Header"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColor=ControlText;Border=None,Control,1;BackColor=Control;"" />" & _
            "<NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;AlignVert=Top;"" />" & _
            "</StyleCollection><ChartGroupsCollection><ChartGroup Name=""Group1"" ChartType=""Pie""><DataSerializer DefaultSet=""True"" /></ChartGroup>" & _
            "<ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" Visible=""False"" /><Footer Compass=""South"" Visible=""False"" /><Legend Compass=""East"" Visible=""True"" />" & _
            "<ChartArea LocationDefault=""0, 0"" Depth=""20"" Rotation=""45"" Elevation=""45"" /><Axes>" & _
            "<Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"" />" & _
            "<Axis Max=""25"" Min=""6"" UnitMajor=""5"" UnitMinor=""2.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"" />" & _
            "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" />" & _
            "</Axes></Chart2DPropBag>"
        Me.chartVolumetric.Size = New System.Drawing.Size(306, 171)
        Me.chartVolumetric.TabIndex = 7
        Me.chartVolumetric.TabStop = False
        '
        'tbpFactors
        '
        Me.tbpFactors.Controls.Add(Me.grdFactors)
        Me.tbpFactors.Location = New System.Drawing.Point(4, 22)
        Me.tbpFactors.Name = "tbpFactors"
        Me.tbpFactors.Size = New System.Drawing.Size(732, 410)
        Me.tbpFactors.TabIndex = 4
        Me.tbpFactors.Text = "Factors"
        '
        'grdFactors
        '
        Me.grdFactors.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdFactors.AllowEditing = False
        Me.grdFactors.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdFactors.ColumnInfo = "0,0,0,0,0,95,Columns:"
        Me.grdFactors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdFactors.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.grdFactors.Location = New System.Drawing.Point(0, 0)
        Me.grdFactors.Name = "grdFactors"
        Me.grdFactors.Rows.Count = 23
        Me.grdFactors.Rows.DefaultSize = 19
        Me.grdFactors.ShowCursor = True
        Me.grdFactors.Size = New System.Drawing.Size(732, 410)
        Me.grdFactors.TabIndex = 7
        Me.grdFactors.Tree.Column = 0
        '
        'tbpResponses
        '
        Me.tbpResponses.Controls.Add(Me.grdResponses)
        Me.tbpResponses.Location = New System.Drawing.Point(4, 22)
        Me.tbpResponses.Name = "tbpResponses"
        Me.tbpResponses.Size = New System.Drawing.Size(732, 410)
        Me.tbpResponses.TabIndex = 3
        Me.tbpResponses.Text = "Responses"
        '
        'grdResponses
        '
        Me.grdResponses.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdResponses.AllowEditing = False
        Me.grdResponses.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdResponses.ColumnInfo = "0,0,0,0,0,95,Columns:"
        Me.grdResponses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResponses.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.grdResponses.Location = New System.Drawing.Point(0, 0)
        Me.grdResponses.Name = "grdResponses"
        Me.grdResponses.Rows.Count = 23
        Me.grdResponses.Rows.DefaultSize = 19
        Me.grdResponses.ShowCursor = True
        Me.grdResponses.Size = New System.Drawing.Size(732, 410)
        Me.grdResponses.TabIndex = 8
        Me.grdResponses.Tree.Column = 0
        '
        'tbpModelFit
        '
        Me.tbpModelFit.Controls.Add(Me.lblCriterion)
        Me.tbpModelFit.Controls.Add(Me.cboCriterion)
        Me.tbpModelFit.Controls.Add(Me.chartModelFit)
        Me.tbpModelFit.Controls.Add(Me.txtError)
        Me.tbpModelFit.Controls.Add(Me.lblError)
        Me.tbpModelFit.Controls.Add(Me.txtR2)
        Me.tbpModelFit.Controls.Add(Me.lblR2)
        Me.tbpModelFit.Controls.Add(Me.grdModelFit)
        Me.tbpModelFit.Location = New System.Drawing.Point(4, 22)
        Me.tbpModelFit.Name = "tbpModelFit"
        Me.tbpModelFit.Size = New System.Drawing.Size(732, 410)
        Me.tbpModelFit.TabIndex = 2
        Me.tbpModelFit.Text = "Model Fit"
        '
        'lblCriterion
        '
        Me.lblCriterion.Location = New System.Drawing.Point(8, 16)
        Me.lblCriterion.Name = "lblCriterion"
        Me.lblCriterion.Size = New System.Drawing.Size(72, 23)
        Me.lblCriterion.TabIndex = 0
        Me.lblCriterion.Text = "&Criterion"
        '
        'cboCriterion
        '
        Me.cboCriterion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCriterion.Location = New System.Drawing.Point(140, 8)
        Me.cboCriterion.Name = "cboCriterion"
        Me.cboCriterion.Size = New System.Drawing.Size(180, 21)
        Me.cboCriterion.TabIndex = 1
        '
        'chartModelFit
        '
        Me.chartModelFit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.chartModelFit.BackColor = System.Drawing.Color.White
        Me.chartModelFit.Location = New System.Drawing.Point(312, 112)
        Me.chartModelFit.Name = "chartModelFit"
        Me.chartModelFit.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Legend"" ParentName=""Legend.default"" />" & _
            "<NamedStyle Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Area"" ParentName=""Area.default"" />" & _
            "<NamedStyle Name=""Control"" ParentName=""Control.default"" StyleData=""Border=InsetBevel,Control,2;BackColor=White;"" />" & _
            "<NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;AlignVert=Bottom;"" />" & _
            "<NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Rotate270;AlignHorz=Near;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyleDefault.default"" />" & _
            "<NamedStyle Name=""Legend.default"" ParentName=""Control"" StyleData=""Border=None,Black,1;Wrap=False;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;BackColor=Transparent;"" />" & _
            "<NamedStyle Name=""Header"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" />" & _
            "<NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColor=ControlText;Border=None,Control,1;BackColor=Control;"" />" & _
            "<NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;AlignVert=Top;"" />" & _
            "</StyleCollection><ChartGroupsCollection><ChartGroup Name=""Group1""><DataSerializer DefaultSet=""True"" /></ChartGroup>" & _
            "<ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" /><Footer Compass=""South"" /><Legend Compass=""East"" Visible=""False"" />" & _
            "<ChartArea /><Axes>" & _
            "<Axis Max=""6"" Min=""4"" UnitMajor=""0.2"" UnitMinor=""0.1"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"" />" & _
            "<Axis Max=""6"" Min=""4"" UnitMajor=""0.5"" UnitMinor=""0.25"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"" />" & _
            "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" />" & _
            "</Axes></Chart2DPropBag>"
        Me.chartModelFit.Size = New System.Drawing.Size(416, 296)
        Me.chartModelFit.TabIndex = 7
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(140, 80)
        Me.txtError.Name = "txtError"
        Me.txtError.ReadOnly = True
        Me.txtError.TabIndex = 5
        Me.txtError.Text = ""
        Me.txtError.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.Location = New System.Drawing.Point(8, 84)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(101, 16)
        Me.lblError.TabIndex = 4
        Me.lblError.Text = "&Standard Deviation"
        '
        'txtR2
        '
        Me.txtR2.Location = New System.Drawing.Point(140, 48)
        Me.txtR2.Name = "txtR2"
        Me.txtR2.ReadOnly = True
        Me.txtR2.TabIndex = 3
        Me.txtR2.Text = ""
        Me.txtR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblR2
        '
        Me.lblR2.Location = New System.Drawing.Point(8, 52)
        Me.lblR2.Name = "lblR2"
        Me.lblR2.TabIndex = 2
        Me.lblR2.Text = "&R²"
        '
        'grdModelFit
        '
        Me.grdModelFit.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdModelFit.AllowEditing = False
        Me.grdModelFit.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdModelFit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdModelFit.ColumnInfo = "3,0,0,0,0,95,Columns:0{Width:63;AllowSorting:False;Caption:""Batch ID"";AllowDragging:False;AllowEditing:False;" & _
            "Style:""DataType:System.String;TextAlign:RightCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "1{Width:100;AllowSorting:False;Caption:""Actual"";AllowDragging:False;AllowEditing:False;" & _
            "Style:""DataType:System.String;TextAlign:RightCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "2{Width:110;AllowSorting:False;Caption:""Predicted"";AllowDragging:False;AllowEditing:False;" & _
            "Style:""DataType:System.String;TextAlign:RightCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdModelFit.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.grdModelFit.Location = New System.Drawing.Point(0, 112)
        Me.grdModelFit.Name = "grdModelFit"
        Me.grdModelFit.Rows.Count = 23
        Me.grdModelFit.Rows.DefaultSize = 19
        Me.grdModelFit.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.CellRange
        Me.grdModelFit.Size = New System.Drawing.Size(308, 298)
        Me.grdModelFit.TabIndex = 6
        Me.grdModelFit.Tree.Column = 0
        '
        'btnAnalyze
        '
        Me.btnAnalyze.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAnalyze.Location = New System.Drawing.Point(4, 4)
        Me.btnAnalyze.Name = "btnAnalyze"
        Me.btnAnalyze.Size = New System.Drawing.Size(84, 32)
        Me.btnAnalyze.TabIndex = 0
        Me.btnAnalyze.Text = "&Optimize"
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.BackColor = System.Drawing.SystemColors.Info
        Me.txtMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMessage.ForeColor = System.Drawing.SystemColors.InfoText
        Me.txtMessage.Location = New System.Drawing.Point(92, 4)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ReadOnly = True
        Me.txtMessage.Size = New System.Drawing.Size(648, 20)
        Me.txtMessage.TabIndex = 1
        Me.txtMessage.Text = ""
        '
        'ucOptimization
        '
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.btnAnalyze)
        Me.Controls.Add(Me.tabAnalysis)
        Me.Name = "ucOptimization"
        Me.Size = New System.Drawing.Size(740, 480)
        Me.tabAnalysis.ResumeLayout(False)
        Me.tbpGravimetric.ResumeLayout(False)
        CType(Me.grdGravimetric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chartGravimetric, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpVolumetric.ResumeLayout(False)
        CType(Me.grdVolumetric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chartVolumetric, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpFactors.ResumeLayout(False)
        CType(Me.grdFactors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpResponses.ResumeLayout(False)
        CType(Me.grdResponses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpModelFit.ResumeLayout(False)
        CType(Me.chartModelFit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdModelFit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
