Partial Class ucCementitious
    Inherits Compass.Proportioning.IContentControl

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents grpSCM1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSCM1Content As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSCM1Name As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSCM1SpecificGravity As System.Windows.Forms.TextBox
    Friend WithEvents chkSCM1Enabled As System.Windows.Forms.CheckBox
    Friend WithEvents txtCementSpecificGravity As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSCM2Content As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSCM2Name As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSCM2SpecificGravity As System.Windows.Forms.TextBox
    Friend WithEvents chkSCM2Enabled As System.Windows.Forms.CheckBox
    Friend WithEvents grpSCM2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboSCMContentUnit As System.Windows.Forms.ComboBox
    Friend WithEvents lblSCM1ContentUnit As System.Windows.Forms.Label
    Friend WithEvents lblSCM2ContentUnit As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpSCM1 = New System.Windows.Forms.GroupBox
        Me.lblSCM1ContentUnit = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSCM1Content = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtSCM1Name = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSCM1SpecificGravity = New System.Windows.Forms.TextBox
        Me.chkSCM1Enabled = New System.Windows.Forms.CheckBox
        Me.txtCementSpecificGravity = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSCM2Content = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSCM2Name = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtSCM2SpecificGravity = New System.Windows.Forms.TextBox
        Me.chkSCM2Enabled = New System.Windows.Forms.CheckBox
        Me.grpSCM2 = New System.Windows.Forms.GroupBox
        Me.lblSCM2ContentUnit = New System.Windows.Forms.Label
        Me.cboSCMContentUnit = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.grpSCM1.SuspendLayout()
        Me.grpSCM2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpSCM1
        '
        Me.grpSCM1.Controls.Add(Me.lblSCM1ContentUnit)
        Me.grpSCM1.Controls.Add(Me.Label2)
        Me.grpSCM1.Controls.Add(Me.txtSCM1Content)
        Me.grpSCM1.Controls.Add(Me.Label10)
        Me.grpSCM1.Controls.Add(Me.txtSCM1Name)
        Me.grpSCM1.Controls.Add(Me.Label1)
        Me.grpSCM1.Controls.Add(Me.txtSCM1SpecificGravity)
        Me.grpSCM1.Controls.Add(Me.chkSCM1Enabled)
        Me.grpSCM1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpSCM1.Location = New System.Drawing.Point(5, 75)
        Me.grpSCM1.Name = "grpSCM1"
        Me.grpSCM1.Size = New System.Drawing.Size(470, 145)
        Me.grpSCM1.TabIndex = 4
        Me.grpSCM1.TabStop = False
        Me.grpSCM1.Text = "SCM 1"
        '
        'lblSCM1ContentUnit
        '
        Me.lblSCM1ContentUnit.Location = New System.Drawing.Point(225, 80)
        Me.lblSCM1ContentUnit.Name = "lblSCM1ContentUnit"
        Me.lblSCM1ContentUnit.Size = New System.Drawing.Size(230, 16)
        Me.lblSCM1ContentUnit.TabIndex = 5
        Me.lblSCM1ContentUnit.Text = "Content"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Content"
        '
        'txtSCM1Content
        '
        Me.txtSCM1Content.Location = New System.Drawing.Point(135, 75)
        Me.txtSCM1Content.Name = "txtSCM1Content"
        Me.txtSCM1Content.Size = New System.Drawing.Size(85, 20)
        Me.txtSCM1Content.TabIndex = 4
        Me.txtSCM1Content.Text = ""
        Me.txtSCM1Content.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(15, 110)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 16)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Specific Gravity"
        '
        'txtSCM1Name
        '
        Me.txtSCM1Name.Location = New System.Drawing.Point(135, 45)
        Me.txtSCM1Name.Name = "txtSCM1Name"
        Me.txtSCM1Name.Size = New System.Drawing.Size(325, 20)
        Me.txtSCM1Name.TabIndex = 2
        Me.txtSCM1Name.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "SCM Name"
        '
        'txtSCM1SpecificGravity
        '
        Me.txtSCM1SpecificGravity.Location = New System.Drawing.Point(135, 105)
        Me.txtSCM1SpecificGravity.Name = "txtSCM1SpecificGravity"
        Me.txtSCM1SpecificGravity.Size = New System.Drawing.Size(85, 20)
        Me.txtSCM1SpecificGravity.TabIndex = 7
        Me.txtSCM1SpecificGravity.Text = ""
        Me.txtSCM1SpecificGravity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkSCM1Enabled
        '
        Me.chkSCM1Enabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSCM1Enabled.Location = New System.Drawing.Point(15, 20)
        Me.chkSCM1Enabled.Name = "chkSCM1Enabled"
        Me.chkSCM1Enabled.TabIndex = 0
        Me.chkSCM1Enabled.Text = "Enabled"
        '
        'txtCementSpecificGravity
        '
        Me.txtCementSpecificGravity.Location = New System.Drawing.Point(185, 10)
        Me.txtCementSpecificGravity.Name = "txtCementSpecificGravity"
        Me.txtCementSpecificGravity.TabIndex = 1
        Me.txtCementSpecificGravity.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(165, 23)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Cement Specific Gravity"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Content"
        '
        'txtSCM2Content
        '
        Me.txtSCM2Content.Location = New System.Drawing.Point(135, 75)
        Me.txtSCM2Content.Name = "txtSCM2Content"
        Me.txtSCM2Content.Size = New System.Drawing.Size(85, 20)
        Me.txtSCM2Content.TabIndex = 4
        Me.txtSCM2Content.Text = ""
        Me.txtSCM2Content.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Specific Gravity"
        '
        'txtSCM2Name
        '
        Me.txtSCM2Name.Location = New System.Drawing.Point(135, 45)
        Me.txtSCM2Name.Name = "txtSCM2Name"
        Me.txtSCM2Name.Size = New System.Drawing.Size(325, 20)
        Me.txtSCM2Name.TabIndex = 2
        Me.txtSCM2Name.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "SCM Name"
        '
        'txtSCM2SpecificGravity
        '
        Me.txtSCM2SpecificGravity.Location = New System.Drawing.Point(135, 105)
        Me.txtSCM2SpecificGravity.Name = "txtSCM2SpecificGravity"
        Me.txtSCM2SpecificGravity.Size = New System.Drawing.Size(85, 20)
        Me.txtSCM2SpecificGravity.TabIndex = 7
        Me.txtSCM2SpecificGravity.Text = ""
        Me.txtSCM2SpecificGravity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkSCM2Enabled
        '
        Me.chkSCM2Enabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSCM2Enabled.Location = New System.Drawing.Point(15, 20)
        Me.chkSCM2Enabled.Name = "chkSCM2Enabled"
        Me.chkSCM2Enabled.TabIndex = 0
        Me.chkSCM2Enabled.Text = "Enabled"
        '
        'grpSCM2
        '
        Me.grpSCM2.Controls.Add(Me.lblSCM2ContentUnit)
        Me.grpSCM2.Controls.Add(Me.Label3)
        Me.grpSCM2.Controls.Add(Me.txtSCM2Content)
        Me.grpSCM2.Controls.Add(Me.Label4)
        Me.grpSCM2.Controls.Add(Me.txtSCM2Name)
        Me.grpSCM2.Controls.Add(Me.Label5)
        Me.grpSCM2.Controls.Add(Me.txtSCM2SpecificGravity)
        Me.grpSCM2.Controls.Add(Me.chkSCM2Enabled)
        Me.grpSCM2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpSCM2.Location = New System.Drawing.Point(5, 235)
        Me.grpSCM2.Name = "grpSCM2"
        Me.grpSCM2.Size = New System.Drawing.Size(470, 145)
        Me.grpSCM2.TabIndex = 5
        Me.grpSCM2.TabStop = False
        Me.grpSCM2.Text = "SCM 2"
        '
        'lblSCM2ContentUnit
        '
        Me.lblSCM2ContentUnit.Location = New System.Drawing.Point(225, 80)
        Me.lblSCM2ContentUnit.Name = "lblSCM2ContentUnit"
        Me.lblSCM2ContentUnit.Size = New System.Drawing.Size(230, 16)
        Me.lblSCM2ContentUnit.TabIndex = 5
        Me.lblSCM2ContentUnit.Text = "Content"
        '
        'cboSCMContentUnit
        '
        Me.cboSCMContentUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSCMContentUnit.DropDownWidth = 121
        Me.cboSCMContentUnit.Location = New System.Drawing.Point(185, 40)
        Me.cboSCMContentUnit.Name = "cboSCMContentUnit"
        Me.cboSCMContentUnit.Size = New System.Drawing.Size(235, 21)
        Me.cboSCMContentUnit.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 45)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 16)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "SCM Content Unit"
        '
        'ucCementitious
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cboSCMContentUnit)
        Me.Controls.Add(Me.grpSCM2)
        Me.Controls.Add(Me.grpSCM1)
        Me.Controls.Add(Me.txtCementSpecificGravity)
        Me.Controls.Add(Me.Label9)
        Me.Name = "ucCementitious"
        Me.Size = New System.Drawing.Size(490, 400)
        Me.grpSCM1.ResumeLayout(False)
        Me.grpSCM2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
