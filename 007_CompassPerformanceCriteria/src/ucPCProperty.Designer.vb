<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPCProperty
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

  Friend WithEvents txtDefinition As LORDATIX.TextBoxEx
  Friend WithEvents pnlTop As System.Windows.Forms.Panel
  Friend WithEvents lnkMore As System.Windows.Forms.LinkLabel
  Friend WithEvents sp1 As System.Windows.Forms.Splitter
  Friend WithEvents lnkProperty As System.Windows.Forms.LinkLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.txtDefinition = New LORDATIX.TextBoxEx
    Me.pnlTop = New System.Windows.Forms.Panel
    Me.lnkMore = New System.Windows.Forms.LinkLabel
    Me.sp1 = New System.Windows.Forms.Splitter
    Me.lnkProperty = New System.Windows.Forms.LinkLabel
    Me.pnlTop.SuspendLayout()
    Me.SuspendLayout()
    '
    'txtDefinition
    '
    Me.txtDefinition.AutoSize = LORDATIX.TextBoxEx.eAutoSize.Vertical
    Me.txtDefinition.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.txtDefinition.Dock = System.Windows.Forms.DockStyle.Top
    Me.txtDefinition.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtDefinition.HideSelection = False
    Me.txtDefinition.Location = New System.Drawing.Point(0, 50)
    Me.txtDefinition.Multiline = True
    Me.txtDefinition.Name = "txtDefinition"
    Me.txtDefinition.ReadOnly = True
    Me.txtDefinition.Size = New System.Drawing.Size(420, 105)
    Me.txtDefinition.TabIndex = 4
    Me.txtDefinition.Text = ""
    '
    'pnlTop
    '
    Me.pnlTop.BackColor = System.Drawing.Color.White
    Me.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.pnlTop.Controls.Add(Me.lnkMore)
    Me.pnlTop.Controls.Add(Me.sp1)
    Me.pnlTop.Controls.Add(Me.lnkProperty)
    Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.pnlTop.Location = New System.Drawing.Point(0, 0)
    Me.pnlTop.Name = "pnlTop"
    Me.pnlTop.Size = New System.Drawing.Size(420, 50)
    Me.pnlTop.TabIndex = 0
    '
    'lnkMore
    '
    Me.lnkMore.BackColor = System.Drawing.Color.White
    Me.lnkMore.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lnkMore.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lnkMore.LinkArea = New System.Windows.Forms.LinkArea(1, 9)
    Me.lnkMore.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
    Me.lnkMore.Location = New System.Drawing.Point(189, 0)
    Me.lnkMore.Name = "lnkMore"
    Me.lnkMore.Size = New System.Drawing.Size(229, 48)
    Me.lnkMore.TabIndex = 3
    Me.lnkMore.TabStop = True
    Me.lnkMore.Text = "(Read More)"
    '
    'sp1
    '
    Me.sp1.Enabled = False
    Me.sp1.Location = New System.Drawing.Point(186, 0)
    Me.sp1.Name = "sp1"
    Me.sp1.Size = New System.Drawing.Size(3, 48)
    Me.sp1.TabIndex = 2
    Me.sp1.TabStop = False
    '
    'lnkProperty
    '
    Me.lnkProperty.AutoSize = True
    Me.lnkProperty.Dock = System.Windows.Forms.DockStyle.Left
    Me.lnkProperty.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
    Me.lnkProperty.Location = New System.Drawing.Point(0, 0)
    Me.lnkProperty.Name = "lnkProperty"
    Me.lnkProperty.Size = New System.Drawing.Size(186, 22)
    Me.lnkProperty.TabIndex = 1
    Me.lnkProperty.TabStop = True
    Me.lnkProperty.Text = "LinkLabel1asdfasdfasdf"
    '
    'ucPCProperty
    '
    Me.Controls.Add(Me.txtDefinition)
    Me.Controls.Add(Me.pnlTop)
    Me.Name = "ucPCProperty"
    Me.Size = New System.Drawing.Size(420, 416)
    Me.pnlTop.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
