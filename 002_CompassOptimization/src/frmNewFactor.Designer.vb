<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewFactor
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbWaterCement As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rbAdmixture As System.Windows.Forms.RadioButton
    Friend WithEvents rbSCM As System.Windows.Forms.RadioButton
    Friend WithEvents rbAggregate As System.Windows.Forms.RadioButton
    Friend WithEvents rbWaterCementitious As System.Windows.Forms.RadioButton
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents rbAir As System.Windows.Forms.RadioButton
    Friend WithEvents rbFiber As System.Windows.Forms.RadioButton
    Private WithEvents epName As System.Windows.Forms.ErrorProvider

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbFiber = New System.Windows.Forms.RadioButton
        Me.rbAir = New System.Windows.Forms.RadioButton
        Me.rbAdmixture = New System.Windows.Forms.RadioButton
        Me.rbSCM = New System.Windows.Forms.RadioButton
        Me.rbAggregate = New System.Windows.Forms.RadioButton
        Me.rbWaterCementitious = New System.Windows.Forms.RadioButton
        Me.rbWaterCement = New System.Windows.Forms.RadioButton
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.epName = New System.Windows.Forms.ErrorProvider
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(157, 229)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(62, 22)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Enabled = False
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(88, 229)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(62, 22)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "&OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbFiber)
        Me.GroupBox1.Controls.Add(Me.rbAir)
        Me.GroupBox1.Controls.Add(Me.rbAdmixture)
        Me.GroupBox1.Controls.Add(Me.rbSCM)
        Me.GroupBox1.Controls.Add(Me.rbAggregate)
        Me.GroupBox1.Controls.Add(Me.rbWaterCementitious)
        Me.GroupBox1.Controls.Add(Me.rbWaterCement)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(233, 197)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Factor Types"
        '
        'rbFiber
        '
        Me.rbFiber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbFiber.Location = New System.Drawing.Point(13, 117)
        Me.rbFiber.Name = "rbFiber"
        Me.rbFiber.Size = New System.Drawing.Size(147, 21)
        Me.rbFiber.TabIndex = 4
        Me.rbFiber.Text = "&Fiber or Other"
        '
        'rbAir
        '
        Me.rbAir.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAir.Location = New System.Drawing.Point(13, 69)
        Me.rbAir.Name = "rbAir"
        Me.rbAir.Size = New System.Drawing.Size(147, 21)
        Me.rbAir.TabIndex = 2
        Me.rbAir.Text = "&Air Content"
        '
        'rbAdmixture
        '
        Me.rbAdmixture.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAdmixture.Location = New System.Drawing.Point(13, 141)
        Me.rbAdmixture.Name = "rbAdmixture"
        Me.rbAdmixture.Size = New System.Drawing.Size(167, 21)
        Me.rbAdmixture.TabIndex = 5
        Me.rbAdmixture.Text = "Admi&xture (other than air)"
        '
        'rbSCM
        '
        Me.rbSCM.Checked = True
        Me.rbSCM.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSCM.Location = New System.Drawing.Point(13, 165)
        Me.rbSCM.Name = "rbSCM"
        Me.rbSCM.Size = New System.Drawing.Size(147, 20)
        Me.rbSCM.TabIndex = 6
        Me.rbSCM.TabStop = True
        Me.rbSCM.Text = "&SCM"
        '
        'rbAggregate
        '
        Me.rbAggregate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAggregate.Location = New System.Drawing.Point(13, 93)
        Me.rbAggregate.Name = "rbAggregate"
        Me.rbAggregate.Size = New System.Drawing.Size(147, 21)
        Me.rbAggregate.TabIndex = 3
        Me.rbAggregate.Text = "A&ggregate"
        '
        'rbWaterCementitious
        '
        Me.rbWaterCementitious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbWaterCementitious.Location = New System.Drawing.Point(13, 45)
        Me.rbWaterCementitious.Name = "rbWaterCementitious"
        Me.rbWaterCementitious.Size = New System.Drawing.Size(190, 21)
        Me.rbWaterCementitious.TabIndex = 1
        Me.rbWaterCementitious.Text = "Water to Ce&mentitous Ratio"
        '
        'rbWaterCement
        '
        Me.rbWaterCement.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbWaterCement.Location = New System.Drawing.Point(13, 21)
        Me.rbWaterCement.Name = "rbWaterCement"
        Me.rbWaterCement.Size = New System.Drawing.Size(147, 21)
        Me.rbWaterCement.TabIndex = 0
        Me.rbWaterCement.Text = "&Water to Cement Ratio"
        '
        'lblName
        '
        Me.lblName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(5, 208)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(34, 16)
        Me.lblName.TabIndex = 1
        Me.lblName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(64, 205)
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
        'frmNewFactor
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(238, 255)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmNewFactor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Factor"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
