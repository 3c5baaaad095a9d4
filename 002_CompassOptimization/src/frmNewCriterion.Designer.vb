Partial Class frmNewCriterion
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    Private WithEvents epName As System.Windows.Forms.ErrorProvider

    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents lblName As System.Windows.Forms.Label
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents rbCustom As System.Windows.Forms.RadioButton
    Private WithEvents rbShrinkage As System.Windows.Forms.RadioButton
    Private WithEvents rbStrength As System.Windows.Forms.RadioButton
    Private WithEvents rbSlump As System.Windows.Forms.RadioButton
    Private WithEvents rbCost As System.Windows.Forms.RadioButton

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbCustom = New System.Windows.Forms.RadioButton
        Me.rbShrinkage = New System.Windows.Forms.RadioButton
        Me.rbStrength = New System.Windows.Forms.RadioButton
        Me.rbSlump = New System.Windows.Forms.RadioButton
        Me.rbCost = New System.Windows.Forms.RadioButton
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.epName = New System.Windows.Forms.ErrorProvider
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(157, 185)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(62, 22)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnOK.Enabled = False
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(88, 185)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(62, 22)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "&OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbCustom)
        Me.GroupBox1.Controls.Add(Me.rbShrinkage)
        Me.GroupBox1.Controls.Add(Me.rbStrength)
        Me.GroupBox1.Controls.Add(Me.rbSlump)
        Me.GroupBox1.Controls.Add(Me.rbCost)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(233, 149)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Type"
        '
        'rbCustom
        '
        Me.rbCustom.Checked = True
        Me.rbCustom.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCustom.Location = New System.Drawing.Point(13, 117)
        Me.rbCustom.Name = "rbCustom"
        Me.rbCustom.Size = New System.Drawing.Size(147, 21)
        Me.rbCustom.TabIndex = 4
        Me.rbCustom.TabStop = True
        Me.rbCustom.Text = "C&ustom"
        '
        'rbShrinkage
        '
        Me.rbShrinkage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbShrinkage.Location = New System.Drawing.Point(13, 69)
        Me.rbShrinkage.Name = "rbShrinkage"
        Me.rbShrinkage.Size = New System.Drawing.Size(147, 21)
        Me.rbShrinkage.TabIndex = 2
        Me.rbShrinkage.Text = "Shrin&kage"
        '
        'rbStrength
        '
        Me.rbStrength.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStrength.Location = New System.Drawing.Point(13, 93)
        Me.rbStrength.Name = "rbStrength"
        Me.rbStrength.Size = New System.Drawing.Size(147, 21)
        Me.rbStrength.TabIndex = 3
        Me.rbStrength.Text = "S&trength"
        '
        'rbSlump
        '
        Me.rbSlump.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSlump.Location = New System.Drawing.Point(13, 45)
        Me.rbSlump.Name = "rbSlump"
        Me.rbSlump.Size = New System.Drawing.Size(190, 21)
        Me.rbSlump.TabIndex = 1
        Me.rbSlump.Text = "Slump"
        '
        'rbCost
        '
        Me.rbCost.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCost.Location = New System.Drawing.Point(13, 21)
        Me.rbCost.Name = "rbCost"
        Me.rbCost.Size = New System.Drawing.Size(147, 21)
        Me.rbCost.TabIndex = 0
        Me.rbCost.Text = "&Cost"
        '
        'lblName
        '
        Me.lblName.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(5, 164)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(34, 16)
        Me.lblName.TabIndex = 1
        Me.lblName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.txtName.Location = New System.Drawing.Point(64, 161)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(155, 20)
        Me.txtName.TabIndex = 2
        Me.txtName.Text = ""
        '
        'epName
        '
        Me.epName.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.epName.ContainerControl = Me
        '
        'frmNewCriterion
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(238, 211)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmNewCriterion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Criterion"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
