Partial Class ucKBEntry
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtEntry As System.Windows.Forms.RichTextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtEntry = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'txtEntry
        '
        Me.txtEntry.BackColor = System.Drawing.Color.White
        Me.txtEntry.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEntry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEntry.ForeColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(96, Byte), Integer))
        Me.txtEntry.Location = New System.Drawing.Point(10, 10)
        Me.txtEntry.MaxLength = 100000
        Me.txtEntry.Name = "txtEntry"
        Me.txtEntry.ReadOnly = True
        Me.txtEntry.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtEntry.Size = New System.Drawing.Size(544, 380)
        Me.txtEntry.TabIndex = 1
        Me.txtEntry.Text = ""
        '
        'ucKBEntry
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.txtEntry)
        Me.DockPadding.All = 10
        Me.Name = "ucKBEntry"
        Me.Size = New System.Drawing.Size(564, 400)
        Me.ResumeLayout(False)

    End Sub

End Class
