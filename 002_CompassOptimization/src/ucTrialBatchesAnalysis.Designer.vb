Partial Class ucTrialBatchesAnalysis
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

    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents cboView As System.Windows.Forms.ComboBox
    Friend WithEvents lblView As System.Windows.Forms.Label
    Friend WithEvents chartBatch As LORDATIX.ChartEx
    Private WithEvents grdResults As LORDATIX.GridEx
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents grdFactors As LORDATIX.GridEx


    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnRun = New System.Windows.Forms.Button
        Me.cboView = New System.Windows.Forms.ComboBox
        Me.lblView = New System.Windows.Forms.Label
        Me.grdFactors = New LORDATIX.GridEx
        Me.grdResults = New LORDATIX.GridEx
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.chartBatch = New LORDATIX.ChartEx
        CType(Me.grdFactors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chartBatch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnRun
        '
        Me.btnRun.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRun.Location = New System.Drawing.Point(4, 4)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(100, 28)
        Me.btnRun.TabIndex = 0
        Me.btnRun.Text = "&Create Batches"
        '
        'cboView
        '
        Me.cboView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboView.Location = New System.Drawing.Point(56, 268)
        Me.cboView.Name = "cboView"
        Me.cboView.Size = New System.Drawing.Size(121, 21)
        Me.cboView.TabIndex = 3
        '
        'lblView
        '
        Me.lblView.AutoSize = True
        Me.lblView.Location = New System.Drawing.Point(4, 272)
        Me.lblView.Name = "lblView"
        Me.lblView.Size = New System.Drawing.Size(29, 16)
        Me.lblView.TabIndex = 2
        Me.lblView.Text = "View"
        '
        'grdFactors
        '
        Me.grdFactors.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdFactors.AllowEditing = False
        Me.grdFactors.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.grdFactors.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdFactors.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.grdFactors.ColumnInfo = "3,1,0,0,0,95,Columns:0{Width:139;AllowSorting:False;Caption:""Factor"";AllowDragg" & _
            "ing:False;AllowEditing:False;Style:""DataType:System.String;TextAlign:LeftCenter;" & _
            """;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:111;AllowSorting:False;Caption:""Value"";AllowDragging" & _
            ":False;AllowEditing:False;Style:""DataType:System.String;TextAlign:RightCenter;""" & _
            ";StyleFixed:""TextAlign:RightCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:74;AllowSorting:False;Caption:""Unit""" & _
            ";AllowDragging:False;AllowEditing:False;Style:""TextAlign:LeftCenter;"";StyleFix" & _
            "ed:""TextAlign:LeftCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdFactors.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.grdFactors.Location = New System.Drawing.Point(328, 48)
        Me.grdFactors.Name = "grdFactors"
        Me.grdFactors.Rows.Count = 6
        Me.grdFactors.Rows.DefaultSize = 19
        Me.grdFactors.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdFactors.Size = New System.Drawing.Size(336, 152)
        Me.grdFactors.StyleInfo = "Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{Font:Microso" & _
            "ft Sans Serif, 8.25pt;BackColor:Control;ForeColor:ControlText;Border:Raised,1,Bl" & _
            "ack,Both;BackgroundImageLayout:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:High" & _
            "lightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Editor{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;Fore" & _
            "Color:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "EmptyArea{BackColor:Control;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedColumnHeader{Back" & _
            "Color:Control;}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedRowHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:W" & _
            "hite;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlD" & _
            "arkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{Bac" & _
            "kColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtota" & _
            "l5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdFactors.TabIndex = 6
        Me.grdFactors.Tree.Column = 0
        '
        'grdResults
        '
        Me.grdResults.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdResults.AllowEditing = False
        Me.grdResults.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdResults.ColumnInfo = "1,0,0,0,0,85,Columns:"
        Me.grdResults.Location = New System.Drawing.Point(0, 300)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.Rows.Count = 0
        Me.grdResults.Rows.DefaultSize = 17
        Me.grdResults.Rows.Fixed = 0
        Me.grdResults.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdResults.ShowSort = False
        Me.grdResults.Size = New System.Drawing.Size(832, 211)
        Me.grdResults.StyleInfo = "Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:Contro" & _
            "l;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;BackgroundImageLayout:Hid" & _
            "e;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Window;ForeColor:WindowText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Edito" & _
            "r{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewR" & _
            "ow{}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Selecte" & _
            "dColumnHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedRowHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subto" & _
            "tal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subto" & _
            "tal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subto" & _
            "tal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdResults.TabIndex = 4
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.BackColor = System.Drawing.SystemColors.Info
        Me.txtMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMessage.ForeColor = System.Drawing.SystemColors.InfoText
        Me.txtMessage.Location = New System.Drawing.Point(108, 4)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ReadOnly = True
        Me.txtMessage.Size = New System.Drawing.Size(724, 20)
        Me.txtMessage.TabIndex = 1
        Me.txtMessage.Text = ""
        '
        'chartBatch
        '
        Me.chartBatch.Location = New System.Drawing.Point(4, 48)
        Me.chartBatch.Name = "chartBatch"
        Me.chartBatch.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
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
            "<DataSeriesSerializer><LineStyle Color=""LightPink"" /><SymbolStyle Color=""LightPink"" OutlineColor=""DeepPink"" Shape=""Box"" />" & _
            "<SeriesLabel>series 0</SeriesLabel><X>1;2;3;4;5</X><Y>20;22;19;24;25</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""LightBlue"" /><SymbolStyle Color=""LightBlue"" OutlineColor=""DarkBlue"" Shape=""Dot"" />" & _
            "<SeriesLabel>series 1</SeriesLabel><X>1;2;3;4;5</X><Y>8;12;10;12;15</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""LightGreen"" /><SymbolStyle Color=""LightGreen"" OutlineColor=""DarkGreen"" Shape=""Tri"" />" & _
            "<SeriesLabel>series 2</SeriesLabel><X>1;2;3;4;5</X><Y>10;16;17;15;23</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""Orchid"" /><SymbolStyle Color=""Orchid"" OutlineColor=""DarkOrchid"" Shape=""Diamond"" />" & _
            "<SeriesLabel>series 3</SeriesLabel><X>1;2;3;4;5</X><Y>16;19;15;22;18</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "</DataSeriesCollection></DataSerializer></ChartGroup><ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" Visible=""False"" /><Footer Compass=""South"" Visible=""False"" /><Legend Compass=""East"" Visible=""False"" /><ChartArea />" & _
            "<Axes><Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"">" & _
            "<Text>Axis X</Text><GridMajor Visible=""True"" Spacing=""1"" /></Axis>" & _
            "<Axis Max=""25"" Min=""5"" UnitMajor=""5"" UnitMinor=""2.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"">" & _
            "<Text>Axis Y</Text><GridMajor Visible=""True"" Spacing=""5"" /></Axis>" & _
            "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" />" & _
            "</Axes></Chart2DPropBag>"
        Me.chartBatch.Size = New System.Drawing.Size(316, 212)
        Me.chartBatch.TabIndex = 7
        '
        'ucTrialBatchesAnalysis
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.chartBatch)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.grdResults)
        Me.Controls.Add(Me.grdFactors)
        Me.Controls.Add(Me.cboView)
        Me.Controls.Add(Me.lblView)
        Me.Controls.Add(Me.btnRun)
        Me.Name = "ucTrialBatchesAnalysis"
        Me.Size = New System.Drawing.Size(832, 511)
        CType(Me.grdFactors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chartBatch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
