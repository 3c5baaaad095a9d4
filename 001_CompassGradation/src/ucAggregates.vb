' Edits the aggregates of a Project: a list view picks the current aggregate, and tabs show its
' general data, packing properties and a sieve grading grid with a chart. Selecting a list item
' sets moAggregate and moProject.CurrentAggregate, then LoadSelectedAggregate fills the controls.
' The change handlers then write each edit back to moAggregate, flag goStatus and call the
' aggregate's estimate methods, whose events refresh the estimated-value displays. The Ready flag
' is cleared while code fills controls, so most handlers skip model writes for programmatic
' updates. Sieve N sits on grid row N+1, below a header row and above a Total row.
Partial Class ucAggregates

#Region " local class variables "
    ''' <summary>
    ''' Aggregate being edited; declared WithEvents so its LooseUnitWeightChanged and PackingChanged
    ''' events reach the handlers below, and setting it to Nothing stops them.
    ''' </summary>
    Private WithEvents moAggregate As Aggregate
#End Region

#Region " form load / init "
    ''' <summary>
    ''' Leaves moProject unset, so code that reads it must not run until a project has been
    ''' supplied.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps the project whose Aggregates collection, CurrentAggregate key and AggregateTab index
    ''' the control reads and writes.
    ''' </summary>
    Public Sub New(ByVal aoProject As Project)
        InitializeComponent()
        moProject = aoProject
    End Sub
#End Region

#Region " General Information "
    Private Sub cboType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.SelectedIndexChanged
        ' Ready is False while LoadSelectedAggregate fills the combo, so only a user's choice
        ' changes the model.
        If Ready = True Then
            With CType(sender, ComboBox)
                Globals.LogTrace(Me.Name, .Name, .SelectedItem.ToString)
                moAggregate.Type.SetValue(CType(.SelectedItem, Compass.Common.DefinitionItem).Value)
                goStatus.NotSaved = True
                ' The type change can alter an aggregate's display text, so the list labels are
                ' rebuilt.
                Me.RefreshList()
                ' Specific gravity is re-estimated because it follows from the newly chosen type.
                moAggregate.EstimateSpecificGravity()
            End With
        End If
    End Sub

    Private Sub txtID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtID.TextChanged
        If Ready = True Then
            With CType(sender, TextBox)
                Globals.LogTrace(Me.Name, .Name, .Text)
                moAggregate.ID.SetValue(.Text)
                goStatus.NotSaved = True
                ' The ID feeds the list text, so the labels are refreshed on each keystroke.
                Me.RefreshList()
            End With
        End If
    End Sub

    Private Sub txtSource_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSource.TextChanged
        If Ready = True Then
            With CType(sender, TextBox)
                Globals.LogTrace(Me.Name, .Name, .Text)
                moAggregate.Source.SetValue(.Text)
                goStatus.NotSaved = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Each list item's second subitem holds the aggregate's Key, which finds the aggregate whose
    ''' current ToString becomes the label; the list is then re-sorted under the new labels.
    ''' </summary>
    Private Sub RefreshList()
        For Each laItem As ListViewItem In lvAggregates.Items
            laItem.Text = moProject.Aggregates.Item(laItem.SubItems(1).Text).ToString
        Next
        Me.lvAggregates.Sort()
    End Sub

#End Region

#Region " Physical Properties "

#Region " Packing "
    Private Sub cboAggregateShape_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAggregateShape.SelectedIndexChanged
        If Me.Ready = True Then
            With CType(sender, ComboBox)
                Globals.LogTrace(Me.Name, .Name, .SelectedItem.ToString)
                moAggregate.Shape.SetValue(CType(.SelectedItem, Compass.Common.DefinitionItem).Value)
                goStatus.NotSaved = True
                ' Shape and compacted weight both feed the loose unit weight estimate, so both
                ' handlers re-run it.
                moAggregate.EstimateLooseUnitWeight()
            End With
        End If
    End Sub

    Private Sub rbLooseWeightEstimated_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLooseWeightEstimated.CheckedChanged
        If Me.Ready = True Then
            With CType(sender, RadioButton)
                Globals.LogTrace(Me.Name, .Name, .Checked.ToString)
                moAggregate.LooseUnitWeightEstimated.SetValue(.Checked)
                goStatus.Changed = True
                moAggregate.EstimatePacking()
            End With
        End If
        ' Runs outside the Ready check so the text box state also follows when
        ' LoadSelectedAggregate sets the radio buttons.
        Me.EnableLooseUnitWeight()
    End Sub

    Private Sub rbPackingEstimated_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPackingEstimated.CheckedChanged
        If Me.Ready = True Then
            With CType(sender, RadioButton)
                Globals.LogTrace(Me.Name, .Name, .Checked.ToString)
                moAggregate.PackingEstimated.SetValue(.Checked)
                goStatus.Changed = True
            End With
        End If
        ' Like EnableLooseUnitWeight above, this runs even while Ready is False so the controls
        ' match a freshly loaded aggregate.
        Me.EnablePacking()
    End Sub

    Private Sub txtCompactedWeight_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompactedWeight.TextChanged
        If Me.Ready = True Then
            With CType(sender, TextBox)
                Globals.LogTrace(Me.Name, .Name, .Text)
                ' Globals.StringToSingle converts the typed text; the value is stored on each
                ' keystroke, including partial input.
                moAggregate.CompactedUnitWeight.SetValue(Globals.StringToSingle(.Text))
                goStatus.Changed = True
                moAggregate.EstimateLooseUnitWeight()
            End With
        End If
    End Sub

    Private Sub txtLooseWeight_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLooseWeight.TextChanged
        If Me.Ready = True Then
            With CType(sender, TextBox)
                Globals.LogTrace(Me.Name, .Name, .Text)
                moAggregate.LooseUnitWeightUserDefined.SetValue(Globals.StringToSingle(.Text))
                goStatus.Changed = True
                ' A user-defined loose weight changes the packing estimate, which raises
                ' PackingChanged and refreshes the estimate boxes.
                moAggregate.EstimatePacking()
            End With
        End If
    End Sub

    Private Sub txtPackingDensity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPackingDensity.TextChanged
        If Me.Ready = True Then
            With CType(sender, TextBox)
                Globals.LogTrace(Me.Name, .Name, .Text)
                moAggregate.PackingDensityUserDefined.SetValue(Globals.StringToSingle(.Text))
                goStatus.Changed = True
            End With
        End If
    End Sub

    Private Sub txtSpecificGravity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpecificGravity.TextChanged
        If Me.Ready = True Then
            With CType(sender, TextBox)
                Globals.LogTrace(Me.Name, .Name, .Text)
                moAggregate.SpecificGravityUserDefined.SetValue(Globals.StringToSingle(.Text))
                goStatus.Changed = True
                moAggregate.EstimatePacking()
            End With
        End If
    End Sub

    Private Sub txtVoidsRatio_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVoidsRatio.TextChanged
        If Me.Ready = True Then
            With CType(sender, TextBox)
                Globals.LogTrace(Me.Name, .Name, .Text)
                moAggregate.VoidsRatioUserDefined.SetValue(Globals.StringToSingle(.Text))
                goStatus.Changed = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' The text box is editable only when the user-defined value is in use.
    ''' </summary>
    Private Sub EnableLooseUnitWeight()
        Me.txtLooseWeight.Enabled = Not moAggregate.LooseUnitWeightEstimated.GetValue
    End Sub

    ''' <summary>
    ''' Text boxes are editable when packing is user-defined, while the two labels are enabled only
    ''' in estimated mode, so one pair is always dimmed.
    ''' </summary>
    Private Sub EnablePacking()
        Dim lbEstimated As Boolean = moAggregate.PackingEstimated.GetValue
        Me.txtPackingDensity.Enabled = Not lbEstimated
        Me.txtVoidsRatio.Enabled = Not lbEstimated
        Me.lblPackingDensity.Enabled = lbEstimated
        Me.lblVoidsRatio.Enabled = lbEstimated
    End Sub

    Private Sub EnableSpecificGravity()
        Me.txtSpecificGravity.Enabled = Not moAggregate.SpecificGravityEstimated.GetValue
    End Sub
#End Region

#Region " Sieves "
    Private Sub rbUsePercentPassing_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbUsePercentPassing.CheckedChanged
        If Me.Ready = True Then
            With CType(sender, RadioButton)
                Globals.LogTrace(Me.Name, .Name, .Checked.ToString)
                moAggregate.UsePercentPassing.SetValue(.Checked)

                ' The chosen column becomes the input and the other is derived from it: percent
                ' passing mode recomputes retained from passing, the other mode recomputes passing
                ' from retained.
                If moAggregate.UsePercentPassing.GetValue = True Then
                    moAggregate.Sieves.CalculatePercentRetained()
                Else
                    moAggregate.Sieves.CalculatePercentPassing()
                End If
                Me.LoadSieveGrid()

                goStatus.Changed = True
            End With
        End If
        ' Outside the Ready check so the grid's colours and editable column also update during
        ' loading.
        Me.EnableSieveGrid()
    End Sub

    Private Sub btnAddSieve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddSieve.Click
        ' The unit chosen beside the size box is stored with the new sieve.
        Dim loUnit As LORDATIX.Units.Unit = CType(Me.unitSieve.SelectedItem, LORDATIX.Units.Unit)
        Globals.LogTrace(Me.Name, "btnAddSieve_Click", Me.txtSieveSize.Text & "," & Me.txtName.Text & "," & loUnit.ToString)

        ' CSng needs txtSieveSize to hold a number; the button is only enabled once the box has
        ' text, but that text is not checked to be numeric.
        moAggregate.Sieves.Add(CSng(Me.txtSieveSize.Text), Me.txtName.Text, loUnit.ID)
        moAggregate.Sieves.CalculatePercentPassing()
        goStatus.Changed = True

        Me.LoadSieveGrid()
        moAggregate.DrawChart(Me.chartSieves)
    End Sub

    ''' <summary>
    ''' Converts the size already typed to the newly chosen unit; for example a typed 1.5 that
    ''' converts to 38.1 is shown as "38.10", formatted to two decimals.
    ''' </summary>
    Private Sub unitSieve_UnitChanged(ByVal sender As Object, ByVal e As LORDATIX.Units.UnitChangedArgs) Handles unitSieve.UnitChanged
        Dim leValue As Single
        ' With an empty box there is nothing to convert, so the text is left alone.
        If Me.txtSieveSize.Text.Length > 0 Then
            With CType(sender, LORDATIX.Units.UnitControl)
                Dim neUnit As LORDATIX.Units.Unit = e.NewUnit
                Globals.LogTrace(Me.Name, .Name, .SelectedItem.ToString)
                If neUnit.ID = LORDATIX.Units.eUnit.Inch Then
                    LORDATIX.Units.UnitConversion.ConvertUnit(CType(Me.txtSieveSize.Text, Single), leValue, _
                      LORDATIX.Units.eUnit.Millimeter, LORDATIX.Units.eUnit.Inch)
                ElseIf neUnit.ID = LORDATIX.Units.eUnit.Millimeter Then
                    LORDATIX.Units.UnitConversion.ConvertUnit(CType(Me.txtSieveSize.Text, Single), leValue, _
                      LORDATIX.Units.eUnit.Inch, LORDATIX.Units.eUnit.Millimeter)
                End If
                ' If the new unit is neither inch nor millimetre, leValue keeps its default of 0
                ' and the box shows "0.00".
                Me.txtSieveSize.Text = leValue.ToString("0.00")
            End With
        End If
    End Sub

    Private Sub txtSieveSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSieveSize.TextChanged
        Me.btnAddSieve.Enabled = Me.txtSieveSize.Text.Length > 0
    End Sub

    ''' <summary>
    ''' Grid row r holds sieve r - 1 because row 0 is the header.
    ''' </summary>
    Private Sub btnRemoveSieve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveSieve.Click
        moAggregate.Sieves.RemoveAt(Me.grdSieves.Row - 1)
        If moAggregate.UsePercentPassing.GetValue = True Then
            moAggregate.Sieves.CalculatePercentRetained()
        Else
            moAggregate.Sieves.CalculatePercentPassing()
        End If
        goStatus.Changed = True
        Me.LoadSieveGrid()
        ' When the removal leaves the cursor on the Total row and sieves remain, it is moved up to
        ' the last sieve.
        If Me.grdSieves.Row = Me.grdSieves.Rows.Count - 1 AndAlso moAggregate.Sieves.Count > 0 Then
            Me.grdSieves.Row -= 1
        End If
        ' Removal stays available only while sieves exist and the cursor is not on the Total row.
        Me.btnRemoveSieve.Enabled = moAggregate.Sieves.Count > 0 And Me.grdSieves.Row <> Me.grdSieves.Rows.Count - 1

        moAggregate.CalculateRetainedTotal()
        ' Ready is cleared because LoadSieveGrid set it back to True, and this cell write would
        ' otherwise be handled as a user edit.
        Me.Ready = False
        ' Column 2 of the last row is the Total cell for the retained percentages.
        Me.grdSieves.Item(Me.grdSieves.Rows.Count - 1, 2) = moAggregate.RetainedTotal.ToString
        Me.Ready = True

        moAggregate.DrawChart(Me.chartSieves)
    End Sub

    Private Sub btnRevertSieves_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRevertSieves.Click
        Dim lResult As DialogResult = MessageBox.Show("Are you sure you want to revert to the default sieves?", "COMPASS", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        ' Only a Yes answer replaces the sieve list via Reset; the total, grid and chart are then
        ' rebuilt from it.
        If lResult = DialogResult.Yes Then
            Globals.LogTrace(Me.Name, CType(sender, Control).Name, "")
            moAggregate.Sieves.Reset()
            moAggregate.CalculateRetainedTotal()
            goStatus.Changed = True
            Me.LoadSieveGrid()
            moAggregate.DrawChart(Me.chartSieves)
        End If
    End Sub

    ''' <summary>
    ''' The last row is the computed Total, so editing it is refused.
    ''' </summary>
    Private Sub grdSieves_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdSieves.BeforeEdit
        If e.Row = Me.grdSieves.LastRow Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Column 2 edits set a sieve's retained value and column 3 its passing value; grid row e.Row
    ''' maps to sieve e.Row - 1.
    ''' </summary>
    Private Sub grdSieves_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdSieves.CellChanged
        If Me.Ready = True Then
            Me.Ready = False

            If e.Col = 2 Then
                moAggregate.Sieves.Item(e.Row - 1).Retained.SetValue(CType(Me.grdSieves.Item(e.Row, e.Col), Single))
            ElseIf e.Col = 3 Then
                moAggregate.Sieves.Item(e.Row - 1).Passing.SetValue(CType(Me.grdSieves.Item(e.Row, e.Col), Single))
            End If

            ' Whichever column is the input in the current mode, the other is recalculated before
            ' the grid is reloaded.
            If moAggregate.UsePercentPassing.GetValue = True Then
                moAggregate.Sieves.CalculatePercentRetained()
            Else
                moAggregate.Sieves.CalculatePercentPassing()
            End If
            Me.LoadSieveGrid()

            ' The total is written after LoadSieveGrid because that method writes the stored
            ' RetainedTotal before it is recalculated.
            moAggregate.CalculateRetainedTotal()
            Me.grdSieves.Item(Me.grdSieves.Rows.Count - 1, 2) = moAggregate.RetainedTotal.ToString

            moAggregate.DrawChart(Me.chartSieves)

            goStatus.Changed = True
            Me.Ready = True
        End If
    End Sub

    Private Sub grdSieves_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdSieves.RowColChange
        ' Disables removal while the cursor sits on the Total row.
        Me.btnRemoveSieve.Enabled = ((Me.grdSieves.Row <> Me.grdSieves.Rows.Count - 1))
    End Sub

    Private Sub EnableSieveGrid()

        Dim loAggregateRange As C1.Win.C1FlexGrid.CellRange
        With Me.grdSieves
        ' In percent passing mode the retained column (2) gets the Control back colour and is
        ' read-only while passing (3) is editable; the other mode swaps them. The ranges reach the
        ' Total row.
        If moAggregate.UsePercentPassing.GetValue = True Then
            loAggregateRange = .GetCellRange(1, 2, .Rows.Count - 1, 2)
            loAggregateRange.StyleDisplay.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
            loAggregateRange = .GetCellRange(1, 3, .Rows.Count - 1, 3)
            loAggregateRange.StyleDisplay.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window)
            .Cols(2).AllowEditing = False
            .Cols(3).AllowEditing = True
        Else
            loAggregateRange = .GetCellRange(1, 2, .Rows.Count - 1, 2)
            loAggregateRange.StyleDisplay.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window)
            loAggregateRange = .GetCellRange(1, 3, .Rows.Count - 1, 3)
            loAggregateRange.StyleDisplay.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
            .Cols(2).AllowEditing = True
            .Cols(3).AllowEditing = False
        End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from moAggregate.Sieves with Ready False, so the cell writes here do not
    ''' run grdSieves_CellChanged; Ready is True again on return.
    ''' </summary>
    Private Sub LoadSieveGrid()
        Dim laRow As Integer = 1
        Me.Ready = False
        With Me.grdSieves
            .SuspendRedraw()
            .Redraw = False
            ' One header row plus one row per sieve plus the Total row: 3 sieves give 5 rows,
            ' sieves on rows 1 to 3 and Total on row 4.
            .Rows.Count = moAggregate.Sieves.Count + 2
            Dim loSieve As Sieve
            For Each loSieve In moAggregate.Sieves
                ' Sizes are shown in millimetres to three decimals, with the name appended when
                ' present, for example "4.750 (No. 4)".
                If loSieve.Name.GetValue.Length > 0 Then
                    .Item(laRow, 1) = loSieve.Size.GetValue(LORDATIX.Units.eUnit.Millimeter).ToString("0.000") & " (" & loSieve.Name.GetValue & ")"
                Else
                    .Item(laRow, 1) = loSieve.Size.GetValue(LORDATIX.Units.eUnit.Millimeter).ToString("0.000")
                End If
                .Item(laRow, 2) = loSieve.Retained.ToString
                .Item(laRow, 3) = loSieve.Passing.ToString
                laRow += 1
            Next
            .Item(laRow, 1) = "Total"
            .Item(laRow, 2) = moAggregate.RetainedTotal.ToString

            .SetCopyRange(0, 1, .LastRow, .LastCol)

            .ResumeRedraw()
        End With
        Me.Ready = True
    End Sub
#End Region '----------------------------------------------------------------------------------------------------------

#End Region '============================================================================================================

#Region " Add, Copy, Remove "

#Region " Add "
    ''' <summary>
    ''' Ready is held False so the new list item's check state and selection do not write back into
    ''' the model during the add.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Me.Ready = False
        Globals.LogTrace(Me.Name, CType(sender, Control).Name, "")
        Me.LVAdd(moProject.Aggregates.Add, True)
        goStatus.Changed = True
        Me.Ready = True
    End Sub

#End Region

#Region " Copy "
    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Me.Ready = False
        Globals.LogTrace(Me.Name, CType(sender, Control).Name, "")
        ' The clone is looked up by its Key in moProject.Aggregates below, so Clone must leave it
        ' in that collection.
        Dim loAggregate As Aggregate = moProject.Aggregates.Clone(moProject.CurrentAggregate.GetValue)
        ' An ID of "Sand" becomes "Copy of Sand".
        loAggregate.ID.SetValue("Copy of " & loAggregate.ID.ToString)
        Me.LVAdd(moProject.Aggregates.Item(loAggregate.Key), True)
        goStatus.Changed = True
        Me.Ready = True
    End Sub
#End Region

#Region " Remove "
    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' The key is read before the confirmation so the removed entry is the one that was
        ' current.
        Dim lsKey As String = moProject.CurrentAggregate.GetValue
        Dim lResult As DialogResult = MessageBox.Show("Are you sure you want to remove '" & moAggregate.ToString & "'?", _
                                            "COMPASS", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                            MessageBoxDefaultButton.Button1)
        If lResult = DialogResult.Yes Then
            Globals.LogTrace(Me.Name, CType(sender, Control).Name, lsKey)
            Me.Ready = False
            ' Clearing moAggregate first detaches its events before the aggregate leaves the
            ' collection.
            Me.moAggregate = Nothing
            moProject.Aggregates.Remove(lsKey)
            Me.LVRemoveSelected()
            goStatus.Changed = True
            Me.Ready = True
        End If
    End Sub
#End Region

#End Region '============================================================================================================

    ''' <summary>
    ''' Acts only when the new check state differs from the aggregate's Selected flag, so repeated
    ''' or programmatic checks that match do nothing.
    ''' </summary>
    Private Sub lvAggregates_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvAggregates.ItemCheck
        If Me.Ready = True Then
            If moProject.Aggregates.Item(Me.lvAggregates.Items(e.Index).SubItems(1).Text).Selected.GetValue <> _
                    (e.NewValue = CheckState.Checked) Then
                Globals.LogTrace(Me.Name, CType(sender, Control).Name, Me.lvAggregates.Items(e.Index).SubItems(1).Text)
                moProject.Aggregates.Item(Me.lvAggregates.Items(e.Index).SubItems(1).Text).Selected.SetValue(e.NewValue = CheckState.Checked)
                ' UserDefinedMass is resized to the count of checked aggregates after each change.
                moProject.Analysis.UserDefinedMass.SetArraySize(moProject.Aggregates.SelectedItems.Length, True)
                goStatus.Changed = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' No Ready check here, so selecting an item from code (LVAdd, LVSetCurrentAggregate) also
    ''' loads that aggregate; an empty selection during a change is ignored.
    ''' </summary>
    Private Sub lvAggregates_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvAggregates.SelectedIndexChanged
        If Me.lvAggregates.SelectedItems.Count > 0 Then
            Globals.LogTrace(Me.Name, CType(sender, Control).Name, Me.lvAggregates.SelectedItems(0).SubItems(1).Text)
            Me.Ready = False
            ' The key in subitem 1 links the list item to its aggregate, and becomes the project's
            ' current aggregate.
            moAggregate = moProject.Aggregates.Item(Me.lvAggregates.SelectedItems(0).SubItems(1).Text)
            moProject.CurrentAggregate.SetValue(moAggregate.Key)
            Me.LoadSelectedAggregate()
            goStatus.NotSaved = True
            Me.Ready = True
        End If
    End Sub

    ''' <summary>
    ''' Raised by the aggregate when its loose weight estimate changes, keeping the radio button
    ''' caption in step.
    ''' </summary>
    Private Sub moAggregate_LooseUnitWeightChanged() Handles moAggregate.LooseUnitWeightChanged
        Me.rbLooseWeightEstimated.Text = "Use Estimated Value of " & Me.moAggregate.LooseUnitWeightEstimatedValue.ToString
    End Sub

    Private Sub moAggregate_PackingChanged() Handles moAggregate.PackingChanged
        Me.txtPDEstimated.Text = Me.moAggregate.PackingDensityEstimatedValue.ToString
        Me.txtVREstimated.Text = Me.moAggregate.VoidsRatioEstimatedValue.ToString
    End Sub

    Private Sub tabAggregate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabAggregate.SelectedIndexChanged
        ' The tab can change before a project is set, such as after the parameterless constructor.
        If Not moProject Is Nothing Then
            moProject.AggregateTab = Me.tabAggregate.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Copy, remove and the detail tabs need an aggregate, so they are disabled when the list is
    ''' empty.
    ''' </summary>
    Private Sub EnableListButtons()
        Me.btnCopy.Enabled = Not Me.lvAggregates.Items.Count = 0
        Me.btnRemove.Enabled = Not Me.lvAggregates.Items.Count = 0
        Me.tabAggregate.Enabled = Not Me.lvAggregates.Items.Count = 0
    End Sub

    ''' <summary>
    ''' Fills the list from the project without selecting, then LVSetCurrentAggregate picks the
    ''' current aggregate and the saved tab is restored.
    ''' </summary>
    Friend Overrides Sub LoadData()
        Me.Ready = False
        Me.lvAggregates.Items.Clear()
        Dim loAggregate As Aggregate

        For Each loAggregate In moProject.Aggregates.Values
            LVAdd(loAggregate, False)
        Next

        Me.LVSetCurrentAggregate()
        Me.tabAggregate.SelectedIndex = moProject.AggregateTab
        ' EnableSieveGrid reads moAggregate, so it runs only when an aggregate exists to have been
        ' loaded.
        If moProject.Aggregates.Count > 0 Then
            EnableSieveGrid()
        End If

        Me.Ready = True
    End Sub

    ''' <summary>
    ''' Reads the aggregate through CurrentAggregate but some captions and estimates through
    ''' moAggregate, so callers set both to the same aggregate first.
    ''' </summary>
    Private Sub LoadSelectedAggregate()
        Dim loAggregate As Aggregate = moProject.Aggregates.Item(moProject.CurrentAggregate.ToString)
        Me.Ready = False

        With loAggregate
            Me.InitDropDown(Me.cboType, .Type)
            Me.txtSource.Text = .Source.ToString
            Me.txtID.Text = .ID.ToString
            ' The drop-down is initialised before its selected item is set so the item is present
            ' in its list.
            Me.cboType.SelectedItem = .Type.DefinitionItem

            Me.InitDropDown(Me.cboAggregateShape, .Shape)
            Me.txtSpecificGravity.Text = .SpecificGravityUserDefined.ToString
            Me.grpLooseWeight.Text = "Loose Unit Weight " _
                  & DirectCast(moAggregate.LooseUnitWeightEstimatedValue, Compass.Common.IPropertyUnits).Unit.ToString(True)
            Me.rbLooseWeightUD.Checked = Not .LooseUnitWeightEstimated.GetValue
            Me.rbLooseWeightEstimated.Checked = .LooseUnitWeightEstimated.GetValue
            Me.rbLooseWeightEstimated.Text = "Use Estimated Value of " & moAggregate.LooseUnitWeightEstimatedValue.ToString
            Me.txtLooseWeight.Text = .LooseUnitWeightUserDefined.ToString
            Me.rbPackingUD.Checked = Not .PackingEstimated.GetValue
            Me.rbPackingEstimated.Checked = .PackingEstimated.GetValue
            Me.lblCompactedWeight.Text = "Compacted Unit Weight " _
                  & DirectCast(moAggregate.CompactedUnitWeight, Compass.Common.IPropertyUnits).Unit.ToString(True)
            Me.txtCompactedWeight.Text = .CompactedUnitWeight.ToString
            ' Packing density and voids ratio show three decimals, so 0.6 appears as "0.600".
            Me.txtPackingDensity.Text = .PackingDensityUserDefined.GetValue.ToString("0.000")
            Me.txtVoidsRatio.Text = .VoidsRatioUserDefined.GetValue.ToString("0.000")
            Me.txtPDEstimated.Text = Me.moAggregate.PackingDensityEstimatedValue.ToString
            Me.txtVREstimated.Text = Me.moAggregate.VoidsRatioEstimatedValue.ToString

            Me.unitSieve.Items.Clear()

            ' Inch is item 0 and millimetre item 1; index 1 starts sieve entry in millimetres.
            Me.unitSieve.Items.Add(LORDATIX.Units.UnitConversion.Unit(LORDATIX.Units.eUnit.Inch))
            Me.unitSieve.Items.Add(LORDATIX.Units.UnitConversion.Unit(LORDATIX.Units.eUnit.Millimeter))

            Me.unitSieve.SelectedIndex = 1
            ' The grid is filled before the mode radio buttons are set, so a raised CheckedChanged
            ' event restyles a grid that already has all its rows.
            Me.LoadSieveGrid()

            Me.rbUsePercentPassing.Checked = .UsePercentPassing.GetValue
            Me.rbUsePercentRetained.Checked = Not .UsePercentPassing.GetValue

            .DrawChart(Me.chartSieves)

        End With
        Me.Ready = True
    End Sub

    ''' <summary>
    ''' The aggregate's Key goes into subitem 1, which other methods use to find the aggregate
    ''' again; with abSelect the new item becomes current and is loaded.
    ''' </summary>
    Private Sub LVAdd(ByVal aoAggregate As Aggregate, ByVal abSelect As Boolean)
        Dim loLI As New ListViewItem
        loLI.SubItems.Add(aoAggregate.Key)
        loLI.Text = aoAggregate.ToString
        ' Setting Checked raises ItemCheck, which does nothing while Ready is False.
        loLI.Checked = aoAggregate.Selected.GetValue
        Me.lvAggregates.Items.Add(loLI)
        If abSelect Then
            loLI.Selected = True
            moProject.CurrentAggregate.SetValue(aoAggregate.Key)
            Me.LVSetCurrentAggregate()
        End If
    End Sub

    ''' <summary>
    ''' Assumes one item is selected; after removal the item that moves into the same index becomes
    ''' current, for example removing the first of three selects the former second.
    ''' </summary>
    Private Sub LVRemoveSelected()
        Dim laIndex As Integer = Me.lvAggregates.SelectedIndices(0)
        Me.lvAggregates.Items.Remove(lvAggregates.Items.Item(laIndex))
        If laIndex < lvAggregates.Items.Count Then
            Dim lsKey As String = Me.lvAggregates.Items.Item(laIndex).SubItems(1).Text
            moProject.CurrentAggregate.SetValue(lsKey)
        Else
            moProject.CurrentAggregate.SetValue("")
        End If
        Me.LVSetCurrentAggregate()
    End Sub

    Private Sub LVSetCurrentAggregate()
        Dim lsKey As String = moProject.CurrentAggregate.ToString
        ' An empty key means no current aggregate: the first item is selected and loaded when
        ' aggregates exist.
        If lsKey.Length = 0 Then
            If moProject.Aggregates.Count > 0 Then
                Me.lvAggregates.Items.Item(0).Selected = True
                moProject.CurrentAggregate.SetValue(Me.lvAggregates.Items.Item(0).SubItems(1).Text)
                moAggregate = moProject.Aggregates.Item(moProject.CurrentAggregate.GetValue)
                Me.LoadSelectedAggregate()
            End If
        Else
            For Each loLI As ListViewItem In Me.lvAggregates.Items
                If loLI.SubItems(1).Text = lsKey Then
                    ' Selecting the item raises SelectedIndexChanged, whose handler loads that
                    ' aggregate.
                    loLI.Selected = True
                    Exit For
                End If
            Next
            ' When the key matches no list item, the first item is selected instead.
            If Me.lvAggregates.SelectedItems.Count = 0 AndAlso Me.lvAggregates.Items.Count > 0 Then
                Me.lvAggregates.Items.Item(0).Selected = True
                moAggregate = moProject.Aggregates.Item(moProject.CurrentAggregate.GetValue)
                Me.LoadSelectedAggregate()
            End If
        End If
        Me.EnableListButtons()
    End Sub
End Class
