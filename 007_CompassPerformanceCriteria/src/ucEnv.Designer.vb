Partial Friend NotInheritable Class ucEnv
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
    Friend WithEvents lnkLocation As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkClimate As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkExposure As System.Windows.Forms.LinkLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lnkLocation = New System.Windows.Forms.LinkLabel
        Me.lnkClimate = New System.Windows.Forms.LinkLabel
        Me.lnkExposure = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'lnkLocation
        '
        Me.lnkLocation.AutoSize = True
        Me.lnkLocation.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkLocation.Location = New System.Drawing.Point(0, 0)
        Me.lnkLocation.Name = "lnkLocation"
        Me.lnkLocation.Size = New System.Drawing.Size(89, 27)
        Me.lnkLocation.TabIndex = 0
        Me.lnkLocation.TabStop = True
        Me.lnkLocation.Text = "Location"
        '
        'lnkClimate
        '
        Me.lnkClimate.AutoSize = True
        Me.lnkClimate.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkClimate.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkClimate.Location = New System.Drawing.Point(0, 27)
        Me.lnkClimate.Name = "lnkClimate"
        Me.lnkClimate.Size = New System.Drawing.Size(81, 27)
        Me.lnkClimate.TabIndex = 1
        Me.lnkClimate.TabStop = True
        Me.lnkClimate.Text = "Climate"
        '
        'lnkExposure
        '
        Me.lnkExposure.AutoSize = True
        Me.lnkExposure.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkExposure.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkExposure.Location = New System.Drawing.Point(0, 54)
        Me.lnkExposure.Name = "lnkExposure"
        Me.lnkExposure.Size = New System.Drawing.Size(99, 27)
        Me.lnkExposure.TabIndex = 2
        Me.lnkExposure.TabStop = True
        Me.lnkExposure.Text = "Exposure"
        '
        'ucEnv
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.lnkExposure)
        Me.Controls.Add(Me.lnkClimate)
        Me.Controls.Add(Me.lnkLocation)
        Me.Name = "ucEnv"
        Me.Size = New System.Drawing.Size(516, 480)
        Me.ResumeLayout(False)

    End Sub

End Class
