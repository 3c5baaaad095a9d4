Partial Class ucDeveloperOutput
    Inherits IContentControl

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFile = New System.Windows.Forms.Label
        Me.txtOutput = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblFile
        '
        Me.lblFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFile.Location = New System.Drawing.Point(0, 0)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(600, 20)
        Me.lblFile.TabIndex = 0
        '
        'txtOutput
        '
        Me.txtOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOutput.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.txtOutput.Location = New System.Drawing.Point(0, 20)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ReadOnly = True
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtOutput.Size = New System.Drawing.Size(600, 430)
        Me.txtOutput.TabIndex = 1
        Me.txtOutput.WordWrap = False
        '
        'ucDeveloperOutput
        '
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.lblFile)
        Me.Name = "ucDeveloperOutput"
        Me.Size = New System.Drawing.Size(600, 450)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
