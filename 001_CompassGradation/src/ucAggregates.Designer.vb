Partial Friend NotInheritable Class ucAggregates
    Inherits Compass.Gradation.IContentControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If (disposing AndAlso Not components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lvAggregates = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.tabAggregate = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSource = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lblSpecificGravity = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtVREstimated = New System.Windows.Forms.TextBox()
        Me.txtPDEstimated = New System.Windows.Forms.TextBox()
        Me.lblVoidsRatio = New System.Windows.Forms.Label()
        Me.lblPackingDensity = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtVoidsRatio = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPackingDensity = New System.Windows.Forms.TextBox()
        Me.rbPackingEstimated = New System.Windows.Forms.RadioButton()
        Me.rbPackingUD = New System.Windows.Forms.RadioButton()
        Me.grpLooseWeight = New System.Windows.Forms.GroupBox()
        Me.rbLooseWeightEstimated = New System.Windows.Forms.RadioButton()
        Me.rbLooseWeightUD = New System.Windows.Forms.RadioButton()
        Me.txtLooseWeight = New System.Windows.Forms.TextBox()
        Me.cboAggregateShape = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSpecificGravity = New System.Windows.Forms.TextBox()
        Me.lblCompactedWeight = New System.Windows.Forms.Label()
        Me.txtCompactedWeight = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.rbUsePercentRetained = New System.Windows.Forms.RadioButton()
        Me.rbUsePercentPassing = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.unitSieve = New LORDATIX.Units.UnitControl()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSieveSize = New System.Windows.Forms.TextBox()
        Me.btnAddSieve = New System.Windows.Forms.Button()
        Me.chartSieves = New LORDATIX.ChartEx()
        Me.btnRevertSieves = New System.Windows.Forms.Button()
        Me.btnRemoveSieve = New System.Windows.Forms.Button()
        Me.grdSieves = New LORDATIX.GridEx()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.ttHelp = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabAggregate.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpLooseWeight.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.chartSieves, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSieves, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lvAggregates
        '
        Me.lvAggregates.CheckBoxes = True
        Me.lvAggregates.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvAggregates.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvAggregates.HideSelection = False
        Me.lvAggregates.Location = New System.Drawing.Point(0, 5)
        Me.lvAggregates.MultiSelect = False
        Me.lvAggregates.Name = "lvAggregates"
        Me.lvAggregates.Size = New System.Drawing.Size(500, 150)
        Me.lvAggregates.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvAggregates.TabIndex = 0
        Me.lvAggregates.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Aggregate"
        Me.ColumnHeader1.Width = 400
        '
        'tabAggregate
        '
        Me.tabAggregate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabAggregate.Controls.Add(Me.TabPage1)
        Me.tabAggregate.Controls.Add(Me.TabPage2)
        Me.tabAggregate.Controls.Add(Me.TabPage3)
        Me.tabAggregate.Location = New System.Drawing.Point(0, 160)
        Me.tabAggregate.Name = "tabAggregate"
        Me.tabAggregate.SelectedIndex = 0
        Me.tabAggregate.Size = New System.Drawing.Size(730, 485)
        Me.tabAggregate.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.AutoScroll = True
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.cboType)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtID)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txtSource)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(722, 459)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General Information"
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.Location = New System.Drawing.Point(125, 70)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(121, 21)
        Me.cboType.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Type"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "&Name"
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(125, 10)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(370, 20)
        Me.txtID.TabIndex = 3
        Me.txtID.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Source"
        '
        'txtSource
        '
        Me.txtSource.Location = New System.Drawing.Point(125, 40)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.Size = New System.Drawing.Size(370, 20)
        Me.txtSource.TabIndex = 1
        Me.txtSource.Text = ""
        '
        'TabPage2
        '
        Me.TabPage2.AutoScroll = True
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.lblSpecificGravity)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.grpLooseWeight)
        Me.TabPage2.Controls.Add(Me.cboAggregateShape)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.txtSpecificGravity)
        Me.TabPage2.Controls.Add(Me.lblCompactedWeight)
        Me.TabPage2.Controls.Add(Me.txtCompactedWeight)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(722, 459)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Physical Properties"
        Me.TabPage2.Visible = False
        '
        'lblSpecificGravity
        '
        Me.lblSpecificGravity.AutoSize = True
        Me.lblSpecificGravity.Location = New System.Drawing.Point(5, 40)
        Me.lblSpecificGravity.Name = "lblSpecificGravity"
        Me.lblSpecificGravity.Size = New System.Drawing.Size(83, 16)
        Me.lblSpecificGravity.TabIndex = 2
        Me.lblSpecificGravity.Text = "Specific &Gravity"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtVREstimated)
        Me.GroupBox2.Controls.Add(Me.txtPDEstimated)
        Me.GroupBox2.Controls.Add(Me.lblVoidsRatio)
        Me.GroupBox2.Controls.Add(Me.lblPackingDensity)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtVoidsRatio)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtPackingDensity)
        Me.GroupBox2.Controls.Add(Me.rbPackingEstimated)
        Me.GroupBox2.Controls.Add(Me.rbPackingUD)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(315, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(290, 190)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Packing Characteristics"
        '
        'txtVREstimated
        '
        Me.txtVREstimated.Location = New System.Drawing.Point(170, 160)
        Me.txtVREstimated.Name = "txtVREstimated"
        Me.txtVREstimated.ReadOnly = True
        Me.txtVREstimated.TabIndex = 9
        Me.txtVREstimated.Text = ""
        Me.txtVREstimated.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPDEstimated
        '
        Me.txtPDEstimated.Location = New System.Drawing.Point(170, 130)
        Me.txtPDEstimated.Name = "txtPDEstimated"
        Me.txtPDEstimated.ReadOnly = True
        Me.txtPDEstimated.TabIndex = 7
        Me.txtPDEstimated.Text = ""
        Me.txtPDEstimated.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVoidsRatio
        '
        Me.lblVoidsRatio.AutoSize = True
        Me.lblVoidsRatio.Location = New System.Drawing.Point(35, 165)
        Me.lblVoidsRatio.Name = "lblVoidsRatio"
        Me.lblVoidsRatio.Size = New System.Drawing.Size(62, 16)
        Me.lblVoidsRatio.TabIndex = 8
        Me.lblVoidsRatio.Text = "Voids Ratio"
        '
        'lblPackingDensity
        '
        Me.lblPackingDensity.AutoSize = True
        Me.lblPackingDensity.Location = New System.Drawing.Point(35, 135)
        Me.lblPackingDensity.Name = "lblPackingDensity"
        Me.lblPackingDensity.Size = New System.Drawing.Size(85, 16)
        Me.lblPackingDensity.TabIndex = 6
        Me.lblPackingDensity.Text = "Packing Density"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(35, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 23)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Voids Ratio"
        '
        'txtVoidsRatio
        '
        Me.txtVoidsRatio.Location = New System.Drawing.Point(170, 75)
        Me.txtVoidsRatio.Name = "txtVoidsRatio"
        Me.txtVoidsRatio.TabIndex = 5
        Me.txtVoidsRatio.Text = ""
        Me.txtVoidsRatio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(35, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 23)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Packing Density"
        '
        'txtPackingDensity
        '
        Me.txtPackingDensity.Location = New System.Drawing.Point(170, 45)
        Me.txtPackingDensity.Name = "txtPackingDensity"
        Me.txtPackingDensity.TabIndex = 3
        Me.txtPackingDensity.Text = ""
        Me.txtPackingDensity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rbPackingEstimated
        '
        Me.rbPackingEstimated.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbPackingEstimated.Location = New System.Drawing.Point(15, 105)
        Me.rbPackingEstimated.Name = "rbPackingEstimated"
        Me.rbPackingEstimated.Size = New System.Drawing.Size(225, 24)
        Me.rbPackingEstimated.TabIndex = 1
        Me.rbPackingEstimated.Text = "Use Estimated Values"
        '
        'rbPackingUD
        '
        Me.rbPackingUD.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbPackingUD.Location = New System.Drawing.Point(15, 20)
        Me.rbPackingUD.Name = "rbPackingUD"
        Me.rbPackingUD.Size = New System.Drawing.Size(115, 24)
        Me.rbPackingUD.TabIndex = 0
        Me.rbPackingUD.Text = "User-Defined"
        '
        'grpLooseWeight
        '
        Me.grpLooseWeight.Controls.Add(Me.rbLooseWeightEstimated)
        Me.grpLooseWeight.Controls.Add(Me.rbLooseWeightUD)
        Me.grpLooseWeight.Controls.Add(Me.txtLooseWeight)
        Me.grpLooseWeight.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpLooseWeight.Location = New System.Drawing.Point(5, 105)
        Me.grpLooseWeight.Name = "grpLooseWeight"
        Me.grpLooseWeight.Size = New System.Drawing.Size(290, 85)
        Me.grpLooseWeight.TabIndex = 6
        Me.grpLooseWeight.TabStop = False
        Me.grpLooseWeight.Text = "Loose Unit Weight"
        '
        'rbLooseWeightEstimated
        '
        Me.rbLooseWeightEstimated.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLooseWeightEstimated.Location = New System.Drawing.Point(15, 50)
        Me.rbLooseWeightEstimated.Name = "rbLooseWeightEstimated"
        Me.rbLooseWeightEstimated.Size = New System.Drawing.Size(225, 24)
        Me.rbLooseWeightEstimated.TabIndex = 2
        Me.rbLooseWeightEstimated.Text = "Use Estimated Value of"
        '
        'rbLooseWeightUD
        '
        Me.rbLooseWeightUD.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLooseWeightUD.Location = New System.Drawing.Point(15, 20)
        Me.rbLooseWeightUD.Name = "rbLooseWeightUD"
        Me.rbLooseWeightUD.Size = New System.Drawing.Size(115, 24)
        Me.rbLooseWeightUD.TabIndex = 0
        Me.rbLooseWeightUD.Text = "User-Defined"
        '
        'txtLooseWeight
        '
        Me.txtLooseWeight.Location = New System.Drawing.Point(180, 20)
        Me.txtLooseWeight.Name = "txtLooseWeight"
        Me.txtLooseWeight.TabIndex = 1
        Me.txtLooseWeight.Text = ""
        Me.txtLooseWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboAggregateShape
        '
        Me.cboAggregateShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAggregateShape.Location = New System.Drawing.Point(140, 5)
        Me.cboAggregateShape.Name = "cboAggregateShape"
        Me.cboAggregateShape.Size = New System.Drawing.Size(146, 21)
        Me.cboAggregateShape.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(92, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Aggregate Shape"
        '
        'txtSpecificGravity
        '
        Me.txtSpecificGravity.Location = New System.Drawing.Point(185, 35)
        Me.txtSpecificGravity.Name = "txtSpecificGravity"
        Me.txtSpecificGravity.TabIndex = 3
        Me.txtSpecificGravity.Text = ""
        Me.txtSpecificGravity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCompactedWeight
        '
        Me.lblCompactedWeight.AutoSize = True
        Me.lblCompactedWeight.Location = New System.Drawing.Point(5, 70)
        Me.lblCompactedWeight.Name = "lblCompactedWeight"
        Me.lblCompactedWeight.Size = New System.Drawing.Size(124, 16)
        Me.lblCompactedWeight.TabIndex = 4
        Me.lblCompactedWeight.Text = "Compacted Unit Weight"
        '
        'txtCompactedWeight
        '
        Me.txtCompactedWeight.Location = New System.Drawing.Point(185, 65)
        Me.txtCompactedWeight.Name = "txtCompactedWeight"
        Me.txtCompactedWeight.TabIndex = 5
        Me.txtCompactedWeight.Text = ""
        Me.txtCompactedWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ttHelp.SetToolTip(Me.txtCompactedWeight, "ASTM C 29 rodded unit weight")
        '
        'TabPage3
        '
        Me.TabPage3.AutoScroll = True
        Me.TabPage3.Controls.Add(Me.rbUsePercentRetained)
        Me.TabPage3.Controls.Add(Me.rbUsePercentPassing)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Controls.Add(Me.chartSieves)
        Me.TabPage3.Controls.Add(Me.btnRevertSieves)
        Me.TabPage3.Controls.Add(Me.btnRemoveSieve)
        Me.TabPage3.Controls.Add(Me.grdSieves)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(722, 459)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Gradation"
        Me.TabPage3.Visible = False
        '
        'rbUsePercentRetained
        '
        Me.rbUsePercentRetained.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbUsePercentRetained.Location = New System.Drawing.Point(5, 30)
        Me.rbUsePercentRetained.Name = "rbUsePercentRetained"
        Me.rbUsePercentRetained.Size = New System.Drawing.Size(175, 24)
        Me.rbUsePercentRetained.TabIndex = 1
        Me.rbUsePercentRetained.Text = "Use Percent &Retained"
        '
        'rbUsePercentPassing
        '
        Me.rbUsePercentPassing.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbUsePercentPassing.Location = New System.Drawing.Point(5, 5)
        Me.rbUsePercentPassing.Name = "rbUsePercentPassing"
        Me.rbUsePercentPassing.Size = New System.Drawing.Size(185, 24)
        Me.rbUsePercentPassing.TabIndex = 0
        Me.rbUsePercentPassing.Text = "Use Percent &Passing"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.unitSieve)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.txtName)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.txtSieveSize)
        Me.GroupBox4.Controls.Add(Me.btnAddSieve)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(360, 5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(230, 145)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Add Sieve"
        '
        'unitSieve
        '
        Me.unitSieve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.unitSieve.Location = New System.Drawing.Point(120, 20)
        Me.unitSieve.Name = "unitSieve"
        Me.unitSieve.Size = New System.Drawing.Size(100, 21)
        Me.unitSieve.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(10, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Unit"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 90)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(85, 16)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Name (optional)"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(120, 85)
        Me.txtName.Name = "txtName"
        Me.txtName.TabIndex = 5
        Me.txtName.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "New Sieve Size"
        '
        'txtSieveSize
        '
        Me.txtSieveSize.Location = New System.Drawing.Point(120, 55)
        Me.txtSieveSize.Name = "txtSieveSize"
        Me.txtSieveSize.TabIndex = 3
        Me.txtSieveSize.Text = ""
        Me.txtSieveSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnAddSieve
        '
        Me.btnAddSieve.Enabled = False
        Me.btnAddSieve.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddSieve.Location = New System.Drawing.Point(120, 110)
        Me.btnAddSieve.Name = "btnAddSieve"
        Me.btnAddSieve.Size = New System.Drawing.Size(100, 25)
        Me.btnAddSieve.TabIndex = 6
        Me.btnAddSieve.Text = "Add"
        '
        'chartSieves
        '
        Me.chartSieves.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.chartSieves.BackColor = System.Drawing.SystemColors.Window
        Me.chartSieves.Location = New System.Drawing.Point(2, 225)
        Me.chartSieves.Name = "chartSieves"
        Me.chartSieves.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032"" UseAntiAliasedText=" & _
            """True""><StyleCollection><NamedStyle Name=""Area.default"" ParentName=""Control"" StyleD" & _
            "ata=""Border=None,Control,1;AlignVert=Top;"" /><NamedStyle Name=""Control"" ParentName=""" & _
            "Control.default"" StyleData=""Border=InsetBevel,Control,2;BackColor=Window;"" /><NamedS" & _
            "tyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;Align" & _
            "Vert=Center;"" /><NamedStyle Name=""Footer"" ParentName=""Control"" StyleData=""Border=Non" & _
            "e,Control,1;"" /><NamedStyle Name=""Header"" ParentName=""Control"" StyleData=""Border=Non" & _
            "e,Control,1;"" /><NamedStyle Name=""Legend"" ParentName=""Legend.default"" StyleData=""Bor" & _
            "der=Solid,Black,1;AlignHorz=General;AlignVert=Top;"" /><NamedStyle Name=""Area"" ParentN" & _
            "ame=""Area.default"" StyleData=""Border=None,Control,1;"" /><NamedStyle Name=""LabelStyle" & _
            "Default"" ParentName=""LabelStyleDefault.default"" /><NamedStyle Name=""LabelStyleDefau" & _
            "lt.default"" ParentName=""Control"" StyleData=""Border=None,Control,1;BackColor=Transpa" & _
            "rent;"" /><NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,Contro" & _
            "l,1;"" /><NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColor=Contro" & _
            "lText;Border=None,Control,1;BackColor=Control;"" /><NamedStyle Name=""Legend.default"" P" & _
            "arentName=""Control"" StyleData=""Border=None,Black,1;Wrap=False;AlignVert=Top;"" /><Name" & _
            "dStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Rotate270;AlignHorz=Near;F" & _
            "ont=Microsoft Sans Serif, 10pt;AlignVert=Center;"" /><NamedStyle Name=""AxisX"" ParentNa" & _
            "me=""Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;Font=Microsoft Sans Serif, 10p" & _
            "t;AlignVert=Bottom;"" /></StyleCollection><ChartGroupsCollection><ChartGroup Name=""Grou" & _
            "p1""><DataSerializer DefaultSet=""True""><DataSeriesCollection><DataSeriesSerializer><L" & _
            "ineStyle Color=""DarkGoldenrod"" /><SymbolStyle Color=""Coral"" Shape=""Box"" /><Series" & _
            "Label>series 0</SeriesLabel><X>1;2;3;4;5</X><Y>20;22;19;24;25</Y><DataTypes>Single;Sin" & _
            "gle;Double;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineS" & _
            "tyle Color=""DarkGray"" /><SymbolStyle Color=""CornflowerBlue"" Shape=""Dot"" /><SeriesLa" & _
            "bel>series 1</SeriesLabel><X>1;2;3;4;5</X><Y>8;12;10;12;15</Y><DataTypes>Single;Single" & _
            ";Double;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineStyl" & _
            "e Color=""DarkGreen"" /><SymbolStyle Color=""Cornsilk"" Shape=""Tri"" /><SeriesLabel>seri" & _
            "es 2</SeriesLabel><X>1;2;3;4;5</X><Y>10;16;17;15;23</Y><DataTypes>Single;Single;Double" & _
            ";Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineStyle Color" & _
            "=""DarkKhaki"" /><SymbolStyle Color=""Crimson"" Shape=""Diamond"" /><SeriesLabel>series 3" & _
            "</SeriesLabel><X>1;2;3;4;5</X><Y>16;19;15;22;18</Y><DataTypes>Single;Single;Double;Dou" & _
            "ble;Double</DataTypes></DataSeriesSerializer></DataSeriesCollection></DataSerializer></" & _
            "ChartGroup><ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsColl" & _
            "ection><Header Compass=""North"" /><Footer Compass=""South"" /><Legend Compass=""East"" Vi" & _
            "sible=""True"" /><ChartArea /><Axes><Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5" & _
            """ AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"" /" & _
            "><Axis Max=""25"" Min=""5"" UnitMajor=""5"" UnitMinor=""2.5"" AutoMajor=""True"" AutoMinor=""" & _
            "True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"" /><Axis Max=""0"" Min=""0"" UnitMa" & _
            "jor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""Tr" & _
            "ue"" Compass=""East"" /></Axes></Chart2DPropBag>"
        Me.chartSieves.Size = New System.Drawing.Size(717, 233)
        Me.chartSieves.TabIndex = 6
        Me.chartSieves.TabStop = False
        Me.chartSieves.UseDoubleBuffer = True
        '
        'btnRevertSieves
        '
        Me.btnRevertSieves.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRevertSieves.Location = New System.Drawing.Point(360, 190)
        Me.btnRevertSieves.Name = "btnRevertSieves"
        Me.btnRevertSieves.Size = New System.Drawing.Size(175, 30)
        Me.btnRevertSieves.TabIndex = 5
        Me.btnRevertSieves.Text = "Revert to default sieves"
        '
        'btnRemoveSieve
        '
        Me.btnRemoveSieve.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRemoveSieve.Location = New System.Drawing.Point(360, 155)
        Me.btnRemoveSieve.Name = "btnRemoveSieve"
        Me.btnRemoveSieve.Size = New System.Drawing.Size(175, 30)
        Me.btnRemoveSieve.TabIndex = 4
        Me.btnRemoveSieve.Text = "Remove selected sieve"
        '
        'grdSieves
        '
        Me.grdSieves.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.grdSieves.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdSieves.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdSieves.AutoClipboard = True
        Me.grdSieves.ColumnInfo = "4,2,0,0,0,95,Columns:0{Width:19;AllowSorting:False;AllowDragging:False;AllowResiz" & _
            "ing:False;AllowEditing:False;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:125;AllowSorting:False;Caption:""Sieve"";AllowDragging:Fa" & _
            "lse;AllowEditing:False;Style:""DataType:System.String;TextAlign:LeftCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:94;AllowSorting:False;Caption:""% Retained"";" & _
            "AllowDragging:False;Style:""DataType:System.String;TextAlign:RightCenter;"";StyleFixe" & _
            "d:""TextAlign:RightCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:85;AllowSorting:False;C" & _
            "aption:""% Passing"";AllowDragging:False;Style:""DataType:System.String;TextAlign:Righ" & _
            "tCenter;"";StyleFixed:""TextAlign:RightCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdSieves.ExtendLastCol = True
        Me.grdSieves.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.grdSieves.Location = New System.Drawing.Point(5, 55)
        Me.grdSieves.Name = "grdSieves"
        Me.grdSieves.Rows.Count = 1
        Me.grdSieves.Rows.DefaultSize = 19
        Me.grdSieves.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdSieves.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdSieves.ShowCursor = True
        Me.grdSieves.Size = New System.Drawing.Size(350, 165)
        Me.grdSieves.TabIndex = 2
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleDescription = "Add an aggregate."
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAdd.Location = New System.Drawing.Point(505, 5)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "&Add"
        '
        'btnRemove
        '
        Me.btnRemove.AccessibleDescription = "Remove the selected aggregate."
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRemove.Location = New System.Drawing.Point(505, 65)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.TabIndex = 2
        Me.btnRemove.Text = "&Remove"
        '
        'btnCopy
        '
        Me.btnCopy.AccessibleDescription = "Make a copy of the current aggregate."
        Me.btnCopy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCopy.Location = New System.Drawing.Point(505, 35)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.TabIndex = 4
        Me.btnCopy.Text = "&Copy"
        '
        'ttHelp
        '
        Me.ttHelp.ShowAlways = True
        '
        'ucAggregates
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.tabAggregate)
        Me.Controls.Add(Me.lvAggregates)
        Me.Name = "ucAggregates"
        Me.Size = New System.Drawing.Size(730, 645)
        Me.tabAggregate.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.grpLooseWeight.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.chartSieves, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSieves, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents lvAggregates As System.Windows.Forms.ListView
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSource As System.Windows.Forms.TextBox
    Friend WithEvents tabAggregate As System.Windows.Forms.TabControl
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblVoidsRatio As System.Windows.Forms.Label
    Friend WithEvents lblPackingDensity As System.Windows.Forms.Label
    Friend WithEvents txtVoidsRatio As System.Windows.Forms.TextBox
    Friend WithEvents txtPackingDensity As System.Windows.Forms.TextBox
    Friend WithEvents rbPackingEstimated As System.Windows.Forms.RadioButton
    Friend WithEvents rbPackingUD As System.Windows.Forms.RadioButton
    Friend WithEvents txtCompactedWeight As System.Windows.Forms.TextBox
    Friend WithEvents btnAddSieve As System.Windows.Forms.Button
    Friend WithEvents rbLooseWeightEstimated As System.Windows.Forms.RadioButton
    Friend WithEvents rbLooseWeightUD As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents cboAggregateShape As System.Windows.Forms.ComboBox
    Friend WithEvents txtSpecificGravity As System.Windows.Forms.TextBox
    Friend WithEvents btnRevertSieves As System.Windows.Forms.Button
    Friend WithEvents btnRemoveSieve As System.Windows.Forms.Button
    Friend WithEvents grdSieves As LORDATIX.GridEx
    Friend WithEvents txtLooseWeight As System.Windows.Forms.TextBox
    Friend WithEvents ttHelp As System.Windows.Forms.ToolTip
    Friend WithEvents lblCompactedWeight As System.Windows.Forms.Label
    Friend WithEvents grpLooseWeight As System.Windows.Forms.GroupBox
    Friend WithEvents lblSpecificGravity As System.Windows.Forms.Label
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents txtPDEstimated As System.Windows.Forms.TextBox
    Friend WithEvents chartSieves As LORDATIX.ChartEx
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents unitSieve As LORDATIX.Units.UnitControl
    Friend WithEvents txtVREstimated As System.Windows.Forms.TextBox
    Friend WithEvents txtSieveSize As System.Windows.Forms.TextBox
    Friend WithEvents rbUsePercentPassing As System.Windows.Forms.RadioButton
    Friend WithEvents rbUsePercentRetained As System.Windows.Forms.RadioButton

End Class
