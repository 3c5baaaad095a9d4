' Displays one knowledge-base entry as a collapsible block: a title panel with a link, then one
' item control per recommendation or observation, then one line per reference. A caller fills it
' with LoadAsRecommendation or LoadAsWarning. These store the entry, build the child controls and
' size the block. The entry's Expanded flag, toggled by the button, decides whether the full
' height or only the title panel shows.
Imports Compass.Common
Imports LORDATIX

Friend NotInheritable Class ucMSEntry
    ''' <summary>
    ''' Nothing until a Load function runs, so SetControlHeight checks it before reading Expanded.
    ''' </summary>
    Private moMSEntry As MSKBEntry

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ucMSEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Private Sub ucMSEntry_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        SetControlHeight()
    End Sub

    Private Sub btnExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpand.Click
        moMSEntry.Expanded = Not moMSEntry.Expanded
        SetExpandButtonText()
        SetControlHeight()
    End Sub
    Private Sub linkID_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkID.LinkClicked
        ' The link data holds the web address set when the entry was loaded.
        System.Diagnostics.Process.Start(CStr(e.Link.LinkData))
    End Sub
    Private Sub txtTitle_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.Resize
        ' The title panel follows the title box's height, with a 5-pixel margin.
        SetPanelHeight()
    End Sub

    Friend Function LoadAsRecommendation(ByRef aoMSEntry As MSKBEntry) As Boolean
        Dim loKBE As KBEntry = KnowledgeBase.Entries.Item(aoMSEntry.ID.ToString)
        Dim loKBER As KBEntryRecommendation
        Dim loMSEntryItem As ucMSEntryItem

        moMSEntry = aoMSEntry
        SetExpandButtonText()
        ' With no recommendations nothing is built, and the function returns False, the Boolean
        ' default.
        If loKBE.Recommendations.Length > 0 Then
            txtTitle.Text = loKBE.Title
            linkID.Text = aoMSEntry.ID.ToString
            linkID.Links(0).LinkData = "http://kb.example/kb/public/kb-item.aspx?IDKB=" & aoMSEntry.ID.ToString & "&l=11"
            SetPanelHeight()
            For Each loKBER In loKBE.Recommendations
                loMSEntryItem = New ucMSEntryItem
                loMSEntryItem.Dock = DockStyle.Top
                loMSEntryItem.LoadData(loKBER.ToString)
                Me.Controls.Add(loMSEntryItem)
                ' Moving each new control to index 0 makes it dock last, so it sits below the
                ' earlier ones and items appear in list order. It also leaves the newest control
                ' at Controls(0), which SetControlHeight measures.
                Me.Controls.SetChildIndex(loMSEntryItem, 0)
            Next
            LoadReferences()
            SetControlHeight()
            Return True
        End If
    End Function

    Friend Function LoadAsWarning(ByVal aoMSEntry As MSKBEntry) As Boolean
        Dim loKBE As KBEntry = KnowledgeBase.Entries.Item(aoMSEntry.ID.ToString)
        Dim loKBEO As KBEntryObservation
        Dim loMSEntryItem As ucMSEntryItem

        moMSEntry = aoMSEntry
        SetExpandButtonText()
        ' With no observations nothing is built, and the function returns False.
        If loKBE.Observations.Length > 0 Then
            linkID.Text = aoMSEntry.ID.ToString
            linkID.Links(0).LinkData = "http://kb.example/kb/public/kb-item.aspx?IDKB=" & aoMSEntry.ID.ToString & "&l=11"
            txtTitle.Text = loKBE.Title
            SetPanelHeight()
            For Each loKBEO In loKBE.Observations
                loMSEntryItem = New ucMSEntryItem
                loMSEntryItem.Dock = DockStyle.Top
                loMSEntryItem.LoadData(loKBEO.ToString)
                Me.Controls.Add(loMSEntryItem)
                Me.Controls.SetChildIndex(loMSEntryItem, 0)
            Next
            LoadReferences()
            SetControlHeight()
            Return True
        End If
    End Function
    Private Sub LoadReferences()
        Dim loRefTextbox As TextBoxEx
        Dim lnReferenceID As Integer
        Dim loKBE As KBEntry = KnowledgeBase.Entries.Item(moMSEntry.ID.ToString)

        If loKBE.References.Length > 0 Then
            ' References also go to index 0 after the items, so they stack below them.
            For Each lnReferenceID In loKBE.References
                loRefTextbox = New TextBoxEx
                loRefTextbox.AutoSize = TextBoxEx.eAutoSize.SingleLine
                loRefTextbox.BorderStyle = BorderStyle.None
                loRefTextbox.Dock = DockStyle.Top
                loRefTextbox.Multiline = True
                loRefTextbox.Text = Compass.Common.References.ToText(lnReferenceID)
                Me.Controls.Add(loRefTextbox)
                Me.Controls.SetChildIndex(loRefTextbox, 0)
            Next
            SetControlHeight()
        End If
    End Sub
    Private Sub SetExpandButtonText()
        If moMSEntry.Expanded Then
            btnExpand.Text = "&Hide Details"

        Else
            btnExpand.Text = "&Show Details"
        End If
    End Sub
    Private Sub SetControlHeight()
        If Not moMSEntry Is Nothing Then
            If moMSEntry.Expanded Then
                ' Controls(0) is the last-docked, lowest child, so its bottom edge is the full
                ' content height. For example, items ending at 240 make the block 240 high.
                Me.Height = Me.Controls(0).Bounds.Bottom
            Else
                ' When collapsed, only the title panel shows and the items below it are clipped.
                Me.Height = pnlTitle.Height
            End If
        End If
    End Sub
    Private Sub SetPanelHeight()
        pnlTitle.Height = txtTitle.Height + 5
    End Sub
End Class
