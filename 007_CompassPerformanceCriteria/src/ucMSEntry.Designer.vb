Imports LORDATIX

Partial Class ucMSEntry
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

    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents txtTitle As TextBoxEx
    Friend WithEvents btnExpand As System.Windows.Forms.Button
    Friend WithEvents linkID As System.Windows.Forms.LinkLabel
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.linkID = New System.Windows.Forms.LinkLabel
        Me.btnExpand = New System.Windows.Forms.Button
        Me.txtTitle = New TextBoxEx
        Me.pnlTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.linkID)
        Me.pnlTitle.Controls.Add(Me.btnExpand)
        Me.pnlTitle.Controls.Add(Me.txtTitle)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(544, 100)
        Me.pnlTitle.TabIndex = 7
        '
        'linkID
        '
        Me.linkID.AutoSize = True
        Me.linkID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkID.Location = New System.Drawing.Point(0, 0)
        Me.linkID.Name = "linkID"
        Me.linkID.Size = New System.Drawing.Size(92, 18)
        Me.linkID.TabIndex = 0
        Me.linkID.TabStop = True
        Me.linkID.Text = "LinkLabel1123"
        Me.linkID.Visible = False
        '
        'btnExpand
        '
        Me.btnExpand.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExpand.BackColor = System.Drawing.SystemColors.Control
        Me.btnExpand.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExpand.Location = New System.Drawing.Point(468, 0)
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.TabIndex = 2
        Me.btnExpand.Text = "Button1"
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.AutoSize = TextBoxEx.eAutoSize.SingleLine
        Me.txtTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.HideSelection = False
        Me.txtTitle.Location = New System.Drawing.Point(40, 0)
        Me.txtTitle.Multiline = True
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.ReadOnly = True
        Me.txtTitle.Size = New System.Drawing.Size(425, 23)
        Me.txtTitle.TabIndex = 1
        Me.txtTitle.Text = ""
        '
        'ucMSEntry
        '
        Me.Controls.Add(Me.pnlTitle)
        Me.Name = "ucMSEntry"
        Me.Size = New System.Drawing.Size(544, 276)
        Me.pnlTitle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
