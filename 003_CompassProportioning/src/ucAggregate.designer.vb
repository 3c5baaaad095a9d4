Partial Class ucAggregate
	Inherits IContentControl

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents cboAggregateCount As LORDATIX.ComboBoxEx
	Friend WithEvents chkCustomBlending As System.Windows.Forms.CheckBox
	Friend WithEvents lblAggregateCount As System.Windows.Forms.Label
	Friend WithEvents txtFineness As System.Windows.Forms.TextBox
	Friend WithEvents lblFineness As System.Windows.Forms.Label
	Friend WithEvents unitCoarseWeight As LORDATIX.Units.UnitControl
	Friend WithEvents txtCoarseWeight As System.Windows.Forms.TextBox
	Friend WithEvents lblCoarseWeight As System.Windows.Forms.Label
	Friend WithEvents cboCoarseSize As System.Windows.Forms.ComboBox
	Friend WithEvents lblCoarseSize As System.Windows.Forms.Label
	Friend WithEvents grdMain As LORDATIX.GridEx

	'NOTE: The following procedure is required by the component editor
	'It may be modified using the component editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.cboAggregateCount = New LORDATIX.ComboBoxEx
		Me.lblAggregateCount = New System.Windows.Forms.Label
		Me.chkCustomBlending = New System.Windows.Forms.CheckBox
		Me.txtFineness = New System.Windows.Forms.TextBox
		Me.lblFineness = New System.Windows.Forms.Label
		Me.unitCoarseWeight = New LORDATIX.Units.UnitControl
		Me.txtCoarseWeight = New System.Windows.Forms.TextBox
		Me.lblCoarseWeight = New System.Windows.Forms.Label
		Me.cboCoarseSize = New System.Windows.Forms.ComboBox
		Me.lblCoarseSize = New System.Windows.Forms.Label
		Me.grdMain = New LORDATIX.GridEx
		CType(Me.grdMain, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cboAggregateCount
		'
		Me.cboAggregateCount.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.cboAggregateCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboAggregateCount.ItemHeight = 13
		Me.cboAggregateCount.Location = New System.Drawing.Point(190, 5)
		Me.cboAggregateCount.Name = "cboAggregateCount"
		Me.cboAggregateCount.Size = New System.Drawing.Size(100, 19)
		Me.cboAggregateCount.TabIndex = 1
		Me.cboAggregateCount.TextAlign = System.Drawing.StringAlignment.Far
		'
		'lblAggregateCount
		'
		Me.lblAggregateCount.AutoSize = True
		Me.lblAggregateCount.Location = New System.Drawing.Point(5, 10)
		Me.lblAggregateCount.Name = "lblAggregateCount"
		Me.lblAggregateCount.Size = New System.Drawing.Size(118, 16)
		Me.lblAggregateCount.TabIndex = 0
		Me.lblAggregateCount.Text = "&Number of Aggregates"
		'
		'chkCustomBlending
		'
		Me.chkCustomBlending.Location = New System.Drawing.Point(5, 30)
		Me.chkCustomBlending.Name = "chkCustomBlending"
		Me.chkCustomBlending.Size = New System.Drawing.Size(160, 24)
		Me.chkCustomBlending.TabIndex = 2
		Me.chkCustomBlending.Text = "&Custom Blending"
		'
		'txtFineness
		'
		Me.txtFineness.Location = New System.Drawing.Point(190, 115)
		Me.txtFineness.Name = "txtFineness"
		Me.txtFineness.TabIndex = 9
		Me.txtFineness.Text = ""
		Me.txtFineness.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'lblFineness
		'
		Me.lblFineness.AutoSize = True
		Me.lblFineness.Location = New System.Drawing.Point(5, 120)
		Me.lblFineness.Name = "lblFineness"
		Me.lblFineness.Size = New System.Drawing.Size(177, 16)
		Me.lblFineness.TabIndex = 8
		Me.lblFineness.Text = "Fine Aggregate Fineness Modulus"
		'
		'unitCoarseWeight
		'
		Me.unitCoarseWeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.unitCoarseWeight.Location = New System.Drawing.Point(310, 85)
		Me.unitCoarseWeight.Name = "unitCoarseWeight"
		Me.unitCoarseWeight.Size = New System.Drawing.Size(115, 21)
		Me.unitCoarseWeight.TabIndex = 7
		'
		'txtCoarseWeight
		'
		Me.txtCoarseWeight.Location = New System.Drawing.Point(190, 85)
		Me.txtCoarseWeight.Name = "txtCoarseWeight"
		Me.txtCoarseWeight.TabIndex = 6
		Me.txtCoarseWeight.Text = ""
		Me.txtCoarseWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'lblCoarseWeight
		'
		Me.lblCoarseWeight.AutoSize = True
		Me.lblCoarseWeight.Location = New System.Drawing.Point(5, 90)
		Me.lblCoarseWeight.Name = "lblCoarseWeight"
		Me.lblCoarseWeight.Size = New System.Drawing.Size(178, 16)
		Me.lblCoarseWeight.TabIndex = 5
		Me.lblCoarseWeight.Text = "Coarse Aggregate OD Unit Weight"
		'
		'cboCoarseSize
		'
		Me.cboCoarseSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboCoarseSize.Location = New System.Drawing.Point(190, 55)
		Me.cboCoarseSize.Name = "cboCoarseSize"
		Me.cboCoarseSize.Size = New System.Drawing.Size(235, 21)
		Me.cboCoarseSize.TabIndex = 4
		'
		'lblCoarseSize
		'
		Me.lblCoarseSize.AutoSize = True
		Me.lblCoarseSize.Location = New System.Drawing.Point(5, 60)
		Me.lblCoarseSize.Name = "lblCoarseSize"
		Me.lblCoarseSize.Size = New System.Drawing.Size(173, 16)
		Me.lblCoarseSize.TabIndex = 3
		Me.lblCoarseSize.Text = "Coarse Aggregate Maximum Size"
		'
		'grdMain
		'
		Me.grdMain.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
		Me.grdMain.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
		Me.grdMain.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
		Me.grdMain.AutoResize = False
		Me.grdMain.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
		Me.grdMain.ColumnInfo = "2,0,0,0,0,85,Columns:"
		Me.grdMain.HighLight = C1.Win.C1FlexGrid.HighLightEnum.[Never]
		Me.grdMain.Location = New System.Drawing.Point(5, 145)
		Me.grdMain.Name = "grdMain"
		Me.grdMain.Rows.Count = 2
		Me.grdMain.Rows.DefaultSize = 17
		Me.grdMain.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.grdMain.ShowSort = False
		Me.grdMain.Size = New System.Drawing.Size(540, 130)
		Me.grdMain.StyleInfo = "Normal{Font:Microsoft Sans Serif, 8.25pt;}" & vbTab & "Alternate{}" & vbTab & _
		"Fixed{BackColor:Control;ForeColor:ControlText;Border:Raised,1,Black,Both;BackgroundImageLayout:Hide;}" & vbTab & _
		"Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Focus{}" & vbTab & "Editor{}" & vbTab & _
		"Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Frozen{BackColor:Beige;}" & vbTab & "NewRow{}" & vbTab & _
		"EmptyArea{BackColor:Control;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
		"SelectedColumnHeader{}" & vbTab & "SelectedRowHeader{}" & vbTab & "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
		"Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
		"Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
		"Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
		"Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
		"Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
		"Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab
		Me.grdMain.TabIndex = 15
		'
		'ucAggregate
		'
		Me.AutoScroll = True
		Me.Controls.Add(Me.grdMain)
		Me.Controls.Add(Me.unitCoarseWeight)
		Me.Controls.Add(Me.txtCoarseWeight)
		Me.Controls.Add(Me.lblCoarseWeight)
		Me.Controls.Add(Me.cboCoarseSize)
		Me.Controls.Add(Me.lblCoarseSize)
		Me.Controls.Add(Me.txtFineness)
		Me.Controls.Add(Me.lblFineness)
		Me.Controls.Add(Me.chkCustomBlending)
		Me.Controls.Add(Me.cboAggregateCount)
		Me.Controls.Add(Me.lblAggregateCount)
		Me.Name = "ucAggregate"
		Me.Size = New System.Drawing.Size(655, 455)
		CType(Me.grdMain, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
