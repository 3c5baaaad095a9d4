' Shows the analysed project's knowledge-base entries for one material category at a time, chosen
' by five radio buttons, in two side-by-side panels: recommended materials and materials to use
' with caution. LoadData runs the project analysis, selects Water while the Ready flag is down so
' the change handlers stay quiet, and then builds both panels once through LoadEntries. After
' that, each newly checked button recolours the buttons and rebuilds the panels. LoadEntries walks
' a fixed list of knowledge-base properties; for each one, AddRecommendations or AddWarnings
' filters the entries and hands matches to AddRecommendation or AddWarning, which insert a
' property heading on the first match and then an entry control. The heading flag is shared state,
' reset before each property and set by the first insertion.
Imports C1.Win.C1FlexGrid
Imports Compass.Common

Friend Class ucMaterialsOutputs

    ''' <summary>
    ''' Windows message that turns a window's redrawing off (wParam 0) or back on (nonzero wParam).
    ''' LoadEntries sends it around each panel rebuild so the many added controls are not painted
    ''' one by one.
    ''' </summary>
    Private Const WM_SETREDRAW As Int32 = 11
    ''' <summary>
    ''' Set once a heading has been inserted for the property being processed. AddRecommendation and
    ''' AddWarning both test and set it, and AddRecommendations and AddWarnings clear it before each
    ''' property.
    ''' </summary>
    Private mbRecPropertyTitleAdded As Boolean
    Private mbWarningPropertyTitleAdded As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs the analysis first because LoadEntries reads its entry collections. Ready is dropped
    ''' while Water is checked so the CheckedChanged handlers skip their reload. LoadEntries is then
    ''' called once directly, whichever button was selected before.
    ''' </summary>
    Friend Overrides Sub LoadData()
        moProject.Analyze()
        Ready = False
        rbWater.Checked = True
        SetButtonColor()
        Ready = True
        LoadEntries()
    End Sub

    ''' <summary>
    ''' Gives the checked category button a fixed highlight colour and resets every other button to
    ''' the system control colour. It is called before each rebuild so the highlight follows the
    ''' selection.
    ''' </summary>
    Private Sub SetButtonColor()
        Dim loColor As Color = Color.FromArgb(255, 192, 111)
        If rbAdmixtures.Checked Then
            rbAdmixtures.BackColor = loColor
        Else : rbAdmixtures.BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Control)
        End If
        If rbWater.Checked Then
            rbWater.BackColor = loColor
        Else : rbWater.BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Control)
        End If
        If rbCement.Checked Then
            rbCement.BackColor = loColor
        Else : rbCement.BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Control)
        End If
        If rbAggregate.Checked Then
            rbAggregate.BackColor = loColor
        Else : rbAggregate.BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Control)
        End If
        If rbSCM.Checked Then
            rbSCM.BackColor = loColor
        Else : rbSCM.BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Control)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds both panels for the checked category. The button captions first show each
    ''' category's entry count, e.g. three water entries give "Water - 3". The entries are then
    ''' rendered property by property in the fixed order below, each property grouped under its own
    ''' heading, with recommendations built first and warnings second.
    ''' </summary>
    Private Sub LoadEntries()
        Dim loEntries As MSKBEntries

        rbWater.Text = "Water - " & moProject.Analysis.WaterEntries.Count
        rbCement.Text = "Cement - " & moProject.Analysis.CementEntries.Count
        rbAggregate.Text = "Aggregate - " & moProject.Analysis.AggregateEntries.Count
        rbSCM.Text = "SCM - " & moProject.Analysis.SCMEntries.Count
        rbAdmixtures.Text = "Admixtures - " & moProject.Analysis.AdmixtureEntries.Count

        If rbWater.Checked Then
            loEntries = moProject.Analysis.WaterEntries
        ElseIf rbCement.Checked Then
            loEntries = moProject.Analysis.CementEntries
        ElseIf rbAggregate.Checked Then
            loEntries = moProject.Analysis.AggregateEntries
        ElseIf rbSCM.Checked Then
            loEntries = moProject.Analysis.SCMEntries
        ElseIf rbAdmixtures.Checked Then
            loEntries = moProject.Analysis.AdmixtureEntries
        End If

        Dim textBox As New LORDATIX.TextBoxEx
        textBox.BorderStyle = BorderStyle.None
        textBox.Font = New Font(textBox.Font.FontFamily, textBox.Font.Size + 4, FontStyle.Bold)
        textBox.Dock = DockStyle.Top
        textBox.ReadOnly = True
        textBox.Text = "Recommended Materials"
        ' Redraw is suspended before the old controls are removed and resumed only after all
        ' properties are added. Refresh then forces the repaint that re-enabling redraw alone does
        ' not trigger.
        LORDATIX.SendMessage.SendMessage(Me.Handle, WM_SETREDRAW, 0, 0)
        ' Disposing a child removes it from the panel's collection, so the count falls on each
        ' pass and the loop ends; Clear afterwards leaves the panel empty either way.
        Do While pnlRecommendations.Controls.Count > 0
            pnlRecommendations.Controls(0).Dispose()
        Loop
        pnlRecommendations.Controls.Clear()
        pnlRecommendations.Controls.Add(textBox)
        ' Every control here is docked to the top and moved to child index 0. WinForms docks
        ' controls in reverse z-order, so the newest control lands below the earlier ones and the
        ' panel reads top to bottom in insertion order, starting with this heading.
        pnlRecommendations.Controls.SetChildIndex(textBox, 0)
        ' Each call scans the whole collection for one property, so entries appear grouped by
        ' property in this order; a property with no matching entries adds neither a heading nor
        ' entries.
        AddRecommendations(loEntries, eKBProperty.AdmixtureType)
        AddRecommendations(loEntries, eKBProperty.Product)
        AddRecommendations(loEntries, eKBProperty.ChemicalComposition)
        AddRecommendations(loEntries, eKBProperty.ASTMType)
        AddRecommendations(loEntries, eKBProperty.CementType)
        AddRecommendations(loEntries, eKBProperty.AggregateBrand)
        AddRecommendations(loEntries, eKBProperty.SCMType)
        AddRecommendations(loEntries, eKBProperty.LWSanded)
        AddRecommendations(loEntries, eKBProperty.LWNotSanded)
        AddRecommendations(loEntries, eKBProperty.NWSanded)
        AddRecommendations(loEntries, eKBProperty.NWNotSanded)
        AddRecommendations(loEntries, eKBProperty.Color)
        AddRecommendations(loEntries, eKBProperty.AggregateType)
        LORDATIX.SendMessage.SendMessage(Me.Handle, WM_SETREDRAW, -1, 0)
        Me.Refresh()

        'warnings
        textBox = New LORDATIX.TextBoxEx
        textBox.BorderStyle = BorderStyle.None
        textBox.Font = New Font(textBox.Font.FontFamily, textBox.Font.Size + 4, FontStyle.Bold)
        textBox.Dock = DockStyle.Top
        textBox.ReadOnly = True
        textBox.Text = "Materials to use with caution"
        ' Same rebuild as the recommendations panel, applied to the warnings panel with the
        ' caution heading and the AddWarnings filter.
        LORDATIX.SendMessage.SendMessage(Me.Handle, WM_SETREDRAW, 0, 0)
        Do While pnlWarnings.Controls.Count > 0
            pnlWarnings.Controls(0).Dispose()
        Loop
        pnlWarnings.Controls.Clear()
        pnlWarnings.Controls.Add(textBox)
        pnlWarnings.Controls.SetChildIndex(textBox, 0)
        AddWarnings(loEntries, eKBProperty.AdmixtureType)
        AddWarnings(loEntries, eKBProperty.Product)
        AddWarnings(loEntries, eKBProperty.ChemicalComposition)
        AddWarnings(loEntries, eKBProperty.ASTMType)
        AddWarnings(loEntries, eKBProperty.CementType)
        AddWarnings(loEntries, eKBProperty.AggregateBrand)
        AddWarnings(loEntries, eKBProperty.SCMType)
        AddWarnings(loEntries, eKBProperty.LWSanded)
        AddWarnings(loEntries, eKBProperty.LWNotSanded)
        AddWarnings(loEntries, eKBProperty.NWSanded)
        AddWarnings(loEntries, eKBProperty.NWNotSanded)
        AddWarnings(loEntries, eKBProperty.Color)
        AddWarnings(loEntries, eKBProperty.AggregateType)
        LORDATIX.SendMessage.SendMessage(Me.Handle, WM_SETREDRAW, -1, 0)
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the button being cleared and the one being set. Both are
    ''' logged, but only the newly checked one recolours and reloads, giving one rebuild per switch;
    ''' while Ready is False nothing runs.
    ''' </summary>
    Private Sub rbWater_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbWater.CheckedChanged
        If Me.Ready Then
            Dim lrb As RadioButton = DirectCast(sender, RadioButton)
            LogTrace(Me.Name, lrb.Name, lrb.Checked.ToString)
            If lrb.Checked Then
                SetButtonColor()
                LoadEntries()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the water handler, for the cement button.
    ''' </summary>
    Private Sub rbCement_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCement.CheckedChanged
        If Me.Ready Then
            Dim lrb As RadioButton = DirectCast(sender, RadioButton)
            LogTrace(Me.Name, lrb.Name, lrb.Checked.ToString)
            If lrb.Checked Then
                SetButtonColor()
                LoadEntries()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the water handler, for the aggregate button.
    ''' </summary>
    Private Sub rbAggregate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAggregate.CheckedChanged
        If Me.Ready Then
            Dim lrb As RadioButton = DirectCast(sender, RadioButton)
            LogTrace(Me.Name, lrb.Name, lrb.Checked.ToString)
            If lrb.Checked Then
                SetButtonColor()
                LoadEntries()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the water handler, for the SCM button.
    ''' </summary>
    Private Sub rbSCM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSCM.CheckedChanged
        If Me.Ready Then
            Dim lrb As RadioButton = DirectCast(sender, RadioButton)
            LogTrace(Me.Name, lrb.Name, lrb.Checked.ToString)
            If lrb.Checked Then
                SetButtonColor()
                LoadEntries()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the water handler, for the admixtures button.
    ''' </summary>
    Private Sub rbAdmixtures_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAdmixtures.CheckedChanged
        If Me.Ready Then
            Dim lrb As RadioButton = DirectCast(sender, RadioButton)
            LogTrace(Me.Name, lrb.Name, lrb.Checked.ToString)
            If lrb.Checked Then
                SetButtonColor()
                LoadEntries()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the recommendations panel at half the width left beside the splitter, using integer
    ''' division: a container 805 wide with a splitter 5 wide gives 400.
    ''' </summary>
    Private Sub ucMaterialsOutputs_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        pnlRecommendations.Width = (Me.pnlSplitContainer.Width - Me.Splitter1.Width) \ 2
    End Sub

    ''' <summary>
    ''' Inserts a bold, read-only heading showing the knowledge-base text for the property. It is
    ''' placed at index 0 so it sits below everything already docked in the panel.
    ''' </summary>
    Private Sub AddPropertyTitle(ByVal aoControls As Control.ControlCollection, ByVal aiProperty As eKBProperty)
        Dim ltxt As New LORDATIX.TextBoxEx
        With ltxt
            .BackColor = Color.White
            .BorderStyle = BorderStyle.Fixed3D
            .Dock = DockStyle.Top
            .Font = New Font(.Font.FontFamily, 10, FontStyle.Bold)
            .ReadOnly = True
            .Text = KnowledgeBase.KBProperty(CType(aiProperty, Integer)).Text
        End With
        aoControls.Add(ltxt)
        aoControls.SetChildIndex(ltxt, 0)
    End Sub

    ''' <summary>
    ''' The heading is inserted on the first call for a property, before the entry is tried, so it
    ''' appears even if LoadAsRecommendation declines that entry. A declined entry control is not
    ''' added to the panel.
    ''' </summary>
    Private Sub AddRecommendation(ByVal loMSKBEntry As MSKBEntry, ByVal aiProperty As eKBProperty)
        Dim luc As New ucMSEntry

        If Not mbRecPropertyTitleAdded Then
            mbRecPropertyTitleAdded = True
            AddPropertyTitle(pnlRecommendations.Controls, aiProperty)
        End If

        luc.Dock = DockStyle.Top
        If luc.LoadAsRecommendation(loMSKBEntry) Then
            pnlRecommendations.Controls.Add(luc)
            pnlRecommendations.Controls.SetChildIndex(luc, 0)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors AddRecommendation for the warnings panel and uses the same heading flag, which
    ''' AddWarnings clears before each property.
    ''' </summary>
    Private Sub AddWarning(ByVal loMSKBEntry As MSKBEntry, ByVal aiProperty As eKBProperty)
        Dim luc As New ucMSEntry

        If Not mbRecPropertyTitleAdded Then
            mbRecPropertyTitleAdded = True
            AddPropertyTitle(pnlWarnings.Controls, aiProperty)
        End If

        luc.Dock = DockStyle.Top
        If luc.LoadAsWarning(loMSKBEntry) Then
            pnlWarnings.Controls.Add(luc)
            pnlWarnings.Controls.SetChildIndex(luc, 0)
        End If
    End Sub

    ''' <summary>
    ''' Adds the non-warning entries for one property in four passes over the same collection.
    ''' Entries tied to none of concrete, masonry or mortar come first, followed by concrete,
    ''' masonry and mortar entries. An entry tied to several of those materials matches several
    ''' passes and is added once per pass, e.g. one tagged both concrete and mortar appears twice.
    ''' </summary>
    Private Sub AddRecommendations(ByVal aoEntries As MSKBEntries, ByVal aiProperty As eKBProperty)

        Dim loEntry As KBEntry
        Dim loMSKBEntry As MSKBEntry
        Dim loConcreteEntry As MSKBEntry
        Dim loMasonryEntry As MSKBEntry
        Dim loMortarEntry As MSKBEntry
        Dim loProp As KBEntryProperty

        mbRecPropertyTitleAdded = False

        For Each loMSKBEntry In aoEntries.Items
            ' Each analysis entry is resolved to its knowledge-base entry using its ID as a string
            ' key; that entry supplies the property and material tags used in the filter.
            loEntry = KnowledgeBase.Entries(loMSKBEntry.ID.ToString)
            loProp = loEntry.KBProperty
            ' The property and warning tests use non-short-circuit And, while the material checks
            ' after AndAlso run only when both of those tests pass.
            If loProp.ID = aiProperty And Not loMSKBEntry.Warning _
                   AndAlso (Not loEntry.HasMaterial(eMaterial.Concrete) _
                   And Not loEntry.HasMaterial(eMaterial.Masonry) _
                   And Not loEntry.HasMaterial(eMaterial.Mortar)) Then
                AddRecommendation(loMSKBEntry, aiProperty)
            End If
        Next

        For Each loConcreteEntry In aoEntries.Items
            loEntry = KnowledgeBase.Entries(loConcreteEntry.ID.ToString)
            loProp = loEntry.KBProperty
            If loProp.ID = aiProperty And Not loConcreteEntry.Warning _
                    AndAlso loEntry.HasMaterial(eMaterial.Concrete) Then
                AddRecommendation(loConcreteEntry, aiProperty)
            End If
        Next

        For Each loMasonryEntry In aoEntries.Items
            loEntry = KnowledgeBase.Entries(loMasonryEntry.ID.ToString)
            loProp = loEntry.KBProperty
            If loProp.ID = aiProperty And Not loMasonryEntry.Warning _
                    AndAlso loEntry.HasMaterial(eMaterial.Masonry) Then
                AddRecommendation(loMasonryEntry, aiProperty)
            End If
        Next

        For Each loMortarEntry In aoEntries.Items
            loEntry = KnowledgeBase.Entries(loMortarEntry.ID.ToString)
            loProp = loEntry.KBProperty
            If loProp.ID = aiProperty And Not loMortarEntry.Warning _
                    AndAlso loEntry.HasMaterial(eMaterial.Mortar) Then
                AddRecommendation(loMortarEntry, aiProperty)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same four-pass ordering as AddRecommendations but keeps only entries flagged as
    ''' warnings, so a given entry goes to one panel or the other, never both.
    ''' </summary>
    Private Sub AddWarnings(ByVal aoEntries As MSKBEntries, ByVal aiProperty As eKBProperty)

        Dim loEntry As KBEntry
        Dim loMSKBEntry As MSKBEntry
        Dim loConcreteEntry As MSKBEntry
        Dim loMasonryEntry As MSKBEntry
        Dim loMortarEntry As MSKBEntry
        Dim loProp As KBEntryProperty

        mbRecPropertyTitleAdded = False

        For Each loMSKBEntry In aoEntries.Items
            loEntry = KnowledgeBase.Entries(loMSKBEntry.ID.ToString)
            loProp = loEntry.KBProperty
            If loProp.ID = aiProperty And loMSKBEntry.Warning _
                   AndAlso (Not loEntry.HasMaterial(eMaterial.Concrete) _
                   And Not loEntry.HasMaterial(eMaterial.Masonry) _
                   And Not loEntry.HasMaterial(eMaterial.Mortar)) Then
                AddWarning(loMSKBEntry, aiProperty)
            End If
        Next

        For Each loConcreteEntry In aoEntries.Items
            loEntry = KnowledgeBase.Entries(loConcreteEntry.ID.ToString)
            loProp = loEntry.KBProperty
            If loProp.ID = aiProperty And loConcreteEntry.Warning _
                    AndAlso loEntry.HasMaterial(eMaterial.Concrete) Then
                AddWarning(loConcreteEntry, aiProperty)
            End If
        Next

        For Each loMasonryEntry In aoEntries.Items
            loEntry = KnowledgeBase.Entries(loMasonryEntry.ID.ToString)
            loProp = loEntry.KBProperty
            If loProp.ID = aiProperty And loMasonryEntry.Warning _
                    AndAlso loEntry.HasMaterial(eMaterial.Masonry) Then
                AddWarning(loMasonryEntry, aiProperty)
            End If
        Next

        For Each loMortarEntry In aoEntries.Items
            loEntry = KnowledgeBase.Entries(loMortarEntry.ID.ToString)
            loProp = loEntry.KBProperty
            If loProp.ID = aiProperty And loMortarEntry.Warning _
                    AndAlso loEntry.HasMaterial(eMaterial.Mortar) Then
                AddWarning(loMortarEntry, aiProperty)
            End If
        Next
    End Sub

End Class
