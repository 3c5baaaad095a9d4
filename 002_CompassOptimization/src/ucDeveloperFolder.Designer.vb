Partial Class ucDeveloperFolder
    Inherits IContentControl

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lnkStrengthWithData As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkShrinkage As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkStrengthNoData As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkOptimization As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkTrialBatches As System.Windows.Forms.LinkLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lnkStrengthWithData = New System.Windows.Forms.LinkLabel
        Me.lnkShrinkage = New System.Windows.Forms.LinkLabel
        Me.lnkStrengthNoData = New System.Windows.Forms.LinkLabel
        Me.lnkOptimization = New System.Windows.Forms.LinkLabel
        Me.lnkTrialBatches = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'lnkStrengthWithData
        '
        Me.lnkStrengthWithData.AutoSize = True
        Me.lnkStrengthWithData.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkStrengthWithData.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkStrengthWithData.Location = New System.Drawing.Point(0, 108)
        Me.lnkStrengthWithData.Name = "lnkStrengthWithData"
        Me.lnkStrengthWithData.TabIndex = 4
        Me.lnkStrengthWithData.TabStop = True
        Me.lnkStrengthWithData.Text = "Virtual Batching - Strength with Data"
        '
        'lnkShrinkage
        '
        Me.lnkShrinkage.AutoSize = True
        Me.lnkShrinkage.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkShrinkage.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkShrinkage.Location = New System.Drawing.Point(0, 81)
        Me.lnkShrinkage.Name = "lnkShrinkage"
        Me.lnkShrinkage.TabIndex = 3
        Me.lnkShrinkage.TabStop = True
        Me.lnkShrinkage.Text = "Virtual Batching - Shrinkage"
        '
        'lnkStrengthNoData
        '
        Me.lnkStrengthNoData.AutoSize = True
        Me.lnkStrengthNoData.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkStrengthNoData.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkStrengthNoData.Location = New System.Drawing.Point(0, 54)
        Me.lnkStrengthNoData.Name = "lnkStrengthNoData"
        Me.lnkStrengthNoData.TabIndex = 2
        Me.lnkStrengthNoData.TabStop = True
        Me.lnkStrengthNoData.Text = "Virtual Batching - Strength without Data"
        '
        'lnkOptimization
        '
        Me.lnkOptimization.AutoSize = True
        Me.lnkOptimization.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkOptimization.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkOptimization.Location = New System.Drawing.Point(0, 27)
        Me.lnkOptimization.Name = "lnkOptimization"
        Me.lnkOptimization.TabIndex = 1
        Me.lnkOptimization.TabStop = True
        Me.lnkOptimization.Text = "Optimization"
        '
        'lnkTrialBatches
        '
        Me.lnkTrialBatches.AutoSize = True
        Me.lnkTrialBatches.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkTrialBatches.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkTrialBatches.Location = New System.Drawing.Point(0, 0)
        Me.lnkTrialBatches.Name = "lnkTrialBatches"
        Me.lnkTrialBatches.TabIndex = 0
        Me.lnkTrialBatches.TabStop = True
        Me.lnkTrialBatches.Text = "Trial Batches"
        '
        'ucDeveloperFolder
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.lnkStrengthWithData)
        Me.Controls.Add(Me.lnkShrinkage)
        Me.Controls.Add(Me.lnkStrengthNoData)
        Me.Controls.Add(Me.lnkOptimization)
        Me.Controls.Add(Me.lnkTrialBatches)
        Me.Name = "ucDeveloperFolder"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
