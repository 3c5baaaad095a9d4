' A WinForms content page for editing a project's input factors. A list view shows one row per
' factor, and the row's Tag holds the factor key used to look the factor up in
' moProject.InputFactors. Selecting a row points moFactor at that factor, and LoadSelectedFactor
' fills and configures the editor controls for its type. Each editor handler writes straight back
' to moFactor, refreshes the row text and usually calls moProject.ClearBatches. The Ready flag is
' switched off while controls are filled from code, so the change handlers, which all test it, do
' not write those values back into the model.
Option Explicit On
Option Strict On

Imports Compass.Common.Definitions
Imports Compass.Common.Enumerations
Imports Compass.Common
Imports LORDATIX.Units

Friend NotInheritable Class ucFactors : Inherits IContentControl

    ''' <summary>
    ''' The factor currently shown in the editor controls. Most handlers and LVSetCurrentItemText
    ''' assume it is the factor of the selected list row.
    ''' </summary>
    Private moFactor As InputFactor

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Sub New(ByVal aoProject As Project)
        InitializeComponent()
        moProject = aoProject
    End Sub

#Region " Event Handlers "

    ''' <summary>
    ''' Static keeps bLoaded across calls, so the stored current factor is selected only on the
    ''' first paint, after the list has been filled and the control is on screen.
    ''' </summary>
    Private Sub ucFactors_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Static bLoaded As Boolean
        If Not bLoaded Then
            LVSetSelectedItem()
            bLoaded = True
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the dialog returns a type other than eFactorType.None. The new factor is
    ''' added, named if a name was entered, and shown as a selected row.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click

        Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, "")
        Dim loForm As New frmNewFactor
        Dim lsKey As String

        loForm.ShowDialog(Me)
        If loForm.FactorType <> eFactorType.None Then
            lsKey = moProject.InputFactors.Add(loForm.FactorType)
            moFactor = moProject.InputFactors(lsKey)
            If loForm.FactorName.Length > 0 Then moFactor.Name.SetValue(loForm.FactorName)
            ' Passing True selects the new row. That raises lvFactors_SelectedIndexChanged, which
            ' replaces moFactor and loads it into the editor.
            AddListItem(moFactor, True)
            moProject.ClearBatches()
            CheckMessage()
        End If

        loForm.Dispose()
        loForm = Nothing

    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click

        If lvFactors.SelectedItems.Count = 0 Then Exit Sub

        ' The key is read before moFactor is cleared, because the key is needed afterwards to
        ' remove the factor from the collection.
        Dim lsKey As String = moFactor.Key

        If MessageBox.Show("Are you sure you want to remove this factor?", "COMPASS", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, lvFactors.SelectedItems(0).SubItems(0).Text)
            moFactor = Nothing
            moProject.InputFactors.Remove(lsKey)
            lvFactors.Items.Remove(lvFactors.SelectedItems(0))
            If lvFactors.Items.Count = 0 Then btnRemove.Enabled = False
            ' Clearing the stored current factor makes LVSetSelectedItem fall back to the first
            ' remaining row. If no factors are left, it selects nothing.
            moProject.CurrentFactor.SetValue("")
            LVSetSelectedItem()
            moProject.ClearBatches()
        End If

    End Sub

    ''' <summary>
    ''' One unit applies to every aggregate and fiber factor, so a change here is written to all of
    ''' them, not only to moFactor.
    ''' </summary>
    Private Sub cboAggFiberUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAggFiberUnit.SelectedIndexChanged

        If Ready Then
            Dim loCombo As ComboBox = DirectCast(sender, ComboBox)
            Dim loItem As DefinitionItem = DirectCast(loCombo.SelectedItem, DefinitionItem)
            Dim loFactor As InputFactor
            Dim loLVItem As ListViewItem

            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, loCombo.SelectedItem.ToString)

            For Each loFactor In moProject.InputFactors.Items
                If loFactor.FactorType = eFactorType.Aggregate OrElse loFactor.FactorType = eFactorType.Fiber Then
                    loFactor.AggregateUnit.SetValue(loItem.Value)
                    ' Reloads the editor only when the shown factor was changed, so its range unit
                    ' combo picks up the new unit.
                    If loFactor Is moFactor Then LoadSelectedFactor()
                End If
            Next

            ' Every row is redrawn because any aggregate or fiber row may show the old unit
            ' suffix.
            For Each loLVItem In lvFactors.Items
                LVSetItemText(moProject.InputFactors(CType(loLVItem.Tag, String)), loLVItem)
            Next

            Globals.goStatus.Changed = True
        End If

    End Sub

    ''' <summary>
    ''' The factor's values change only for admixtures. For other types the combo holds one fixed
    ''' entry and has nothing to apply.
    ''' </summary>
    Private Sub cboRangeUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRangeUnit.SelectedIndexChanged

        If Ready Then
            Dim loCombo As ComboBox = DirectCast(sender, ComboBox)
            Dim loUnit As LORDATIX.Units.Unit
            Dim leFactorType As eFactorType

            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, loCombo.SelectedItem.ToString)

            leFactorType = CType(moFactor.Type.GetValue, eFactorType)
            If leFactorType = eFactorType.Admixture Then
                loUnit = CType(loCombo.SelectedItem, LORDATIX.Units.Unit)

                ' All three values get the same unit. True fills the same argument that
                ' unitCost_UnitChanged fills from e.Convert.
                moFactor.FixedValue.SetUnit(loUnit, True)
                moFactor.Maximum.SetUnit(loUnit, True)
                moFactor.Minimum.SetUnit(loUnit, True)

                ' Ready is cleared while the text boxes are rewritten, so their TextChanged
                ' handlers do not parse the text back into the model.
                Ready = False
                txtMin.Text = moFactor.Minimum.ToString
                txtMax.Text = moFactor.Maximum.ToString
                txtFixedValue.Text = moFactor.FixedValue.ToString
                Ready = True
            End If

            moProject.ClearBatches()
            LVSetCurrentItemText()

        End If

    End Sub

    Private Sub cboSubType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSubType.SelectedIndexChanged

        If Ready Then
            Dim loCombo As ComboBox = DirectCast(sender, ComboBox)

            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, loCombo.SelectedItem.ToString)
            Dim loItem As DefinitionItem = DirectCast(loCombo.SelectedItem, DefinitionItem)
            moFactor.SubType.SetValue(loItem.Value)

            moProject.ClearBatches()
        End If

    End Sub

    Private Sub chkFixed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFixed.CheckedChanged

        If Ready Then
            Dim loCheck As CheckBox = DirectCast(sender, CheckBox)

            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, loCheck.Text)
            moFactor.Fixed.SetValue(loCheck.Checked)
            EnableFixedValue()
            LVSetCurrentItemText()

            moProject.ClearBatches()
        End If

    End Sub

    ''' <summary>
    ''' ItemCheck is raised before the check state changes, so the new state is read from e.NewValue
    ''' and not from the item.
    ''' </summary>
    Private Sub lvFactors_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvFactors.ItemCheck

        If Ready Then
            Dim loFactor As InputFactor = moProject.InputFactors(CType(lvFactors.Items(e.Index).Tag, String))

            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, lvFactors.Items(e.Index).SubItems(0).Text)
            loFactor.Selected.SetValue(e.NewValue = CheckState.Checked)
            moProject.ClearBatches()
            ' Checking or unchecking a factor can change the collection's status text, so the
            ' message is refreshed.
            CheckMessage()


        End If

    End Sub

    ''' <summary>
    ''' Not gated by Ready, so selecting a row from code also loads the factor. The count test skips
    ''' the event raised when the old selection is cleared.
    ''' </summary>
    Private Sub lvFactors_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFactors.SelectedIndexChanged

        If lvFactors.SelectedItems.Count > 0 Then
            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, lvFactors.SelectedItems(0).Tag.ToString)

            moFactor = moProject.InputFactors(lvFactors.SelectedItems(0).Tag.ToString)

            LoadSelectedFactor()
        End If


    End Sub

    ''' <summary>
    ''' Every keystroke is parsed with Globals.StringToSingle and stored at once, and the cached
    ''' batches are cleared.
    ''' </summary>
    Private Sub txtCost_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCost.TextChanged

        If Ready Then
            Dim loText As TextBox = DirectCast(sender, TextBox)

            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, loText.Text)
            moFactor.Cost.SetValue(Globals.StringToSingle(loText.Text))
            moProject.ClearBatches()

        End If

    End Sub

    Private Sub txtFixedValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFixedValue.TextChanged

        If Ready Then
            Dim loText As TextBox = DirectCast(sender, TextBox)

            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, loText.Text)
            moFactor.FixedValue.SetValue(Globals.StringToSingle(loText.Text))
            LVSetCurrentItemText()
            moProject.ClearBatches()
        End If

    End Sub

    Private Sub txtMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMax.TextChanged

        If Ready Then
            Dim loText As TextBox = DirectCast(sender, TextBox)

            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, loText.Text)
            moFactor.Maximum.SetValue(Globals.StringToSingle(loText.Text))
            LVSetCurrentItemText()
            moProject.ClearBatches()

        End If

    End Sub

    Private Sub txtMin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMin.TextChanged

        If Ready Then
            Dim loText As TextBox = DirectCast(sender, TextBox)

            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, loText.Text)
            moFactor.Minimum.SetValue(Globals.StringToSingle(loText.Text))
            LVSetCurrentItemText()
            moProject.ClearBatches()

        End If

    End Sub

    Private Sub txtSG_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSG.TextChanged

        If Ready Then
            Dim loText As TextBox = DirectCast(sender, TextBox)

            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, loText.Text)
            moFactor.SpecificGravity.SetValue(Globals.StringToSingle(loText.Text))
            moProject.ClearBatches()
            LVSetCurrentItemText()
        End If

    End Sub

    ''' <summary>
    ''' Changes only the cost's unit, passing e.Convert through, and then shows the result in
    ''' txtCost. This handler marks the project unsaved and does not clear the batches.
    ''' </summary>
    Private Sub unitCost_UnitChanged(ByVal sender As Object, ByVal e As LORDATIX.Units.UnitChangedArgs) Handles unitCost.UnitChanged

        If Ready Then
            Dim loCtrl As UnitControl = DirectCast(sender, UnitControl)

            Globals.LogTrace(Me.Name, DirectCast(sender, Control).Name, loCtrl.SelectedItem.ToString)
            moFactor.Cost.SetUnit(e.NewUnit, e.Convert)
            ' Prevents txtCost_TextChanged from storing the redisplayed text as a new cost.
            Ready = False
            txtCost.Text = moFactor.Cost.ToString
            Ready = True
            Globals.goStatus.NotSaved = True

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Builds a row for a factor. The factor key goes in Tag, and the row is selected only when
    ''' abSelect is True.
    ''' </summary>
    Private Sub AddListItem(ByVal aoFactor As InputFactor, ByVal abSelect As Boolean)
        Dim loLVItem As New ListViewItem

        loLVItem.Tag = aoFactor.Key
        ' Two empty subitems make indexes 1 and 2 exist, which LVSetItemText writes without
        ' checking.
        loLVItem.SubItems.Add("")
        loLVItem.SubItems.Add("")

        LVSetItemText(aoFactor, loLVItem)
        lvFactors.Items.Add(loLVItem)
        If abSelect Then
            loLVItem.Selected = abSelect
            loLVItem.EnsureVisible()
            loLVItem.Focused = True
        End If

        ' Setting Checked raises ItemCheck. Ready is cleared so that loading the saved state does
        ' not clear batches or refresh the message.
        Ready = False
        loLVItem.Checked = aoFactor.Selected.GetValue
        Ready = True

    End Sub

    ''' <summary>
    ''' Shows the collection's status text, and hides the message box when that text is empty.
    ''' </summary>
    Private Sub CheckMessage()

        Dim lsMessage As String = moProject.InputFactors.Status

        If lsMessage.Length = 0 Then
            txtMessage.Visible = False
        Else
            txtMessage.Text = lsMessage
            txtMessage.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Air content always uses a fixed value, so its checkbox is disabled. For other types the
    ''' Fixed flag decides. The fixed value box and the min/max boxes are always enabled opposite to
    ''' each other.
    ''' </summary>
    Private Sub EnableFixedValue()

        Dim lbEnable As Boolean

        If moFactor.FactorType = eFactorType.AirContent Then
            lbEnable = True
            chkFixed.Enabled = False
        Else
            lbEnable = moFactor.Fixed.GetValue
            chkFixed.Enabled = True
        End If

        lblFixedValue.Enabled = lbEnable
        txtFixedValue.Enabled = lbEnable

        lblMin.Enabled = Not lbEnable
        txtMin.Enabled = Not lbEnable
        lblMax.Enabled = Not lbEnable
        txtMax.Enabled = Not lbEnable

    End Sub

    ''' <summary>
    ''' Rebuilds the page from moProject. Rows are added unselected, the shared aggregate/fiber unit
    ''' is restored, and then the stored current factor is reselected.
    ''' </summary>
    Friend Overrides Sub LoadData()

        Ready = False

        lvFactors.Items.Clear()

        Dim loFactor As InputFactor
        Dim loFactor2 As InputFactor
        Dim liAggUnit As Integer

        For Each loFactor In moProject.InputFactors.Items
            AddListItem(loFactor, False)
        Next

        ' The loop keeps overwriting liAggUnit, so the last aggregate or fiber factor wins. For
        ' example, Aggregate with unit 2 and then Fiber with unit 3 gives 3.
        For Each loFactor2 In moProject.InputFactors.Items
            If loFactor2.FactorType = eFactorType.Aggregate OrElse loFactor2.FactorType = eFactorType.Fiber Then
                liAggUnit = loFactor2.AggregateUnit.GetValue
            End If
        Next

        InitDropDown(cboAggFiberUnit, Definitions.Item(eDefinitions.AggregateUnits))

        ' A zero, including the case where no aggregate or fiber factor exists, falls back to item
        ' 1 of the aggregate unit definitions.
        If liAggUnit = 0 Then liAggUnit = 1

        ' This runs before LVSetSelectedItem because LoadSelectedFactor copies this combo's
        ' selection into the range unit combo for aggregate and fiber factors.
        cboAggFiberUnit.SelectedItem = Definitions.Item(eDefinitions.AggregateUnits).GetItem(liAggUnit)
        LVSetSelectedItem()

        CheckMessage()
        Ready = True

    End Sub

    ''' <summary>
    ''' Copies moFactor into the editor and enables, relabels and fills the controls for its factor
    ''' type. Ready stays off throughout, so none of this reaches the model.
    ''' </summary>
    Private Sub LoadSelectedFactor()

        Ready = False


        Dim loFactor As InputFactor = moFactor
        Dim leFactor As eFactorType

        chkFixed.Checked = loFactor.Fixed.GetValue
        txtFixedValue.Text = loFactor.FixedValue.ToString
        txtMin.Text = loFactor.Minimum.ToString
        txtMax.Text = loFactor.Maximum.ToString

        txtSG.Text = loFactor.SpecificGravity.ToString
        txtCost.Text = loFactor.Cost.ToString()

        leFactor = loFactor.FactorType

        Select Case leFactor

            Case eFactorType.Admixture

                ' Only admixtures get a unit list built from the fixed value's unit. The range
                ' unit handler then applies the choice to all three values.
                lblRangeUnit.Enabled = True
                cboRangeUnit.Enabled = True
                InitUnitControl(cboRangeUnit, moFactor.FixedValue)

                grpProperties.Enabled = True
                lblSG.Text = "Specific Gravity"
                lblCost.Text = "Cost"
                InitUnitControl(unitCost, moFactor.Cost)

                lblSubType.Text = "Type"
                lblSubType.Enabled = False
                cboSubType.Enabled = False

                lblAggFiberUnit.Enabled = False
                cboAggFiberUnit.Enabled = False

            Case eFactorType.Aggregate

                lblRangeUnit.Enabled = True
                cboRangeUnit.Enabled = True
                cboRangeUnit.Items.Clear()
                ' The range unit combo holds a single item, matching the unit chosen in
                ' cboAggFiberUnit. It is therefore display only, and changes go through
                ' cboAggFiberUnit.
                cboRangeUnit.Items.Add(Definitions.Item(eDefinitions.AggregateUnits).GetItem(CType(cboAggFiberUnit.SelectedItem, DefinitionItem).Value))
                cboRangeUnit.SelectedIndex = 0

                grpProperties.Enabled = True
                lblSG.Text = "Bulk Specific Gravity"
                lblCost.Text = "Cost"
                InitUnitControl(unitCost, moFactor.Cost)

                InitDropDown(cboSubType, loFactor.SubType)
                lblSubType.Text = "Aggregate Type"
                lblSubType.Enabled = True
                cboSubType.Enabled = True

                lblAggFiberUnit.Enabled = True
                cboAggFiberUnit.Enabled = True

            Case eFactorType.Fiber

                lblRangeUnit.Enabled = True
                cboRangeUnit.Enabled = True
                cboRangeUnit.Items.Clear()
                cboRangeUnit.Items.Add(Definitions.Item(eDefinitions.AggregateUnits).GetItem(CType(cboAggFiberUnit.SelectedItem, DefinitionItem).Value))
                cboRangeUnit.SelectedIndex = 0

                grpProperties.Enabled = True
                lblSG.Text = "Bulk Specific Gravity"
                lblCost.Text = "Cost"
                InitUnitControl(unitCost, moFactor.Cost)

                lblSubType.Text = "Type"
                lblSubType.Enabled = False
                cboSubType.Enabled = False

                lblAggFiberUnit.Enabled = True
                cboAggFiberUnit.Enabled = True

            Case eFactorType.SCM

                lblRangeUnit.Enabled = True
                cboRangeUnit.Enabled = True
                cboRangeUnit.Items.Clear()
                ' For SCM the range is always a percent of cement mass replaced, so the combo
                ' holds only this text.
                cboRangeUnit.Items.Add("% Cement Mass Replacement")
                cboRangeUnit.SelectedIndex = 0

                grpProperties.Enabled = True
                lblSG.Text = "Specific Gravity"
                lblCost.Text = "Cost"
                InitUnitControl(unitCost, moFactor.Cost)

                InitDropDown(cboSubType, loFactor.SubType)
                lblSubType.Text = "SCM Type"
                lblSubType.Enabled = True
                cboSubType.Enabled = True

                lblAggFiberUnit.Enabled = False
                cboAggFiberUnit.Enabled = False

            ' Both water ratio types have no range unit, and their properties describe the cement.
            Case eFactorType.WaterCementRatio, eFactorType.WaterCementitousRatio

                lblRangeUnit.Enabled = False
                cboRangeUnit.Enabled = False
                cboRangeUnit.Items.Clear()

                grpProperties.Enabled = True
                lblSG.Text = "Cement Specific Gravity"
                lblCost.Text = "Cement Cost"
                InitUnitControl(unitCost, moFactor.Cost)

                InitDropDown(cboSubType, loFactor.SubType)
                lblSubType.Text = "Cement Type"
                lblSubType.Enabled = True
                cboSubType.Enabled = True

                lblAggFiberUnit.Enabled = False
                cboAggFiberUnit.Enabled = False

            Case eFactorType.AirContent

                lblRangeUnit.Enabled = True
                cboRangeUnit.Enabled = True
                cboRangeUnit.Items.Clear()
                cboRangeUnit.Items.Add("%")
                cboRangeUnit.SelectedIndex = 0

                ' Air content has no specific gravity or cost, so the group is disabled and the
                ' cost unit control is not initialised.
                grpProperties.Enabled = False
                lblSG.Text = "Specific Gravity"
                lblCost.Text = "Cost"

                lblSubType.Text = "Type"
                lblSubType.Enabled = False
                cboSubType.Enabled = False

                lblAggFiberUnit.Enabled = False
                cboAggFiberUnit.Enabled = False
        End Select

        ' Runs after the type setup because it reads moFactor.FactorType and Fixed to decide which
        ' value boxes are editable.
        EnableFixedValue()

        loFactor = Nothing
        Ready = True

    End Sub

    ''' <summary>
    ''' Redraws the selected row or rows from moFactor, which is assumed to be the factor of the
    ''' selection.
    ''' </summary>
    Private Sub LVSetCurrentItemText()

        Dim loLVItem As ListViewItem

        For Each loLVItem In lvFactors.Items
            If loLVItem.Selected Then LVSetItemText(moFactor, loLVItem)
        Next

    End Sub

    ''' <summary>
    ''' Column 0 holds the name and column 1 the type. Column 2 holds the fixed value or the range,
    ''' followed by a unit suffix that depends on the type.
    ''' </summary>
    Private Sub LVSetItemText(ByVal aoFactor As InputFactor, ByVal aoLVItem As ListViewItem)

        Dim loSub As ListViewItem.ListViewSubItem
        Dim loSubAry As ListViewItem.ListViewSubItemCollection = aoLVItem.SubItems

        loSubAry(0).Text = aoFactor.Name.GetValue
        loSubAry(1).Text = aoFactor.Type.ToString

        If aoFactor.Fixed.GetValue Then
            loSubAry(2).Text = aoFactor.FixedValue.ToString
        Else
            ' For example, an SCM factor that is not fixed, with minimum 2 and maximum 5, reads "2
            ' to 5 % Cement Mass Replacement". Water ratio types get no suffix.
            loSubAry(2).Text = aoFactor.Minimum.ToString & " to "
            loSub = loSubAry(2)
            loSub.Text &= aoFactor.Maximum.ToString
        End If

        Select Case aoFactor.Type.GetValue
            Case eFactorType.Aggregate, eFactorType.Fiber
                loSub = loSubAry(2)
                loSub.Text &= " " & aoFactor.AggregateUnit.DefinitionItem.ToString
            Case eFactorType.Admixture
                loSub = loSubAry(2)
                loSub.Text &= " " & CType(aoFactor.FixedValue, IPropertyUnits).Unit.ToString
            Case eFactorType.SCM
                loSub = loSubAry(2)
                loSub.Text &= " % Cement Mass Replacement"
            Case eFactorType.AirContent
                loSub = loSubAry(2)
                loSub.Text &= " %"
        End Select

        loSubAry = Nothing

    End Sub

    ''' <summary>
    ''' Selects the row of the project's stored current factor and loads that factor.
    ''' </summary>
    Private Sub LVSetSelectedItem()

        Dim lsKey As String = moProject.CurrentFactor.ToString
        Dim loLVItem As ListViewItem

        ' With no stored key, the first row is selected and its key is saved as the current
        ' factor. This assumes the list rows follow the collection, as LoadData builds them.
        If lsKey.Length = 0 Then
            If moProject.InputFactors.Count > 0 Then
                lvFactors.Items(0).Selected = True
                lvFactors.Items(0).EnsureVisible()
                lvFactors.Items(0).Focused = True

                moProject.CurrentFactor.SetValue(CType(lvFactors.Items(0).Tag, String))
                moFactor = moProject.InputFactors(moProject.CurrentFactor.GetValue)
                LoadSelectedFactor()
            End If

        Else
            ' If no row has the stored key, nothing is selected and moFactor keeps its previous
            ' value.
            For Each loLVItem In lvFactors.Items
                If CType(loLVItem.Tag, String) = lsKey Then
                    moFactor = moProject.InputFactors(lsKey)
                    loLVItem.Selected = True
                    loLVItem.EnsureVisible()
                    loLVItem.Focused = True
                    LoadSelectedFactor()
                    Return
                End If
            Next

        End If

    End Sub

End Class
