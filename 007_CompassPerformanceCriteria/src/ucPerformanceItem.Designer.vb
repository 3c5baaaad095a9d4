<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPerformanceItem
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.pnlContent = New System.Windows.Forms.Panel
    Me.txtTitle = New System.Windows.Forms.TextBox
    Me.pnlContent.SuspendLayout()
    Me.SuspendLayout()
    '
    'pnlContent
    '
    Me.pnlContent.Controls.Add(Me.txtTitle)
    Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlContent.Location = New System.Drawing.Point(0, 0)
    Me.pnlContent.Name = "pnlContent"
    Me.pnlContent.Size = New System.Drawing.Size(576, 372)
    Me.pnlContent.TabIndex = 0
    '
    'txtTitle
    '
    Me.txtTitle.BackColor = System.Drawing.SystemColors.Menu
    Me.txtTitle.Dock = System.Windows.Forms.DockStyle.Top
    Me.txtTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtTitle.ForeColor = System.Drawing.SystemColors.MenuText
    Me.txtTitle.Location = New System.Drawing.Point(0, 0)
    Me.txtTitle.Name = "txtTitle"
    Me.txtTitle.ReadOnly = True
    Me.txtTitle.Size = New System.Drawing.Size(576, 26)
    Me.txtTitle.TabIndex = 10
    Me.txtTitle.Text = ""
    '
    'ucPerformanceItem
    '
    Me.Controls.Add(Me.pnlContent)
    Me.Name = "ucPerformanceItem"
    Me.Size = New System.Drawing.Size(576, 372)
    Me.pnlContent.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
