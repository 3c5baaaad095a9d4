Partial Class Start2
    Inherits System.Windows.Forms.UserControl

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents navbProjects As vbAccelerator.Components.Controls.acclExplorerBar
    Friend WithEvents imlNavBar As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ucKBEntry As Compass.ucKBEntry
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Start2))
        Me.navbProjects = New vbAccelerator.Components.Controls.acclExplorerBar
        Me.imlNavBar = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ucKBEntry = New Compass.ucKBEntry
        Me.SuspendLayout()
        '
        'navbProjects
        '
        Me.navbProjects.AnimateStateChanges = False
        Me.navbProjects.BackColor = System.Drawing.SystemColors.Control
        Me.navbProjects.BackColorEnd = System.Drawing.SystemColors.AppWorkspace
        Me.navbProjects.BackColorStart = System.Drawing.SystemColors.AppWorkspace
        Me.navbProjects.Dock = System.Windows.Forms.DockStyle.Left
        Me.navbProjects.DrawingStyle = vbAccelerator.Components.Controls.ExplorerBarDrawingStyle.XPExplorer
        Me.navbProjects.ImageList = Me.imlNavBar
        Me.navbProjects.Location = New System.Drawing.Point(0, 0)
        Me.navbProjects.Mode = vbAccelerator.Components.Controls.ExplorerBarMode.Vertical_Two
        Me.navbProjects.Name = "navbProjects"
        Me.navbProjects.Redraw = True
        Me.navbProjects.ShowFocusRect = True
        Me.navbProjects.Size = New System.Drawing.Size(250, 544)
        Me.navbProjects.TabIndex = 0
        Me.navbProjects.TitleImageList = Nothing
        Me.navbProjects.ToolTip = Nothing
        '
        'imlNavBar
        '
        Me.imlNavBar.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlNavBar.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlNavBar.ImageStream = CType(resources.GetObject("imlNavBar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlNavBar.TransparentColor = System.Drawing.Color.Transparent
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'ucKBEntry
        '
        Me.ucKBEntry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucKBEntry.Location = New System.Drawing.Point(250, 0)
        Me.ucKBEntry.Name = "ucKBEntry"
        Me.ucKBEntry.Size = New System.Drawing.Size(526, 544)
        Me.ucKBEntry.TabIndex = 1
        '
        'Start2
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.ucKBEntry)
        Me.Controls.Add(Me.navbProjects)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "Start2"
        Me.Size = New System.Drawing.Size(776, 544)
        Me.ResumeLayout(False)

    End Sub

End Class
