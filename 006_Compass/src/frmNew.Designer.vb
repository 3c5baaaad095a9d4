<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNew
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnCriteria As System.Windows.Forms.Button
    Friend WithEvents btnProportioning As System.Windows.Forms.Button
    Friend WithEvents btnGradation As System.Windows.Forms.Button
    Friend WithEvents btnOptimization As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnCriteria = New System.Windows.Forms.Button
        Me.btnGradation = New System.Windows.Forms.Button
        Me.btnProportioning = New System.Windows.Forms.Button
        Me.btnOptimization = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(155, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(65, 30)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        '
        'btnCriteria
        '
        Me.btnCriteria.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCriteria.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCriteria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCriteria.Location = New System.Drawing.Point(10, 10)
        Me.btnCriteria.Name = "btnCriteria"
        Me.btnCriteria.Size = New System.Drawing.Size(130, 30)
        Me.btnCriteria.TabIndex = 0
        Me.btnCriteria.Tag = "1"
        Me.btnCriteria.Text = "Mix &Expert"
        '
        'btnGradation
        '
        Me.btnGradation.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnGradation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnGradation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGradation.Location = New System.Drawing.Point(10, 50)
        Me.btnGradation.Name = "btnGradation"
        Me.btnGradation.Size = New System.Drawing.Size(130, 30)
        Me.btnGradation.TabIndex = 1
        Me.btnGradation.Tag = "3"
        Me.btnGradation.Text = "Aggregate &Gradation"
        '
        'btnProportioning
        '
        Me.btnProportioning.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnProportioning.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnProportioning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProportioning.Location = New System.Drawing.Point(10, 90)
        Me.btnProportioning.Name = "btnProportioning"
        Me.btnProportioning.Size = New System.Drawing.Size(130, 30)
        Me.btnProportioning.TabIndex = 2
        Me.btnProportioning.Tag = "4"
        Me.btnProportioning.Text = "Mix &Proportioning"
        '
        'btnOptimization
        '
        Me.btnOptimization.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOptimization.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOptimization.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOptimization.Location = New System.Drawing.Point(10, 130)
        Me.btnOptimization.Name = "btnOptimization"
        Me.btnOptimization.Size = New System.Drawing.Size(130, 30)
        Me.btnOptimization.TabIndex = 3
        Me.btnOptimization.Tag = "5"
        Me.btnOptimization.Text = "Mix &Optimization"
        '
        'frmNew
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(229, 166)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnOptimization)
        Me.Controls.Add(Me.btnProportioning)
        Me.Controls.Add(Me.btnGradation)
        Me.Controls.Add(Me.btnCriteria)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNew"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Project"
        Me.ResumeLayout(False)

    End Sub

End Class
