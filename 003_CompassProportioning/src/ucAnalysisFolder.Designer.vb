Partial Class ucAnalysisFolder
    Inherits IContentControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lnkWater As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkInitial As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkRefined As System.Windows.Forms.LinkLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lnkWater = New System.Windows.Forms.LinkLabel()
        Me.lnkInitial = New System.Windows.Forms.LinkLabel()
        Me.lnkRefined = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'lnkWater
        '
        Me.lnkWater.AutoSize = True
        Me.lnkWater.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkWater.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkWater.Location = New System.Drawing.Point(0, 27)
        Me.lnkWater.Name = "lnkWater"
        Me.lnkWater.Size = New System.Drawing.Size(190, 27)
        Me.lnkWater.TabIndex = 6
        Me.lnkWater.TabStop = True
        Me.lnkWater.Text = "Water Adjustments"
        '
        'lnkInitial
        '
        Me.lnkInitial.AutoSize = True
        Me.lnkInitial.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkInitial.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkInitial.Location = New System.Drawing.Point(0, 0)
        Me.lnkInitial.Name = "lnkInitial"
        Me.lnkInitial.Size = New System.Drawing.Size(214, 27)
        Me.lnkInitial.TabIndex = 5
        Me.lnkInitial.TabStop = True
        Me.lnkInitial.Text = "Initial Mix Proportions"
        '
        'lnkRefined
        '
        Me.lnkRefined.AutoSize = True
        Me.lnkRefined.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkRefined.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkRefined.Location = New System.Drawing.Point(0, 54)
        Me.lnkRefined.Name = "lnkRefined"
        Me.lnkRefined.Size = New System.Drawing.Size(238, 27)
        Me.lnkRefined.TabIndex = 7
        Me.lnkRefined.TabStop = True
        Me.lnkRefined.Text = "Refined Mix Proportions"
        '
        'ucAnalysisFolder
        '
        Me.Controls.Add(Me.lnkRefined)
        Me.Controls.Add(Me.lnkWater)
        Me.Controls.Add(Me.lnkInitial)
        Me.Name = "ucAnalysisFolder"
        Me.Size = New System.Drawing.Size(464, 312)
        Me.ResumeLayout(False)

    End Sub
End Class
