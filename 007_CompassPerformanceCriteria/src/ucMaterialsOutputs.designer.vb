<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMaterialsOutputs
    Inherits IContentControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbAdmixtures As System.Windows.Forms.RadioButton
    Friend WithEvents rbSCM As System.Windows.Forms.RadioButton
    Friend WithEvents rbAggregate As System.Windows.Forms.RadioButton
    Friend WithEvents rbCement As System.Windows.Forms.RadioButton
    Friend WithEvents rbWater As System.Windows.Forms.RadioButton
    Private WithEvents mnuContext As System.Windows.Forms.ContextMenu
    Private WithEvents mnuCut As System.Windows.Forms.MenuItem
    Private WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Private WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents pnlSplitContainer As System.Windows.Forms.Panel
    Friend WithEvents pnlRecommendations As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents pnlWarnings As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucMaterialsOutputs))
        Me.mnuContext = New System.Windows.Forms.ContextMenu
        Me.mnuCut = New System.Windows.Forms.MenuItem
        Me.mnuCopy = New System.Windows.Forms.MenuItem
        Me.mnuPaste = New System.Windows.Forms.MenuItem
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbAdmixtures = New System.Windows.Forms.RadioButton
        Me.rbSCM = New System.Windows.Forms.RadioButton
        Me.rbAggregate = New System.Windows.Forms.RadioButton
        Me.rbCement = New System.Windows.Forms.RadioButton
        Me.rbWater = New System.Windows.Forms.RadioButton
        Me.pnlSplitContainer = New System.Windows.Forms.Panel
        Me.pnlWarnings = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.pnlRecommendations = New System.Windows.Forms.Panel
        Me.GroupBox1.SuspendLayout()
        Me.pnlSplitContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuContext
        '
        Me.mnuContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste})
        '
        'mnuCut
        '
        Me.mnuCut.Index = 0
        Me.mnuCut.Text = "Cu&t"
        Me.mnuCut.Visible = False
        '
        'mnuCopy
        '
        Me.mnuCopy.Index = 1
        Me.mnuCopy.Text = "&Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Index = 2
        Me.mnuPaste.Text = "&Paste"
        Me.mnuPaste.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbAdmixtures)
        Me.GroupBox1.Controls.Add(Me.rbSCM)
        Me.GroupBox1.Controls.Add(Me.rbAggregate)
        Me.GroupBox1.Controls.Add(Me.rbCement)
        Me.GroupBox1.Controls.Add(Me.rbWater)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(710, 84)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        '
        'rbAdmixtures
        '
        Me.rbAdmixtures.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbAdmixtures.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbAdmixtures.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbAdmixtures.Image = CType(resources.GetObject("rbAdmixtures.Image"), System.Drawing.Image)
        Me.rbAdmixtures.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.rbAdmixtures.Location = New System.Drawing.Point(488, 16)
        Me.rbAdmixtures.Name = "rbAdmixtures"
        Me.rbAdmixtures.Size = New System.Drawing.Size(112, 60)
        Me.rbAdmixtures.TabIndex = 4
        Me.rbAdmixtures.Text = "Admixtures"
        Me.rbAdmixtures.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'rbSCM
        '
        Me.rbSCM.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbSCM.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbSCM.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSCM.Image = CType(resources.GetObject("rbSCM.Image"), System.Drawing.Image)
        Me.rbSCM.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.rbSCM.Location = New System.Drawing.Point(368, 16)
        Me.rbSCM.Name = "rbSCM"
        Me.rbSCM.Size = New System.Drawing.Size(112, 60)
        Me.rbSCM.TabIndex = 3
        Me.rbSCM.Text = "SCM"
        Me.rbSCM.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'rbAggregate
        '
        Me.rbAggregate.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbAggregate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbAggregate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbAggregate.Image = CType(resources.GetObject("rbAggregate.Image"), System.Drawing.Image)
        Me.rbAggregate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.rbAggregate.Location = New System.Drawing.Point(248, 16)
        Me.rbAggregate.Name = "rbAggregate"
        Me.rbAggregate.Size = New System.Drawing.Size(112, 60)
        Me.rbAggregate.TabIndex = 2
        Me.rbAggregate.Text = "Aggregate"
        Me.rbAggregate.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'rbCement
        '
        Me.rbCement.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbCement.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbCement.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbCement.Image = CType(resources.GetObject("rbCement.Image"), System.Drawing.Image)
        Me.rbCement.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.rbCement.Location = New System.Drawing.Point(128, 16)
        Me.rbCement.Name = "rbCement"
        Me.rbCement.Size = New System.Drawing.Size(112, 60)
        Me.rbCement.TabIndex = 1
        Me.rbCement.Text = "Cement"
        Me.rbCement.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'rbWater
        '
        Me.rbWater.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbWater.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbWater.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbWater.Image = CType(resources.GetObject("rbWater.Image"), System.Drawing.Image)
        Me.rbWater.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.rbWater.Location = New System.Drawing.Point(8, 16)
        Me.rbWater.Name = "rbWater"
        Me.rbWater.Size = New System.Drawing.Size(112, 60)
        Me.rbWater.TabIndex = 0
        Me.rbWater.TabStop = True
        Me.rbWater.Text = "Water"
        Me.rbWater.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'pnlSplitContainer
        '
        Me.pnlSplitContainer.Controls.Add(Me.pnlWarnings)
        Me.pnlSplitContainer.Controls.Add(Me.Splitter1)
        Me.pnlSplitContainer.Controls.Add(Me.pnlRecommendations)
        Me.pnlSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSplitContainer.Location = New System.Drawing.Point(0, 84)
        Me.pnlSplitContainer.Name = "pnlSplitContainer"
        Me.pnlSplitContainer.Size = New System.Drawing.Size(710, 476)
        Me.pnlSplitContainer.TabIndex = 13
        '
        'pnlWarnings
        '
        Me.pnlWarnings.AutoScroll = True
        Me.pnlWarnings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlWarnings.Location = New System.Drawing.Point(210, 0)
        Me.pnlWarnings.Name = "pnlWarnings"
        Me.pnlWarnings.Size = New System.Drawing.Size(500, 476)
        Me.pnlWarnings.TabIndex = 4
        '
        'Splitter1
        '
        Me.Splitter1.Enabled = False
        Me.Splitter1.Location = New System.Drawing.Point(200, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(10, 476)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'pnlRecommendations
        '
        Me.pnlRecommendations.AutoScroll = True
        Me.pnlRecommendations.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlRecommendations.Location = New System.Drawing.Point(0, 0)
        Me.pnlRecommendations.Name = "pnlRecommendations"
        Me.pnlRecommendations.Size = New System.Drawing.Size(200, 476)
        Me.pnlRecommendations.TabIndex = 0
        '
        'ucMaterialsOutputs
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.pnlSplitContainer)
        Me.Controls.Add(Me.GroupBox1)
        Me.DockPadding.Right = 2
        Me.Name = "ucMaterialsOutputs"
        Me.Size = New System.Drawing.Size(712, 560)
        Me.GroupBox1.ResumeLayout(False)
        Me.pnlSplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
