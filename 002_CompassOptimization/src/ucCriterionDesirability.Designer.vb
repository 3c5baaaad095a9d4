Partial Class ucCriterionDesirability
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblWeighting As System.Windows.Forms.Label
    Friend WithEvents grdDesirability As LORDATIX.GridEx
    Friend WithEvents chartDesirability As LORDATIX.ChartEx
    Friend WithEvents udNumPoints As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNumPoints As System.Windows.Forms.Label
    Friend WithEvents txtImportance As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblWeighting = New System.Windows.Forms.Label
        Me.grdDesirability = New LORDATIX.GridEx
        Me.chartDesirability = New LORDATIX.ChartEx
        Me.udNumPoints = New System.Windows.Forms.NumericUpDown
        Me.lblNumPoints = New System.Windows.Forms.Label
        Me.txtImportance = New System.Windows.Forms.TextBox
        CType(Me.grdDesirability, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chartDesirability, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udNumPoints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblWeighting
        '
        Me.lblWeighting.Location = New System.Drawing.Point(8, 12)
        Me.lblWeighting.Name = "lblWeighting"
        Me.lblWeighting.TabIndex = 0
        Me.lblWeighting.Text = "Importance"
        '
        'grdDesirability
        '
        Me.grdDesirability.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdDesirability.ColumnInfo = "2,0,0,0,0,95,Columns:0{Width:130;Style:""TextAlign:RightCenter;"";StyleFixed:""Text" & _
            "Align:RightCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Style:""TextAlign:RightCenter;"";StyleFixed:""TextAlign:RightCen" & _
            "ter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.grdDesirability.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.grdDesirability.Location = New System.Drawing.Point(0, 68)
        Me.grdDesirability.Name = "grdDesirability"
        Me.grdDesirability.Rows.Count = 4
        Me.grdDesirability.Rows.DefaultSize = 19
        Me.grdDesirability.Size = New System.Drawing.Size(260, 332)
        Me.grdDesirability.TabIndex = 4
        '
        'chartDesirability
        '
        Me.chartDesirability.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chartDesirability.Location = New System.Drawing.Point(264, 68)
        Me.chartDesirability.Name = "chartDesirability"
        Me.chartDesirability.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20062.16128""><StyleCollection" & _
            "><NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,C" & _
            "ontrol,1;AlignVert=Top;"" /><NamedStyle Name=""Control"" ParentName=""Control.defau" & _
            "lt"" StyleData=""Border=InsetBevel,Control,1;"" /><NamedStyle Name=""AxisY2"" ParentName=""" & _
            "Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Center;"" /><NamedSty" & _
            "le Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" /><NamedS" & _
            "tyle Name=""Header"" ParentName=""Control"" StyleData=""Border=None,Control,1;"" /><Nam" & _
            "edStyle Name=""Legend"" ParentName=""Legend.default"" /><NamedStyle Name=""Area"" Parent" & _
            "Name=""Area.default"" /><NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyle" & _
            "Default.default"" /><NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Con" & _
            "trol"" StyleData=""Border=None,Control,1;BackColor=Transparent;"" /><NamedStyle Nam" & _
            "e=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,Control,1;"" /><NamedStyle Na" & _
            "me=""Control.default"" ParentName="""" StyleData=""ForeColor=ControlText;Border=None," & _
            "Control,1;BackColor=Control;"" /><NamedStyle Name=""Legend.default"" ParentName=""C" & _
            "ontrol"" StyleData=""Border=None,Black,1;Wrap=False;AlignVert=Top;"" /><NamedStyle " & _
            "Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Rotate270;AlignHorz=Near;Align" & _
            "Vert=Center;"" /><NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""Rotation=Rot" & _
            "ate0;AlignHorz=Center;AlignVert=Bottom;"" /></StyleCollection><ChartGroupsCollect" & _
            "ion><ChartGroup Name=""Group1""><DataSerializer DefaultSet=""True""><DataSeriesCo" & _
            "llection><DataSeriesSerializer><LineStyle Color=""DarkGoldenrod"" /><SymbolStyle Co" & _
            "lor=""Coral"" Shape=""Box"" /><SeriesLabel>series 0</SeriesLabel><X>1;2;3;4;5</X><Y>20" & _
            ";22;19;24;25</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSe" & _
            "riesSerializer><DataSeriesSerializer><LineStyle Color=""DarkGray"" /><SymbolStyle C" & _
            "olor=""CornflowerBlue"" Shape=""Dot"" /><SeriesLabel>series 1</SeriesLabel><X>1;2;3;4;5</X" & _
            "><Y>8;12;10;12;15</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></" & _
            "DataSeriesSerializer><DataSeriesSerializer><LineStyle Color=""DarkGreen"" /><Symbol" & _
            "Style Color=""Cornsilk"" Shape=""Tri"" /><SeriesLabel>series 2</SeriesLabel><X>1;2;3;4;5</" & _
            "X><Y>10;16;17;15;23</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes><" & _
            "/DataSeriesSerializer><DataSeriesSerializer><LineStyle Color=""DarkKhaki"" /><Symbo" & _
            "lStyle Color=""Crimson"" Shape=""Diamond"" /><SeriesLabel>series 3</SeriesLabel><X>1;2;3;" & _
            "4;5</X><Y>16;19;15;22;18</Y><DataTypes>Single;Single;Double;Double;Double</DataTy" & _
            "pes></DataSeriesSerializer></DataSeriesCollection></DataSerializer></ChartGroup><" & _
            "ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" /><Footer Compass=""South"" /><Legend Compass=""East"" Visible=""F" & _
            "alse"" /><ChartArea /><Axes><Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" Au" & _
            "toMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"" /" & _
            "><Axis Max=""26"" Min=""8"" UnitMajor=""2"" UnitMinor=""1"" AutoMajor=""True"" AutoMinor=""" & _
            "True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"" /><Axis Max=""0"" Min=""0"" UnitMa" & _
            "jor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=" & _
            """True"" Compass=""East"" /></Axes></Chart2DPropBag>"
        Me.chartDesirability.Size = New System.Drawing.Size(384, 332)
        Me.chartDesirability.TabIndex = 5
        '
        'udNumPoints
        '
        Me.udNumPoints.Location = New System.Drawing.Point(124, 40)
        Me.udNumPoints.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.udNumPoints.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.udNumPoints.Name = "udNumPoints"
        Me.udNumPoints.Size = New System.Drawing.Size(72, 22)
        Me.udNumPoints.TabIndex = 3
        Me.udNumPoints.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'lblNumPoints
        '
        Me.lblNumPoints.Location = New System.Drawing.Point(8, 44)
        Me.lblNumPoints.Name = "lblNumPoints"
        Me.lblNumPoints.Size = New System.Drawing.Size(124, 23)
        Me.lblNumPoints.TabIndex = 2
        Me.lblNumPoints.Text = "Number of Points"
        '
        'txtImportance
        '
        Me.txtImportance.Location = New System.Drawing.Point(124, 8)
        Me.txtImportance.Name = "txtImportance"
        Me.txtImportance.Size = New System.Drawing.Size(56, 22)
        Me.txtImportance.TabIndex = 1
        Me.txtImportance.Text = ""
        Me.txtImportance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ucCriterionDesirability
        '
        Me.Controls.Add(Me.txtImportance)
        Me.Controls.Add(Me.udNumPoints)
        Me.Controls.Add(Me.lblNumPoints)
        Me.Controls.Add(Me.chartDesirability)
        Me.Controls.Add(Me.grdDesirability)
        Me.Controls.Add(Me.lblWeighting)
        Me.Name = "ucCriterionDesirability"
        Me.Size = New System.Drawing.Size(648, 400)
        CType(Me.grdDesirability, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chartDesirability, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udNumPoints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
