Imports System.Windows.Forms
Partial Class ucTrialBatchesFolder
    Inherits IContentControl

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lnkAnalysis As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkMaterials As System.Windows.Forms.LinkLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lnkAnalysis = New System.Windows.Forms.LinkLabel
        Me.lnkMaterials = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'lnkAnalysis
        '
        Me.lnkAnalysis.AutoSize = True
        Me.lnkAnalysis.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkAnalysis.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkAnalysis.Location = New System.Drawing.Point(0, 27)
        Me.lnkAnalysis.Name = "lnkAnalysis"
        Me.lnkAnalysis.Size = New System.Drawing.Size(88, 27)
        Me.lnkAnalysis.TabIndex = 4
        Me.lnkAnalysis.TabStop = True
        Me.lnkAnalysis.Text = "Analysis"
        '
        'lnkMaterials
        '
        Me.lnkMaterials.AutoSize = True
        Me.lnkMaterials.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkMaterials.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkMaterials.Location = New System.Drawing.Point(0, 0)
        Me.lnkMaterials.Name = "lnkMaterials"
        Me.lnkMaterials.Size = New System.Drawing.Size(95, 27)
        Me.lnkMaterials.TabIndex = 3
        Me.lnkMaterials.TabStop = True
        Me.lnkMaterials.Text = "Materials"
        '
        'ucTrialBatchesFolder
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.lnkAnalysis)
        Me.Controls.Add(Me.lnkMaterials)
        Me.Name = "ucTrialBatchesFolder"
        Me.ResumeLayout(False)

    End Sub

End Class
