Partial Class ucDesirability
    Inherits IContentControl

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tabCriteria As System.Windows.Forms.TabControl
    Friend WithEvents lblMessage As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabCriteria = New System.Windows.Forms.TabControl
        Me.lblMessage = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'tabCriteria
        '
        Me.tabCriteria.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabCriteria.Location = New System.Drawing.Point(0, 0)
        Me.tabCriteria.Name = "tabCriteria"
        Me.tabCriteria.SelectedIndex = 0
        Me.tabCriteria.Size = New System.Drawing.Size(600, 450)
        Me.tabCriteria.TabIndex = 0
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.TabIndex = 1
        Me.lblMessage.Text = "No mix design criteria are selected."
        Me.lblMessage.Visible = False
        '
        'ucDesirability
        '
        Me.Controls.Add(Me.tabCriteria)
        Me.Controls.Add(Me.lblMessage)
        Me.Name = "ucDesirability"
        Me.Size = New System.Drawing.Size(600, 450)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
