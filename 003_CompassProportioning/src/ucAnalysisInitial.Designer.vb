Partial Class ucAnalysisInitial
    Inherits IContentControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents grdRequirements As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grdProportions As LORDATIX.GridEx
    Friend WithEvents chartVolume As LORDATIX.ChartEx
    Friend WithEvents lblRecommended As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblRecommended = New System.Windows.Forms.Label
        Me.grdRequirements = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Label10 = New System.Windows.Forms.Label
        Me.grdProportions = New LORDATIX.GridEx
        Me.chartVolume = New LORDATIX.ChartEx
        CType(Me.grdRequirements, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdProportions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chartVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRecommended
        '
        Me.lblRecommended.AutoSize = True
        Me.lblRecommended.Location = New System.Drawing.Point(5, 480)
        Me.lblRecommended.Name = "lblRecommended"
        Me.lblRecommended.Size = New System.Drawing.Size(197, 16)
        Me.lblRecommended.TabIndex = 4
        Me.lblRecommended.Text = "Recommended Mix Proportions (SSD)"
        '
        'grdRequirements
        '
        Me.grdRequirements.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.grdRequirements.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdRequirements.AllowEditing = False
        Me.grdRequirements.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.grdRequirements.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdRequirements.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.grdRequirements.ColumnInfo = "3,1,0,0,0,95,Columns:0{Width:240;Style:""DataType:System.String;TextAlign:LeftCen" & _
            "ter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:120;AllowSorting:False;AllowDragging:False;AllowEditing:False;St" & _
            "yle:""DataType:System.String;TextAlign:RightCenter;"";StyleFixed:""TextAlign:Righ" & _
            "tCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:60;AllowSorting:False;AllowDrag" & _
            "ging:False;AllowEditing:False;Style:""DataType:System.String;TextAlign:LeftCent" & _
            "er;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.grdRequirements.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.grdRequirements.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
        Me.grdRequirements.Location = New System.Drawing.Point(5, 25)
        Me.grdRequirements.Name = "grdRequirements"
        Me.grdRequirements.Rows.Count = 11
        Me.grdRequirements.Rows.DefaultSize = 17
        Me.grdRequirements.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdRequirements.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.CellRange
        Me.grdRequirements.ShowSort = False
        Me.grdRequirements.Size = New System.Drawing.Size(445, 205)
        Me.grdRequirements.StyleInfo = "Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixe" & _
            "d{BackColor:Control;ForeColor:ControlText;Border:Raised,1,Black,Both;Background" & _
            "ImageLayout:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:Highlight" & _
            "Text;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Editor{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightTe" & _
            "xt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColo" & _
            "r:Control;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedColumnHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Sele" & _
            "ctedRowHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDark" & _
            "Dark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlD" & _
            "arkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackCo" & _
            "lor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.grdRequirements.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(183, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Characteristics based on conditions"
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
        Me.grdProportions.ColumnInfo = "4,1,0,0,0,95,Columns:0{Width:140;AllowSorting:False;AllowDragging:False;AllowResi" & _
            "zing:False;AllowEditing:False;Style:""DataType:System.String;TextAlign:LeftCent" & _
            "er;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:110;Style:""DataType:System.String;TextAlign:RightCenter;"";" & _
            "StyleFixed:""TextAlign:RightCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:110;Style:""DataType:System.Strin" & _
            "g;TextAlign:RightCenter;"";StyleFixed:""TextAlign:RightCenter;"";" & _
            "}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:110;Style:""DataType:System.String;TextAlign:RightCenter;"";StyleFixed:""T" & _
            "extAlign:RightCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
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
        Me.grdProportions.StyleInfo = "Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixe" & _
            "d{BackColor:Control;ForeColor:ControlText;Border:Raised,1,Black,Both;Background" & _
            "ImageLayout:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:Highlight" & _
            "Text;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Editor{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightTe" & _
            "xt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColo" & _
            "r:Control;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedColumnHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Sele" & _
            "ctedRowHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDark" & _
            "Dark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlD" & _
            "arkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackCo" & _
            "lor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.grdProportions.TabIndex = 5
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
            "<DataSeriesSerializer><LineStyle Color=""LightPink"" /><SymbolStyle Color=""LightPink"" OutlineColor=""DeepPink"" Shape=""Box"" />" & _
            "<SeriesLabel>series 0</SeriesLabel><X>1;2;3;4;5</X><Y>20;22;19;24;25</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""LightBlue"" /><SymbolStyle Color=""LightBlue"" OutlineColor=""DarkBlue"" Shape=""Dot"" />" & _
            "<SeriesLabel>series 1</SeriesLabel><X>1;2;3;4;5</X><Y>8;12;10;12;15</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""LightGreen"" /><SymbolStyle Color=""LightGreen"" OutlineColor=""DarkGreen"" Shape=""Tri"" />" & _
            "<SeriesLabel>series 2</SeriesLabel><X>1;2;3;4;5</X><Y>10;16;17;15;23</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "<DataSeriesSerializer><LineStyle Color=""Orchid"" /><SymbolStyle Color=""Orchid"" OutlineColor=""DarkOrchid"" Shape=""Diamond"" />" & _
            "<SeriesLabel>series 3</SeriesLabel><X>1;2;3;4;5</X><Y>16;19;15;22;18</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer>" & _
            "</DataSeriesCollection></DataSerializer></ChartGroup><ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" Visible=""False"" /><Footer Compass=""South"" Visible=""False"" /><Legend Compass=""East"" Visible=""False"" /><ChartArea /><Axes>" & _
            "<Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"">" & _
            "<Text>Axis X</Text><GridMajor Visible=""True"" Spacing=""1"" /></Axis>" & _
            "<Axis Max=""25"" Min=""5"" UnitMajor=""5"" UnitMinor=""2.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"">" & _
            "<Text>Axis Y</Text><GridMajor Visible=""True"" Spacing=""5"" /></Axis>" & _
            "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" />" & _
            "</Axes></Chart2DPropBag>"
        Me.chartVolume.Size = New System.Drawing.Size(320, 210)
        Me.chartVolume.TabIndex = 3
        '
        'ucAnalysisInitial
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.chartVolume)
        Me.Controls.Add(Me.grdProportions)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.grdRequirements)
        Me.Controls.Add(Me.lblRecommended)
        Me.Name = "ucAnalysisInitial"
        Me.Size = New System.Drawing.Size(770, 760)
        CType(Me.grdRequirements, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdProportions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chartVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
