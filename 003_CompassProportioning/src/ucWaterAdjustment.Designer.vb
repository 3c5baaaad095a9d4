Partial Friend NotInheritable Class ucWaterAdjustment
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

    Private WithEvents trbSlider As System.Windows.Forms.TrackBar
    Friend WithEvents lblMaximum As System.Windows.Forms.Label
    Friend WithEvents lblMinimum As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.trbSlider = New System.Windows.Forms.TrackBar()
        Me.lblMaximum = New System.Windows.Forms.Label()
        Me.lblMinimum = New System.Windows.Forms.Label()
        CType(Me.trbSlider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trbSlider
        '
        Me.trbSlider.AutoSize = False
        Me.trbSlider.BackColor = System.Drawing.SystemColors.Control
        Me.trbSlider.Dock = System.Windows.Forms.DockStyle.Top
        Me.trbSlider.LargeChange = 1
        Me.trbSlider.Location = New System.Drawing.Point(0, 0)
        Me.trbSlider.Maximum = 5
        Me.trbSlider.Minimum = -5
        Me.trbSlider.Name = "trbSlider"
        Me.trbSlider.Size = New System.Drawing.Size(672, 25)
        Me.trbSlider.TabIndex = 15
        Me.trbSlider.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lblMaximum
        '
        Me.lblMaximum.AutoSize = True
        Me.lblMaximum.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblMaximum.Location = New System.Drawing.Point(646, 25)
        Me.lblMaximum.Name = "lblMaximum"
        Me.lblMaximum.Size = New System.Drawing.Size(26, 16)
        Me.lblMaximum.TabIndex = 17
        Me.lblMaximum.Text = "Max"
        '
        'lblMinimum
        '
        Me.lblMinimum.AutoSize = True
        Me.lblMinimum.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMinimum.Location = New System.Drawing.Point(0, 25)
        Me.lblMinimum.Name = "lblMinimum"
        Me.lblMinimum.Size = New System.Drawing.Size(22, 16)
        Me.lblMinimum.TabIndex = 18
        Me.lblMinimum.Text = "Min"
        Me.lblMinimum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ucWaterAdjustment
        '
        Me.Controls.Add(Me.lblMinimum)
        Me.Controls.Add(Me.lblMaximum)
        Me.Controls.Add(Me.trbSlider)
        Me.Name = "ucWaterAdjustment"
        Me.Size = New System.Drawing.Size(672, 52)
        CType(Me.trbSlider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
