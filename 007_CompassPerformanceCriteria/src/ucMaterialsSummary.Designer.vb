Partial Class ucMaterialsSummary
    Inherits IContentControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents txtRecommendations As System.Windows.Forms.RichTextBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents txtWarnings As System.Windows.Forms.RichTextBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtRecommendations = New System.Windows.Forms.RichTextBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.txtWarnings = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'txtRecommendations
        '
        Me.txtRecommendations.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtRecommendations.Location = New System.Drawing.Point(0, 0)
        Me.txtRecommendations.Name = "txtRecommendations"
        Me.txtRecommendations.Size = New System.Drawing.Size(240, 624)
        Me.txtRecommendations.TabIndex = 0
        Me.txtRecommendations.Text = "RichTextBox1"
        '
        'Splitter1
        '
        Me.Splitter1.Enabled = False
        Me.Splitter1.Location = New System.Drawing.Point(240, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 624)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'txtWarnings
        '
        Me.txtWarnings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtWarnings.Location = New System.Drawing.Point(245, 0)
        Me.txtWarnings.Name = "txtWarnings"
        Me.txtWarnings.Size = New System.Drawing.Size(515, 624)
        Me.txtWarnings.TabIndex = 2
        Me.txtWarnings.Text = "RichTextBox2"
        '
        'ucMaterialsSummary
        '
        Me.Controls.Add(Me.txtWarnings)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.txtRecommendations)
        Me.Name = "ucMaterialsSummary"
        Me.Size = New System.Drawing.Size(760, 624)
        Me.ResumeLayout(False)

    End Sub

End Class
