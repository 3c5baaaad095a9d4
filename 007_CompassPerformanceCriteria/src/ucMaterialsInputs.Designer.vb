Partial Class ucMaterialsInputs
    Inherits Compass.PerformanceCriteria.IContentControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboFiber = New LORDATIX.ComboBoxEx
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboChemicalAdmixtures = New LORDATIX.ComboBoxEx
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkAirEntrainingAdmixtures = New System.Windows.Forms.CheckBox
        Me.chkPozzolans = New System.Windows.Forms.CheckBox
        Me.chkMetakaolin = New System.Windows.Forms.CheckBox
        Me.chkGGBFSlag = New System.Windows.Forms.CheckBox
        Me.cboFlyAsh = New LORDATIX.ComboBoxEx
        Me.cboCoarseType = New LORDATIX.ComboBoxEx
        Me.lblCoarseType = New System.Windows.Forms.Label
        Me.cboCement = New LORDATIX.ComboBoxEx
        Me.lblCement = New System.Windows.Forms.Label
        Me.cboWater = New LORDATIX.ComboBoxEx
        Me.lblWater = New System.Windows.Forms.Label
        Me.chkFume = New System.Windows.Forms.CheckBox
        Me.grpAggregate = New System.Windows.Forms.GroupBox
        Me.cboAbsorption = New LORDATIX.ComboBoxEx
        Me.lblAbsorption = New System.Windows.Forms.Label
        Me.chkImpurities = New System.Windows.Forms.CheckBox
        Me.chkRecycled = New System.Windows.Forms.CheckBox
        Me.chkMarginal = New System.Windows.Forms.CheckBox
        Me.cboAbrasion = New LORDATIX.ComboBoxEx
        Me.lblAbrasion = New System.Windows.Forms.Label
        Me.cboGradation = New LORDATIX.ComboBoxEx
        Me.lblGradation = New System.Windows.Forms.Label
        Me.cboMaxSize = New LORDATIX.ComboBoxEx
        Me.lblMaxSize = New System.Windows.Forms.Label
        Me.cboTexture = New LORDATIX.ComboBoxEx
        Me.lblTexture = New System.Windows.Forms.Label
        Me.cboParticles = New LORDATIX.ComboBoxEx
        Me.lblParticles = New System.Windows.Forms.Label
        Me.cboCoarseShape = New LORDATIX.ComboBoxEx
        Me.lblCoarseShape = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkFlyAsh = New System.Windows.Forms.CheckBox
        Me.cboIntermediateShape = New LORDATIX.ComboBoxEx
        Me.lblIntermediateShape = New System.Windows.Forms.Label
        Me.cboIntermediateType = New LORDATIX.ComboBoxEx
        Me.lblIntermediateType = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cboSandType = New LORDATIX.ComboBoxEx
        Me.lblSandType = New System.Windows.Forms.Label
        Me.grpAggregate.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboFiber
        '
        Me.cboFiber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboFiber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFiber.Enabled = False
        Me.cboFiber.Location = New System.Drawing.Point(120, 76)
        Me.cboFiber.Name = "cboFiber"
        Me.cboFiber.Size = New System.Drawing.Size(284, 21)
        Me.cboFiber.TabIndex = 4
        Me.cboFiber.TextAlign = System.Drawing.StringAlignment.Near
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Enabled = False
        Me.Label5.Location = New System.Drawing.Point(12, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Fiber Type"
        '
        'cboChemicalAdmixtures
        '
        Me.cboChemicalAdmixtures.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboChemicalAdmixtures.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChemicalAdmixtures.Location = New System.Drawing.Point(120, 44)
        Me.cboChemicalAdmixtures.Name = "cboChemicalAdmixtures"
        Me.cboChemicalAdmixtures.Size = New System.Drawing.Size(284, 21)
        Me.cboChemicalAdmixtures.TabIndex = 2
        Me.cboChemicalAdmixtures.TextAlign = System.Drawing.StringAlignment.Near
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Chemical Admixtures"
        '
        'chkAirEntrainingAdmixtures
        '
        Me.chkAirEntrainingAdmixtures.Location = New System.Drawing.Point(16, 16)
        Me.chkAirEntrainingAdmixtures.Name = "chkAirEntrainingAdmixtures"
        Me.chkAirEntrainingAdmixtures.Size = New System.Drawing.Size(204, 24)
        Me.chkAirEntrainingAdmixtures.TabIndex = 0
        Me.chkAirEntrainingAdmixtures.Text = "Air Entraining Admixtures"
        '
        'chkPozzolans
        '
        Me.chkPozzolans.Location = New System.Drawing.Point(16, 92)
        Me.chkPozzolans.Name = "chkPozzolans"
        Me.chkPozzolans.Size = New System.Drawing.Size(124, 24)
        Me.chkPozzolans.TabIndex = 3
        Me.chkPozzolans.Text = "&Natural Pozzolans"
        '
        'chkMetakaolin
        '
        Me.chkMetakaolin.Enabled = False
        Me.chkMetakaolin.Location = New System.Drawing.Point(16, 68)
        Me.chkMetakaolin.Name = "chkMetakaolin"
        Me.chkMetakaolin.TabIndex = 4
        Me.chkMetakaolin.Text = "&Metakaolin"
        '
        'chkGGBFSlag
        '
        Me.chkGGBFSlag.Location = New System.Drawing.Point(16, 40)
        Me.chkGGBFSlag.Name = "chkGGBFSlag"
        Me.chkGGBFSlag.TabIndex = 2
        Me.chkGGBFSlag.Text = "&GGBF Slag"
        '
        'cboFlyAsh
        '
        Me.cboFlyAsh.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboFlyAsh.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlyAsh.Location = New System.Drawing.Point(120, 16)
        Me.cboFlyAsh.Name = "cboFlyAsh"
        Me.cboFlyAsh.Size = New System.Drawing.Size(192, 21)
        Me.cboFlyAsh.TabIndex = 1
        Me.cboFlyAsh.TextAlign = System.Drawing.StringAlignment.Near
        '
        'cboCoarseType
        '
        Me.cboCoarseType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboCoarseType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCoarseType.Location = New System.Drawing.Point(148, 20)
        Me.cboCoarseType.Name = "cboCoarseType"
        Me.cboCoarseType.Size = New System.Drawing.Size(192, 21)
        Me.cboCoarseType.TabIndex = 1
        Me.cboCoarseType.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblCoarseType
        '
        Me.lblCoarseType.AutoSize = True
        Me.lblCoarseType.Location = New System.Drawing.Point(12, 24)
        Me.lblCoarseType.Name = "lblCoarseType"
        Me.lblCoarseType.Size = New System.Drawing.Size(29, 16)
        Me.lblCoarseType.TabIndex = 0
        Me.lblCoarseType.Text = "Type"
        '
        'cboCement
        '
        Me.cboCement.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboCement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCement.Location = New System.Drawing.Point(140, 32)
        Me.cboCement.Name = "cboCement"
        Me.cboCement.Size = New System.Drawing.Size(208, 21)
        Me.cboCement.TabIndex = 3
        Me.cboCement.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblCement
        '
        Me.lblCement.AutoSize = True
        Me.lblCement.Location = New System.Drawing.Point(8, 36)
        Me.lblCement.Name = "lblCement"
        Me.lblCement.Size = New System.Drawing.Size(72, 16)
        Me.lblCement.TabIndex = 2
        Me.lblCement.Text = "Cement Type"
        '
        'cboWater
        '
        Me.cboWater.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboWater.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWater.Location = New System.Drawing.Point(140, 4)
        Me.cboWater.Name = "cboWater"
        Me.cboWater.Size = New System.Drawing.Size(208, 21)
        Me.cboWater.TabIndex = 1
        Me.cboWater.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblWater
        '
        Me.lblWater.AutoSize = True
        Me.lblWater.Location = New System.Drawing.Point(8, 8)
        Me.lblWater.Name = "lblWater"
        Me.lblWater.Size = New System.Drawing.Size(63, 16)
        Me.lblWater.TabIndex = 0
        Me.lblWater.Text = "Water Type"
        '
        'chkFume
        '
        Me.chkFume.Enabled = False
        Me.chkFume.Location = New System.Drawing.Point(16, 120)
        Me.chkFume.Name = "chkFume"
        Me.chkFume.TabIndex = 5
        Me.chkFume.Text = "&Silica Fume"
        '
        'grpAggregate
        '
        Me.grpAggregate.Controls.Add(Me.cboAbsorption)
        Me.grpAggregate.Controls.Add(Me.lblAbsorption)
        Me.grpAggregate.Controls.Add(Me.chkImpurities)
        Me.grpAggregate.Controls.Add(Me.chkRecycled)
        Me.grpAggregate.Controls.Add(Me.chkMarginal)
        Me.grpAggregate.Controls.Add(Me.cboAbrasion)
        Me.grpAggregate.Controls.Add(Me.lblAbrasion)
        Me.grpAggregate.Controls.Add(Me.cboGradation)
        Me.grpAggregate.Controls.Add(Me.lblGradation)
        Me.grpAggregate.Controls.Add(Me.cboMaxSize)
        Me.grpAggregate.Controls.Add(Me.lblMaxSize)
        Me.grpAggregate.Controls.Add(Me.cboTexture)
        Me.grpAggregate.Controls.Add(Me.lblTexture)
        Me.grpAggregate.Controls.Add(Me.cboParticles)
        Me.grpAggregate.Controls.Add(Me.lblParticles)
        Me.grpAggregate.Controls.Add(Me.cboCoarseShape)
        Me.grpAggregate.Controls.Add(Me.lblCoarseShape)
        Me.grpAggregate.Controls.Add(Me.cboCoarseType)
        Me.grpAggregate.Controls.Add(Me.lblCoarseType)
        Me.grpAggregate.Location = New System.Drawing.Point(4, 124)
        Me.grpAggregate.Name = "grpAggregate"
        Me.grpAggregate.Size = New System.Drawing.Size(352, 352)
        Me.grpAggregate.TabIndex = 7
        Me.grpAggregate.TabStop = False
        Me.grpAggregate.Text = "Coarse Aggregate"
        '
        'cboAbsorption
        '
        Me.cboAbsorption.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboAbsorption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAbsorption.Location = New System.Drawing.Point(148, 228)
        Me.cboAbsorption.Name = "cboAbsorption"
        Me.cboAbsorption.Size = New System.Drawing.Size(192, 21)
        Me.cboAbsorption.TabIndex = 18
        Me.cboAbsorption.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblAbsorption
        '
        Me.lblAbsorption.AutoSize = True
        Me.lblAbsorption.Location = New System.Drawing.Point(12, 232)
        Me.lblAbsorption.Name = "lblAbsorption"
        Me.lblAbsorption.Size = New System.Drawing.Size(58, 16)
        Me.lblAbsorption.TabIndex = 17
        Me.lblAbsorption.Text = "Absorption"
        '
        'chkImpurities
        '
        Me.chkImpurities.Location = New System.Drawing.Point(16, 316)
        Me.chkImpurities.Name = "chkImpurities"
        Me.chkImpurities.Size = New System.Drawing.Size(204, 24)
        Me.chkImpurities.TabIndex = 16
        Me.chkImpurities.Text = "&Potential Impurities"
        '
        'chkRecycled
        '
        Me.chkRecycled.Location = New System.Drawing.Point(16, 288)
        Me.chkRecycled.Name = "chkRecycled"
        Me.chkRecycled.Size = New System.Drawing.Size(204, 24)
        Me.chkRecycled.TabIndex = 15
        Me.chkRecycled.Text = "&Recycled Aggregate"
        '
        'chkMarginal
        '
        Me.chkMarginal.Location = New System.Drawing.Point(16, 260)
        Me.chkMarginal.Name = "chkMarginal"
        Me.chkMarginal.Size = New System.Drawing.Size(204, 24)
        Me.chkMarginal.TabIndex = 14
        Me.chkMarginal.Text = "Marginal Aggregate"
        '
        'cboAbrasion
        '
        Me.cboAbrasion.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboAbrasion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAbrasion.Location = New System.Drawing.Point(148, 196)
        Me.cboAbrasion.Name = "cboAbrasion"
        Me.cboAbrasion.Size = New System.Drawing.Size(192, 21)
        Me.cboAbrasion.TabIndex = 13
        Me.cboAbrasion.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblAbrasion
        '
        Me.lblAbrasion.AutoSize = True
        Me.lblAbrasion.Location = New System.Drawing.Point(12, 200)
        Me.lblAbrasion.Name = "lblAbrasion"
        Me.lblAbrasion.Size = New System.Drawing.Size(114, 16)
        Me.lblAbrasion.TabIndex = 12
        Me.lblAbrasion.Text = "Los Angeles Abrasion"
        '
        'cboGradation
        '
        Me.cboGradation.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboGradation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGradation.Location = New System.Drawing.Point(148, 164)
        Me.cboGradation.Name = "cboGradation"
        Me.cboGradation.Size = New System.Drawing.Size(192, 21)
        Me.cboGradation.TabIndex = 11
        Me.cboGradation.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblGradation
        '
        Me.lblGradation.AutoSize = True
        Me.lblGradation.Location = New System.Drawing.Point(12, 168)
        Me.lblGradation.Name = "lblGradation"
        Me.lblGradation.Size = New System.Drawing.Size(54, 16)
        Me.lblGradation.TabIndex = 10
        Me.lblGradation.Text = "Gradation"
        '
        'cboMaxSize
        '
        Me.cboMaxSize.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboMaxSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxSize.Location = New System.Drawing.Point(148, 136)
        Me.cboMaxSize.Name = "cboMaxSize"
        Me.cboMaxSize.Size = New System.Drawing.Size(192, 21)
        Me.cboMaxSize.TabIndex = 9
        Me.cboMaxSize.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblMaxSize
        '
        Me.lblMaxSize.AutoSize = True
        Me.lblMaxSize.Location = New System.Drawing.Point(12, 140)
        Me.lblMaxSize.Name = "lblMaxSize"
        Me.lblMaxSize.Size = New System.Drawing.Size(78, 16)
        Me.lblMaxSize.TabIndex = 8
        Me.lblMaxSize.Text = "Maximum Size"
        '
        'cboTexture
        '
        Me.cboTexture.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboTexture.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTexture.Location = New System.Drawing.Point(148, 104)
        Me.cboTexture.Name = "cboTexture"
        Me.cboTexture.Size = New System.Drawing.Size(192, 21)
        Me.cboTexture.TabIndex = 7
        Me.cboTexture.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblTexture
        '
        Me.lblTexture.AutoSize = True
        Me.lblTexture.Location = New System.Drawing.Point(12, 108)
        Me.lblTexture.Name = "lblTexture"
        Me.lblTexture.Size = New System.Drawing.Size(43, 16)
        Me.lblTexture.TabIndex = 6
        Me.lblTexture.Text = "Texture"
        '
        'cboParticles
        '
        Me.cboParticles.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboParticles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParticles.Location = New System.Drawing.Point(148, 76)
        Me.cboParticles.Name = "cboParticles"
        Me.cboParticles.Size = New System.Drawing.Size(192, 21)
        Me.cboParticles.TabIndex = 5
        Me.cboParticles.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblParticles
        '
        Me.lblParticles.AutoSize = True
        Me.lblParticles.Location = New System.Drawing.Point(12, 80)
        Me.lblParticles.Name = "lblParticles"
        Me.lblParticles.Size = New System.Drawing.Size(102, 16)
        Me.lblParticles.TabIndex = 4
        Me.lblParticles.Text = "&Elongated Particles"
        '
        'cboCoarseShape
        '
        Me.cboCoarseShape.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboCoarseShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCoarseShape.Location = New System.Drawing.Point(148, 48)
        Me.cboCoarseShape.Name = "cboCoarseShape"
        Me.cboCoarseShape.Size = New System.Drawing.Size(192, 21)
        Me.cboCoarseShape.TabIndex = 3
        Me.cboCoarseShape.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblCoarseShape
        '
        Me.lblCoarseShape.AutoSize = True
        Me.lblCoarseShape.Location = New System.Drawing.Point(12, 52)
        Me.lblCoarseShape.Name = "lblCoarseShape"
        Me.lblCoarseShape.Size = New System.Drawing.Size(37, 16)
        Me.lblCoarseShape.TabIndex = 2
        Me.lblCoarseShape.Text = "Shape"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboFiber)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cboChemicalAdmixtures)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.chkAirEntrainingAdmixtures)
        Me.GroupBox1.Location = New System.Drawing.Point(380, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(412, 108)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Admixtures"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkFlyAsh)
        Me.GroupBox2.Controls.Add(Me.cboFlyAsh)
        Me.GroupBox2.Controls.Add(Me.chkFume)
        Me.GroupBox2.Controls.Add(Me.chkPozzolans)
        Me.GroupBox2.Controls.Add(Me.chkMetakaolin)
        Me.GroupBox2.Controls.Add(Me.chkGGBFSlag)
        Me.GroupBox2.Location = New System.Drawing.Point(380, 124)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(412, 152)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "SCM"
        '
        'chkFlyAsh
        '
        Me.chkFlyAsh.Location = New System.Drawing.Point(16, 16)
        Me.chkFlyAsh.Name = "chkFlyAsh"
        Me.chkFlyAsh.TabIndex = 0
        Me.chkFlyAsh.Text = "&Fly Ash"
        '
        'cboIntermediateShape
        '
        Me.cboIntermediateShape.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboIntermediateShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIntermediateShape.Location = New System.Drawing.Point(148, 52)
        Me.cboIntermediateShape.Name = "cboIntermediateShape"
        Me.cboIntermediateShape.Size = New System.Drawing.Size(192, 21)
        Me.cboIntermediateShape.TabIndex = 3
        Me.cboIntermediateShape.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblIntermediateShape
        '
        Me.lblIntermediateShape.AutoSize = True
        Me.lblIntermediateShape.Location = New System.Drawing.Point(16, 56)
        Me.lblIntermediateShape.Name = "lblIntermediateShape"
        Me.lblIntermediateShape.Size = New System.Drawing.Size(37, 16)
        Me.lblIntermediateShape.TabIndex = 2
        Me.lblIntermediateShape.Text = "Shape"
        '
        'cboIntermediateType
        '
        Me.cboIntermediateType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboIntermediateType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIntermediateType.Location = New System.Drawing.Point(148, 24)
        Me.cboIntermediateType.Name = "cboIntermediateType"
        Me.cboIntermediateType.Size = New System.Drawing.Size(192, 21)
        Me.cboIntermediateType.TabIndex = 1
        Me.cboIntermediateType.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblIntermediateType
        '
        Me.lblIntermediateType.AutoSize = True
        Me.lblIntermediateType.Location = New System.Drawing.Point(16, 28)
        Me.lblIntermediateType.Name = "lblIntermediateType"
        Me.lblIntermediateType.Size = New System.Drawing.Size(29, 16)
        Me.lblIntermediateType.TabIndex = 0
        Me.lblIntermediateType.Text = "Type"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cboIntermediateShape)
        Me.GroupBox3.Controls.Add(Me.lblIntermediateShape)
        Me.GroupBox3.Controls.Add(Me.cboIntermediateType)
        Me.GroupBox3.Controls.Add(Me.lblIntermediateType)
        Me.GroupBox3.Location = New System.Drawing.Point(396, 400)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(352, 88)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Intermediate Aggregate"
        Me.GroupBox3.Visible = False
        '
        'cboSandType
        '
        Me.cboSandType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboSandType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSandType.Location = New System.Drawing.Point(140, 60)
        Me.cboSandType.Name = "cboSandType"
        Me.cboSandType.Size = New System.Drawing.Size(208, 21)
        Me.cboSandType.TabIndex = 5
        Me.cboSandType.TextAlign = System.Drawing.StringAlignment.Near
        '
        'lblSandType
        '
        Me.lblSandType.AutoSize = True
        Me.lblSandType.Location = New System.Drawing.Point(8, 64)
        Me.lblSandType.Name = "lblSandType"
        Me.lblSandType.Size = New System.Drawing.Size(110, 16)
        Me.lblSandType.TabIndex = 4
        Me.lblSandType.Text = "&Fine Aggregate Type"
        '
        'ucMaterialsInputs
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.cboSandType)
        Me.Controls.Add(Me.lblSandType)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpAggregate)
        Me.Controls.Add(Me.cboCement)
        Me.Controls.Add(Me.lblCement)
        Me.Controls.Add(Me.cboWater)
        Me.Controls.Add(Me.lblWater)
        Me.Name = "ucMaterialsInputs"
        Me.Size = New System.Drawing.Size(800, 540)
        Me.grpAggregate.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboWater As LORDATIX.ComboBoxEx
    Friend WithEvents lblWater As System.Windows.Forms.Label
    Friend WithEvents cboFiber As LORDATIX.ComboBoxEx
    Friend WithEvents cboCement As LORDATIX.ComboBoxEx
    Friend WithEvents lblCement As System.Windows.Forms.Label
    Friend WithEvents chkAirEntrainingAdmixtures As System.Windows.Forms.CheckBox
    Friend WithEvents chkFume As System.Windows.Forms.CheckBox
    Friend WithEvents chkPozzolans As System.Windows.Forms.CheckBox
    Friend WithEvents chkMetakaolin As System.Windows.Forms.CheckBox
    Friend WithEvents chkGGBFSlag As System.Windows.Forms.CheckBox
    Friend WithEvents cboFlyAsh As LORDATIX.ComboBoxEx
    Friend WithEvents cboChemicalAdmixtures As LORDATIX.ComboBoxEx
    Friend WithEvents grpAggregate As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkMarginal As System.Windows.Forms.CheckBox
    Friend WithEvents cboAbrasion As LORDATIX.ComboBoxEx
    Friend WithEvents lblAbrasion As System.Windows.Forms.Label
    Friend WithEvents cboGradation As LORDATIX.ComboBoxEx
    Friend WithEvents lblGradation As System.Windows.Forms.Label
    Friend WithEvents cboMaxSize As LORDATIX.ComboBoxEx
    Friend WithEvents lblMaxSize As System.Windows.Forms.Label
    Friend WithEvents cboTexture As LORDATIX.ComboBoxEx
    Friend WithEvents lblTexture As System.Windows.Forms.Label
    Friend WithEvents cboParticles As LORDATIX.ComboBoxEx
    Friend WithEvents lblParticles As System.Windows.Forms.Label
    Friend WithEvents chkFlyAsh As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cboSandType As LORDATIX.ComboBoxEx
    Friend WithEvents lblSandType As System.Windows.Forms.Label
    Friend WithEvents cboCoarseType As LORDATIX.ComboBoxEx
    Friend WithEvents lblCoarseType As System.Windows.Forms.Label
    Friend WithEvents cboCoarseShape As LORDATIX.ComboBoxEx
    Friend WithEvents lblCoarseShape As System.Windows.Forms.Label
    Friend WithEvents cboIntermediateShape As LORDATIX.ComboBoxEx
    Friend WithEvents lblIntermediateShape As System.Windows.Forms.Label
    Friend WithEvents cboIntermediateType As LORDATIX.ComboBoxEx
    Friend WithEvents lblIntermediateType As System.Windows.Forms.Label
    Friend WithEvents chkRecycled As System.Windows.Forms.CheckBox
    Friend WithEvents chkImpurities As System.Windows.Forms.CheckBox
    Friend WithEvents lblAbsorption As System.Windows.Forms.Label
    Friend WithEvents cboAbsorption As LORDATIX.ComboBoxEx
End Class
