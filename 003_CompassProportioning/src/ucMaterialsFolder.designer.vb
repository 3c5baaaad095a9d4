Partial Class ucMaterialsFolder
    Inherits IContentControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lnkCementitous As System.Windows.Forms.LinkLabel
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lnkAggregates As System.Windows.Forms.LinkLabel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lnkCementitous = New System.Windows.Forms.LinkLabel
        Me.lnkAggregates = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'lnkCementitous
        '
        Me.lnkCementitous.AutoSize = True
        Me.lnkCementitous.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkCementitous.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkCementitous.Location = New System.Drawing.Point(0, 27)
        Me.lnkCementitous.Name = "lnkCementitous"
        Me.lnkCementitous.Size = New System.Drawing.Size(129, 27)
        Me.lnkCementitous.TabIndex = 4
        Me.lnkCementitous.TabStop = True
        Me.lnkCementitous.Text = "Cementitous"
        '
        'lnkAggregates
        '
        Me.lnkAggregates.AutoSize = True
        Me.lnkAggregates.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkAggregates.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkAggregates.Location = New System.Drawing.Point(0, 0)
        Me.lnkAggregates.Name = "lnkAggregates"
        Me.lnkAggregates.Size = New System.Drawing.Size(118, 27)
        Me.lnkAggregates.TabIndex = 3
        Me.lnkAggregates.TabStop = True
        Me.lnkAggregates.Text = "Aggregates"
        '
        'ucMaterialsFolder
        '
        Me.Controls.Add(Me.lnkCementitous)
        Me.Controls.Add(Me.lnkAggregates)
        Me.Name = "ucMaterialsFolder"
        Me.Size = New System.Drawing.Size(644, 504)
        Me.ResumeLayout(False)

    End Sub
End Class
