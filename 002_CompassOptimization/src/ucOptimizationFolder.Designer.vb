Partial Class ucOptimizationFolder
    Inherits IContentControl

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lnkDesirability As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkBatching As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkCriteria As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkAnalysis As System.Windows.Forms.LinkLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lnkDesirability = New System.Windows.Forms.LinkLabel
        Me.lnkBatching = New System.Windows.Forms.LinkLabel
        Me.lnkCriteria = New System.Windows.Forms.LinkLabel
        Me.lnkAnalysis = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'lnkDesirability
        '
        Me.lnkDesirability.AutoSize = True
        Me.lnkDesirability.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkDesirability.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkDesirability.Location = New System.Drawing.Point(0, 54)
        Me.lnkDesirability.Name = "lnkDesirability"
        Me.lnkDesirability.Size = New System.Drawing.Size(114, 27)
        Me.lnkDesirability.TabIndex = 5
        Me.lnkDesirability.TabStop = True
        Me.lnkDesirability.Text = "Desirability"
        '
        'lnkBatching
        '
        Me.lnkBatching.AutoSize = True
        Me.lnkBatching.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkBatching.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkBatching.Location = New System.Drawing.Point(0, 27)
        Me.lnkBatching.Name = "lnkBatching"
        Me.lnkBatching.Size = New System.Drawing.Size(92, 27)
        Me.lnkBatching.TabIndex = 4
        Me.lnkBatching.TabStop = True
        Me.lnkBatching.Text = "Batching"
        '
        'lnkCriteria
        '
        Me.lnkCriteria.AutoSize = True
        Me.lnkCriteria.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkCriteria.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkCriteria.Location = New System.Drawing.Point(0, 0)
        Me.lnkCriteria.Name = "lnkCriteria"
        Me.lnkCriteria.Size = New System.Drawing.Size(190, 27)
        Me.lnkCriteria.TabIndex = 3
        Me.lnkCriteria.TabStop = True
        Me.lnkCriteria.Text = "Mix Design Criteria"
        '
        'lnkAnalysis
        '
        Me.lnkAnalysis.AutoSize = True
        Me.lnkAnalysis.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkAnalysis.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkAnalysis.Location = New System.Drawing.Point(0, 81)
        Me.lnkAnalysis.Name = "lnkAnalysis"
        Me.lnkAnalysis.Size = New System.Drawing.Size(88, 27)
        Me.lnkAnalysis.TabIndex = 6
        Me.lnkAnalysis.TabStop = True
        Me.lnkAnalysis.Text = "Analysis"
        '
        'ucOptimizationFolder
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.lnkAnalysis)
        Me.Controls.Add(Me.lnkDesirability)
        Me.Controls.Add(Me.lnkBatching)
        Me.Controls.Add(Me.lnkCriteria)
        Me.Name = "ucOptimizationFolder"
        Me.Size = New System.Drawing.Size(312, 220)
        Me.ResumeLayout(False)

    End Sub

End Class
