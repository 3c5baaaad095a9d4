Partial Class ucEnvLocation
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mapMain = New LORDATIXMap()
        Me.grdStations = New LORDATIX.GridEx()
        Me.lblElevation = New System.Windows.Forms.Label()
        Me.txtElevation = New System.Windows.Forms.TextBox()
        Me.lblLongitude = New System.Windows.Forms.Label()
        Me.txtLongitude = New System.Windows.Forms.TextBox()
        Me.lblLatitude = New System.Windows.Forms.Label()
        Me.txtLatitude = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnSetLocation = New System.Windows.Forms.Button()
        CType(Me.mapMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdStations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mapMain
        '
        Me.mapMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.mapMain.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mapMain.Location = New System.Drawing.Point(0, 172)
        Me.mapMain.MouseWheelZooming = False
        Me.mapMain.Name = "mapMain"
        Me.mapMain.Size = New System.Drawing.Size(684, 452)
        Me.mapMain.TabIndex = 2
        '
        'grdStations
        '
        Me.grdStations.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdStations.AllowEditing = False
        Me.grdStations.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.grdStations.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdStations.AutoResize = False
        Me.grdStations.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.grdStations.ColumnInfo = "2,0,0,0,0,85,Columns:0{Caption:""Location"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Caption:""Weight (%)"";S" & _
            "tyle:""DataType:System.Int32;TextAlign:RightCenter;"";StyleFixed:""TextAlign:RightC" & _
            "enter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.grdStations.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.grdStations.Location = New System.Drawing.Point(304, 12)
        Me.grdStations.Name = "grdStations"
        Me.grdStations.Rows.Count = 2
        Me.grdStations.Rows.DefaultSize = 17
        Me.grdStations.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdStations.ShowSort = False
        Me.grdStations.Size = New System.Drawing.Size(272, 152)
        Me.grdStations.StyleInfo = "Normal{Font:Microsoft Sans Serif, 8.25pt;Border:None,1,Black,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Fixed{BackColor:Control;ForeColor:ControlText;TextEffect:Flat;Border:Raised,1,Black,Both;BackgroundImageLayout:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Editor{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "EmptyArea{BackColor:Control;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedColumnHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedRowHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdStations.TabIndex = 1
        '
        'lblElevation
        '
        Me.lblElevation.AutoSize = True
        Me.lblElevation.Location = New System.Drawing.Point(12, 96)
        Me.lblElevation.Name = "lblElevation"
        Me.lblElevation.Size = New System.Drawing.Size(51, 16)
        Me.lblElevation.TabIndex = 4
        Me.lblElevation.Text = "Elevation"
        '
        'txtElevation
        '
        Me.txtElevation.Location = New System.Drawing.Point(104, 92)
        Me.txtElevation.Name = "txtElevation"
        Me.txtElevation.ReadOnly = True
        Me.txtElevation.Size = New System.Drawing.Size(80, 20)
        Me.txtElevation.TabIndex = 5
        Me.txtElevation.Text = ""
        Me.txtElevation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLongitude
        '
        Me.lblLongitude.AutoSize = True
        Me.lblLongitude.Location = New System.Drawing.Point(12, 60)
        Me.lblLongitude.Name = "lblLongitude"
        Me.lblLongitude.Size = New System.Drawing.Size(69, 16)
        Me.lblLongitude.TabIndex = 2
        Me.lblLongitude.Text = "Longitude (°)"
        '
        'txtLongitude
        '
        Me.txtLongitude.Location = New System.Drawing.Point(104, 56)
        Me.txtLongitude.Name = "txtLongitude"
        Me.txtLongitude.Size = New System.Drawing.Size(80, 20)
        Me.txtLongitude.TabIndex = 3
        Me.txtLongitude.Text = ""
        Me.txtLongitude.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLatitude
        '
        Me.lblLatitude.AutoSize = True
        Me.lblLatitude.Location = New System.Drawing.Point(12, 24)
        Me.lblLatitude.Name = "lblLatitude"
        Me.lblLatitude.Size = New System.Drawing.Size(60, 16)
        Me.lblLatitude.TabIndex = 0
        Me.lblLatitude.Text = "Latitude (°)"
        '
        'txtLatitude
        '
        Me.txtLatitude.Location = New System.Drawing.Point(104, 20)
        Me.txtLatitude.Name = "txtLatitude"
        Me.txtLatitude.Size = New System.Drawing.Size(80, 20)
        Me.txtLatitude.TabIndex = 1
        Me.txtLatitude.Text = ""
        Me.txtLatitude.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnSetLocation)
        Me.GroupBox1.Controls.Add(Me.txtElevation)
        Me.GroupBox1.Controls.Add(Me.lblLongitude)
        Me.GroupBox1.Controls.Add(Me.txtLatitude)
        Me.GroupBox1.Controls.Add(Me.lblElevation)
        Me.GroupBox1.Controls.Add(Me.lblLatitude)
        Me.GroupBox1.Controls.Add(Me.txtLongitude)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(284, 156)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Selected Location"
        '
        'btnSetLocation
        '
        Me.btnSetLocation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSetLocation.Location = New System.Drawing.Point(104, 120)
        Me.btnSetLocation.Name = "btnSetLocation"
        Me.btnSetLocation.Size = New System.Drawing.Size(80, 23)
        Me.btnSetLocation.TabIndex = 7
        Me.btnSetLocation.Text = "Set Location"
        '
        'ucEnvLocation
        '
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grdStations)
        Me.Controls.Add(Me.mapMain)
        Me.Name = "ucEnvLocation"
        Me.Size = New System.Drawing.Size(684, 624)
        CType(Me.mapMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdStations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mapMain As LORDATIXMap
    Friend WithEvents grdStations As LORDATIX.GridEx
    Friend WithEvents lblElevation As System.Windows.Forms.Label
    Friend WithEvents txtElevation As System.Windows.Forms.TextBox
    Friend WithEvents lblLongitude As System.Windows.Forms.Label
    Friend WithEvents txtLongitude As System.Windows.Forms.TextBox
    Friend WithEvents lblLatitude As System.Windows.Forms.Label
    Friend WithEvents txtLatitude As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSetLocation As System.Windows.Forms.Button
End Class
