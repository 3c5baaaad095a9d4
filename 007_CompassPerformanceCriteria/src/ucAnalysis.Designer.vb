Partial Class ucAnalysis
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

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

       Friend WithEvents ucReferences As ucPerformanceItem
       Friend WithEvents ucRecommendations As ucPerformanceItem
       Friend WithEvents ucOtherMethods As ucPerformanceItem
       Friend WithEvents ucTestMethods As ucPerformanceItem
       Friend WithEvents ucProperty3 As ucPCProperty
       Friend WithEvents ucProperty2 As ucPCProperty
       Friend WithEvents ucProperty1 As ucPCProperty
       Private WithEvents tbProperties As System.Windows.Forms.ToolBar
       Friend WithEvents Panel1 As System.Windows.Forms.Panel

       'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
       <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
           Me.tbProperties = New System.Windows.Forms.ToolBar
           Me.Panel1 = New System.Windows.Forms.Panel
           Me.ucReferences = New ucPerformanceItem
           Me.ucRecommendations = New ucPerformanceItem
           Me.ucOtherMethods = New ucPerformanceItem
           Me.ucTestMethods = New ucPerformanceItem
           Me.ucProperty3 = New ucPCProperty
           Me.ucProperty2 = New ucPCProperty
           Me.ucProperty1 = New ucPCProperty
           Me.Panel1.SuspendLayout()
           Me.SuspendLayout()
           '
           'tbProperties
           '
           Me.tbProperties.DropDownArrows = True
           Me.tbProperties.Location = New System.Drawing.Point(0, 0)
           Me.tbProperties.Name = "tbProperties"
           Me.tbProperties.ShowToolTips = True
           Me.tbProperties.Size = New System.Drawing.Size(636, 42)
           Me.tbProperties.TabIndex = 0
           Me.tbProperties.TabStop = True
           '
           'Panel1
           '
           Me.Panel1.AutoScroll = True
           Me.Panel1.Controls.Add(Me.ucReferences)
           Me.Panel1.Controls.Add(Me.ucRecommendations)
           Me.Panel1.Controls.Add(Me.ucOtherMethods)
           Me.Panel1.Controls.Add(Me.ucTestMethods)
           Me.Panel1.Controls.Add(Me.ucProperty3)
           Me.Panel1.Controls.Add(Me.ucProperty2)
           Me.Panel1.Controls.Add(Me.ucProperty1)
           Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
           Me.Panel1.Location = New System.Drawing.Point(0, 42)
           Me.Panel1.Name = "Panel1"
           Me.Panel1.Size = New System.Drawing.Size(636, 598)
           Me.Panel1.TabIndex = 5
           '
           'ucReferences
           '
           Me.ucReferences.Dock = System.Windows.Forms.DockStyle.Top
           Me.ucReferences.Location = New System.Drawing.Point(0, 402)
           Me.ucReferences.Name = "ucReferences"
           Me.ucReferences.Size = New System.Drawing.Size(636, 28)
           Me.ucReferences.TabIndex = 34
           '
           'ucRecommendations
           '
           Me.ucRecommendations.Dock = System.Windows.Forms.DockStyle.Top
           Me.ucRecommendations.Location = New System.Drawing.Point(0, 374)
           Me.ucRecommendations.Name = "ucRecommendations"
           Me.ucRecommendations.Size = New System.Drawing.Size(636, 28)
           Me.ucRecommendations.TabIndex = 33
           '
           'ucOtherMethods
           '
           Me.ucOtherMethods.Dock = System.Windows.Forms.DockStyle.Top
           Me.ucOtherMethods.Location = New System.Drawing.Point(0, 346)
           Me.ucOtherMethods.Name = "ucOtherMethods"
           Me.ucOtherMethods.Size = New System.Drawing.Size(636, 28)
           Me.ucOtherMethods.TabIndex = 32
           '
           'ucTestMethods
           '
           Me.ucTestMethods.Dock = System.Windows.Forms.DockStyle.Top
           Me.ucTestMethods.Location = New System.Drawing.Point(0, 318)
           Me.ucTestMethods.Name = "ucTestMethods"
           Me.ucTestMethods.Size = New System.Drawing.Size(636, 28)
           Me.ucTestMethods.TabIndex = 31
           '
           'ucProperty3
           '
           Me.ucProperty3.Dock = System.Windows.Forms.DockStyle.Top
           Me.ucProperty3.DockPadding.Bottom = 5
           Me.ucProperty3.Location = New System.Drawing.Point(0, 212)
           Me.ucProperty3.Name = "ucProperty3"
           Me.ucProperty3.Size = New System.Drawing.Size(636, 106)
           Me.ucProperty3.TabIndex = 30
           '
           'ucProperty2
           '
           Me.ucProperty2.Dock = System.Windows.Forms.DockStyle.Top
           Me.ucProperty2.DockPadding.Bottom = 5
           Me.ucProperty2.Location = New System.Drawing.Point(0, 106)
           Me.ucProperty2.Name = "ucProperty2"
           Me.ucProperty2.Size = New System.Drawing.Size(636, 106)
           Me.ucProperty2.TabIndex = 29
           '
           'ucProperty1
           '
           Me.ucProperty1.Dock = System.Windows.Forms.DockStyle.Top
           Me.ucProperty1.DockPadding.Bottom = 5
           Me.ucProperty1.Location = New System.Drawing.Point(0, 0)
           Me.ucProperty1.Name = "ucProperty1"
           Me.ucProperty1.Size = New System.Drawing.Size(636, 106)
           Me.ucProperty1.TabIndex = 28
           '
           'ucAnalysis
           '
           Me.Controls.Add(Me.Panel1)
           Me.Controls.Add(Me.tbProperties)
           Me.Name = "ucAnalysis"
           Me.Size = New System.Drawing.Size(636, 640)
           Me.Panel1.ResumeLayout(False)
           Me.ResumeLayout(False)

       End Sub

End Class
