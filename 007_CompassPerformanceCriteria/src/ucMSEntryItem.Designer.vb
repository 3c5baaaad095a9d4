<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMSEntryItem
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

    Friend WithEvents txtItem As LORDATIX.TextBoxEx
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtItem = New LORDATIX.TextBoxEx
        Me.SuspendLayout()
        '
        'txtItem
        '
        Me.txtItem.AutoSize = LORDATIX.TextBoxEx.eAutoSize.VertBounds
        Me.txtItem.BackColor = System.Drawing.SystemColors.Control
        Me.txtItem.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItem.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtItem.HideSelection = False
        Me.txtItem.Location = New System.Drawing.Point(0, 0)
        Me.txtItem.Multiline = True
        Me.txtItem.Name = "txtItem"
        Me.txtItem.ReadOnly = True
        Me.txtItem.Size = New System.Drawing.Size(276, 19)
        Me.txtItem.TabIndex = 4
        Me.txtItem.Text = ""
        '
        'ucMSEntryItem
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.txtItem)
        Me.Name = "ucMSEntryItem"
        Me.Size = New System.Drawing.Size(276, 152)
        Me.ResumeLayout(False)

    End Sub

End Class
