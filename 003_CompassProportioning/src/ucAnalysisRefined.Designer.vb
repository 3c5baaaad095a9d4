Partial Class ucAnalysisRefined
  Inherits Compass.Proportioning.IContentControl

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  Private components As System.ComponentModel.IContainer

  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents grdRequirements As C1.Win.C1FlexGrid.C1FlexGrid
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txtCement As System.Windows.Forms.TextBox
  Friend WithEvents lblCement As System.Windows.Forms.Label
  Friend WithEvents txtWCRatio As System.Windows.Forms.TextBox
  Friend WithEvents lblWCRatio As System.Windows.Forms.Label
  Friend WithEvents cboAdjustment As System.Windows.Forms.ComboBox
  Friend WithEvents btnReset As System.Windows.Forms.Button
  Friend WithEvents txtBatchSize As System.Windows.Forms.TextBox
  Friend WithEvents grdProportions As C1.Win.C1FlexGrid.C1FlexGrid
  Friend WithEvents chartVolume As LORDATIX.ChartEx
  Friend WithEvents lblBatchSize As System.Windows.Forms.Label
  Friend WithEvents chkMoisture As System.Windows.Forms.CheckBox
  Friend WithEvents unitBatchSize As LORDATIX.Units.UnitControl
  Friend WithEvents lblRecommended As System.Windows.Forms.Label

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.grdRequirements = New C1.Win.C1FlexGrid.C1FlexGrid()
    Me.grdProportions = New C1.Win.C1FlexGrid.C1FlexGrid()
    Me.lblRecommended = New System.Windows.Forms.Label()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.unitBatchSize = New LORDATIX.Units.UnitControl()
    Me.txtWCRatio = New System.Windows.Forms.TextBox()
    Me.btnReset = New System.Windows.Forms.Button()
    Me.txtCement = New System.Windows.Forms.TextBox()
    Me.lblCement = New System.Windows.Forms.Label()
    Me.lblWCRatio = New System.Windows.Forms.Label()
    Me.cboAdjustment = New System.Windows.Forms.ComboBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.lblBatchSize = New System.Windows.Forms.Label()
    Me.chkMoisture = New System.Windows.Forms.CheckBox()
    Me.txtBatchSize = New System.Windows.Forms.TextBox()
    Me.chartVolume = New LORDATIX.ChartEx()
    CType(Me.grdRequirements, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.grdProportions, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.GroupBox2.SuspendLayout()
    CType(Me.chartVolume, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Location = New System.Drawing.Point(5, 5)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(183, 16)
    Me.Label10.TabIndex = 1
    Me.Label10.Text = "&Characteristics based on conditions"
    '
    'grdRequirements
    '
    Me.grdRequirements.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
    Me.grdRequirements.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
    Me.grdRequirements.AllowEditing = False
    Me.grdRequirements.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
    Me.grdRequirements.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
    Me.grdRequirements.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
    Me.grdRequirements.ColumnInfo = "3,1,0,0,0,95,Columns:0{Width:240;Style:""DataType:System.String;TextAlign:LeftCenter;"";}" & vbTab & _
      "1{Width:120;AllowSorting:False;AllowDragging:False;AllowEditing:False;Style:""DataType:System.String;TextAlign:RightCenter;"";StyleFixed:""TextAlign:RightCenter;"";}" & vbTab & _
      "2{Width:60;AllowSorting:False;AllowDragging:False;AllowEditing:False;Style:""DataType:System.String;TextAlign:LeftCenter;"";}" & vbTab
    Me.grdRequirements.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
    Me.grdRequirements.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
    Me.grdRequirements.Location = New System.Drawing.Point(5, 25)
    Me.grdRequirements.Name = "grdRequirements"
    Me.grdRequirements.Rows.Count = 11
    Me.grdRequirements.Rows.DefaultSize = 17
    Me.grdRequirements.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.grdRequirements.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
    Me.grdRequirements.ShowSort = False
    Me.grdRequirements.Size = New System.Drawing.Size(445, 200)
    Me.grdRequirements.StyleInfo = "Normal{Font:Microsoft Sans Serif, 8.25pt;}" & vbTab & "Alternate{}" & vbTab & _
      "Fixed{BackColor:Control;ForeColor:ControlText;Border:Raised,1,Black,Both;BackgroundImageLayout:Hide;}" & vbTab & _
      "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Focus{}" & vbTab & "Editor{}" & vbTab & _
      "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Frozen{BackColor:Beige;}" & vbTab & "NewRow{}" & vbTab & _
      "EmptyArea{BackColor:Control;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & "SelectedColumnHeader{}" & vbTab & _
      "SelectedRowHeader{}" & vbTab & "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
      "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
      "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
      "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab
    Me.grdRequirements.TabIndex = 2
    '
    'grdProportions
    '
    Me.grdProportions.AccessibleName = "Recommended Mix Proportions Table"
    Me.grdProportions.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
    Me.grdProportions.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
    Me.grdProportions.AllowEditing = False
    Me.grdProportions.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
    Me.grdProportions.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
    Me.grdProportions.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
    Me.grdProportions.ColumnInfo = "4,1,0,0,0,95,Columns:0{Width:140;AllowSorting:False;AllowDragging:False;AllowResizing:False;AllowEditing:False;Style:""DataType:System.String;TextAlign:LeftCenter;"";}" & vbTab & _
      "1{Width:110;Style:""DataType:System.String;TextAlign:RightCenter;"";StyleFixed:""TextAlign:RightCenter;"";}" & vbTab & _
      "2{Width:110;Style:""DataType:System.String;TextAlign:RightCenter;"";StyleFixed:""TextAlign:RightCenter;"";}" & vbTab & _
      "3{Width:110;Style:""DataType:System.String;TextAlign:RightCenter;"";StyleFixed:""TextAlign:RightCenter;"";}" & vbTab
    Me.grdProportions.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
    Me.grdProportions.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
    Me.grdProportions.Location = New System.Drawing.Point(5, 500)
    Me.grdProportions.Name = "grdProportions"
    Me.grdProportions.Rows.Count = 8
    Me.grdProportions.Rows.DefaultSize = 17
    Me.grdProportions.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.grdProportions.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
    Me.grdProportions.ShowSort = False
    Me.grdProportions.Size = New System.Drawing.Size(655, 195)
    Me.grdProportions.StyleInfo = "Normal{Font:Microsoft Sans Serif, 8.25pt;}" & vbTab & "Alternate{}" & vbTab & _
      "Fixed{BackColor:Control;ForeColor:ControlText;Border:Raised,1,Black,Both;BackgroundImageLayout:Hide;}" & vbTab & _
      "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Focus{}" & vbTab & "Editor{}" & vbTab & _
      "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Frozen{BackColor:Beige;}" & vbTab & "NewRow{}" & vbTab & _
      "EmptyArea{BackColor:Control;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & "SelectedColumnHeader{}" & vbTab & _
      "SelectedRowHeader{}" & vbTab & "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
      "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
      "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
      "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab
    Me.grdProportions.TabIndex = 6
    '
    'lblRecommended
    '
    Me.lblRecommended.AutoSize = True
    Me.lblRecommended.Location = New System.Drawing.Point(5, 480)
    Me.lblRecommended.Name = "lblRecommended"
    Me.lblRecommended.Size = New System.Drawing.Size(163, 16)
    Me.lblRecommended.TabIndex = 5
    Me.lblRecommended.Text = "Recommended Mix Proportions"
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.unitBatchSize)
    Me.GroupBox2.Controls.Add(Me.txtWCRatio)
    Me.GroupBox2.Controls.Add(Me.btnReset)
    Me.GroupBox2.Controls.Add(Me.txtCement)
    Me.GroupBox2.Controls.Add(Me.lblCement)
    Me.GroupBox2.Controls.Add(Me.lblWCRatio)
    Me.GroupBox2.Controls.Add(Me.cboAdjustment)
    Me.GroupBox2.Controls.Add(Me.Label1)
    Me.GroupBox2.Controls.Add(Me.lblBatchSize)
    Me.GroupBox2.Controls.Add(Me.chkMoisture)
    Me.GroupBox2.Controls.Add(Me.txtBatchSize)
    Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.GroupBox2.Location = New System.Drawing.Point(460, 20)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(340, 210)
    Me.GroupBox2.TabIndex = 0
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Mix Adjustments"
    '
    'unitBatchSize
    '
    Me.unitBatchSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.unitBatchSize.Location = New System.Drawing.Point(260, 50)
    Me.unitBatchSize.Name = "unitBatchSize"
    Me.unitBatchSize.Size = New System.Drawing.Size(70, 21)
    Me.unitBatchSize.TabIndex = 3
    '
    'txtWCRatio
    '
    Me.txtWCRatio.Location = New System.Drawing.Point(165, 110)
    Me.txtWCRatio.Name = "txtWCRatio"
    Me.txtWCRatio.Size = New System.Drawing.Size(90, 20)
    Me.txtWCRatio.TabIndex = 7
    Me.txtWCRatio.Text = ""
    Me.txtWCRatio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'btnReset
    '
    Me.btnReset.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnReset.Location = New System.Drawing.Point(165, 170)
    Me.btnReset.Name = "btnReset"
    Me.btnReset.Size = New System.Drawing.Size(75, 25)
    Me.btnReset.TabIndex = 10
    Me.btnReset.Text = "&Reset"
    '
    'txtCement
    '
    Me.txtCement.Location = New System.Drawing.Point(165, 140)
    Me.txtCement.Name = "txtCement"
    Me.txtCement.Size = New System.Drawing.Size(90, 20)
    Me.txtCement.TabIndex = 9
    Me.txtCement.Text = ""
    Me.txtCement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lblCement
    '
    Me.lblCement.AutoSize = True
    Me.lblCement.Location = New System.Drawing.Point(15, 145)
    Me.lblCement.Name = "lblCement"
    Me.lblCement.Size = New System.Drawing.Size(54, 16)
    Me.lblCement.TabIndex = 8
    Me.lblCement.Text = "Cement ()"
    '
    'lblWCRatio
    '
    Me.lblWCRatio.AutoSize = True
    Me.lblWCRatio.Location = New System.Drawing.Point(15, 115)
    Me.lblWCRatio.Name = "lblWCRatio"
    Me.lblWCRatio.Size = New System.Drawing.Size(146, 16)
    Me.lblWCRatio.TabIndex = 6
    Me.lblWCRatio.Text = "Water to Cementitious Ratio"
    '
    'cboAdjustment
    '
    Me.cboAdjustment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboAdjustment.Location = New System.Drawing.Point(165, 80)
    Me.cboAdjustment.Name = "cboAdjustment"
    Me.cboAdjustment.Size = New System.Drawing.Size(165, 21)
    Me.cboAdjustment.TabIndex = 5
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(15, 85)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(130, 23)
    Me.Label1.TabIndex = 4
    Me.Label1.Text = "Mix Adjustment Type"
    '
    'lblBatchSize
    '
    Me.lblBatchSize.AutoSize = True
    Me.lblBatchSize.Location = New System.Drawing.Point(15, 55)
    Me.lblBatchSize.Name = "lblBatchSize"
    Me.lblBatchSize.Size = New System.Drawing.Size(58, 16)
    Me.lblBatchSize.TabIndex = 1
    Me.lblBatchSize.Text = "Batch Size"
    '
    'chkMoisture
    '
    Me.chkMoisture.Location = New System.Drawing.Point(20, 20)
    Me.chkMoisture.Name = "chkMoisture"
    Me.chkMoisture.Size = New System.Drawing.Size(150, 24)
    Me.chkMoisture.TabIndex = 0
    Me.chkMoisture.Text = "Account for &Moisture"
    '
    'txtBatchSize
    '
    Me.txtBatchSize.Location = New System.Drawing.Point(165, 50)
    Me.txtBatchSize.Name = "txtBatchSize"
    Me.txtBatchSize.Size = New System.Drawing.Size(90, 20)
    Me.txtBatchSize.TabIndex = 2
    Me.txtBatchSize.Text = ""
    Me.txtBatchSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'chartVolume
    '
    Me.chartVolume.Location = New System.Drawing.Point(5, 250)
    Me.chartVolume.Name = "chartVolume"
    Me.chartVolume.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
      "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;AlignVert=Top;"" />" & _
      "<NamedStyle Name=""Control"" ParentName=""Control.default"" StyleData=""Border=Solid,ControlDark,1;"" />" & _
      "<NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Center;"" />" & _
      "<NamedStyle Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;"" />" & _
      "<NamedStyle Name=""Header"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;"" />" & _
      "<NamedStyle Name=""Legend"" ParentName=""Legend.default"" />" & _
      "<NamedStyle Name=""Area"" ParentName=""Area.default"" StyleData=""Border=Solid,ControlDark,1;BackColor=White;Rounding=10 10 10 10;"" />" & _
      "<NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyleDefault.default"" />" & _
      "<NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;BackColor=Transparent;"" />" & _
      "<NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,Transparent,1;"" />" & _
      "<NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColor=ControlText;Border=None,Transparent,1;BackColor=Control;"" />" & _
      "<NamedStyle Name=""Legend.default"" ParentName=""Control"" StyleData=""Border=None,Transparent,1;Wrap=False;AlignVert=Top;"" />" & _
      "<NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""ForeColor=ControlDarkDark;AlignHorz=Near;Rotation=Rotate270;AlignVert=Center;"" />" & _
      "<NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""ForeColor=ControlDarkDark;AlignHorz=Center;Rotation=Rotate0;AlignVert=Bottom;"" />" & _
      "</StyleCollection><ChartGroupsCollection><ChartGroup Name=""Group1""><DataSerializer DefaultSet=""True""><DataSeriesCollection>" & _
      "<DataSeriesSerializer><LineStyle Color=""LightPink"" /><SymbolStyle Color=""LightPink"" OutlineColor=""DeepPink"" Shape=""Box"" /><SeriesLabel>series 0</SeriesLabel><X>1;2;3;4;5</X><Y>20;22;19;24;25</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
      "<DataSeriesSerializer><LineStyle Color=""LightBlue"" /><SymbolStyle Color=""LightBlue"" OutlineColor=""DarkBlue"" Shape=""Dot"" /><SeriesLabel>series 1</SeriesLabel><X>1;2;3;4;5</X><Y>8;12;10;12;15</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
      "<DataSeriesSerializer><LineStyle Color=""LightGreen"" /><SymbolStyle Color=""LightGreen"" OutlineColor=""DarkGreen"" Shape=""Tri"" /><SeriesLabel>series 2</SeriesLabel><X>1;2;3;4;5</X><Y>10;16;17;15;23</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
      "<DataSeriesSerializer><LineStyle Color=""Orchid"" /><SymbolStyle Color=""Orchid"" OutlineColor=""DarkOrchid"" Shape=""Diamond"" /><SeriesLabel>series 3</SeriesLabel><X>1;2;3;4;5</X><Y>16;19;15;22;18</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
      "</DataSeriesCollection></DataSerializer></ChartGroup><ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
      "<Header Compass=""North"" Visible=""False"" /><Footer Compass=""South"" Visible=""False"" /><Legend Compass=""East"" Visible=""False"" /><ChartArea /><Axes>" & _
      "<Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South""><Text>Axis X</Text><GridMajor Visible=""True"" Spacing=""1"" /></Axis>" & _
      "<Axis Max=""25"" Min=""5"" UnitMajor=""5"" UnitMinor=""2.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West""><Text>Axis Y</Text><GridMajor Visible=""True"" Spacing=""5"" /></Axis>" & _
      "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" /></Axes></Chart2DPropBag>"
    Me.chartVolume.Size = New System.Drawing.Size(320, 210)
    Me.chartVolume.TabIndex = 4
    '
    'ucAnalysisRefined
    '
    Me.AutoScroll = True
    Me.Controls.Add(Me.chartVolume)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.Label10)
    Me.Controls.Add(Me.grdRequirements)
    Me.Controls.Add(Me.grdProportions)
    Me.Controls.Add(Me.lblRecommended)
    Me.Name = "ucAnalysisRefined"
    Me.Size = New System.Drawing.Size(800, 790)
    CType(Me.grdRequirements, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.grdProportions, System.ComponentModel.ISupportInitialize).EndInit()
    Me.GroupBox2.ResumeLayout(False)
    CType(Me.chartVolume, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class
