' A user control that lists a project's optimization criteria in a checked list view and edits the
' selected criterion through source, strength and slump controls. The current criterion is held in
' moCriterion and mirrored by the project's CurrentCriterion key. LVSetSelectedItem turns that key
' into a selected row, and LoadSelectedCriterion copies the criterion's values into the editors.
' Every edit handler writes the new value back to the criterion, then clears the optimization's
' virtual batches and mixes so they are regenerated. Ready is set false while code fills controls,
' so their change events do not write back during loading.
Imports Compass.Common
Imports Compass.Common.Enumerations
Partial Friend NotInheritable Class ucCriteria
  Inherits IContentControl

  ''' <summary>
  ''' The criterion shown in the editors. It is Nothing when the list is empty, and EnableRemove and
  ''' the Enable helpers test it.
  ''' </summary>
  Private moCriterion As Criterion

#Region " Public Constructors "

  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' Keeps the project that every handler reads and modifies; the designer constructor above does
  ''' not set it.
  ''' </summary>
  Public Sub New(ByVal aoProject As Project)

    InitializeComponent()

    moProject = aoProject

  End Sub

#End Region 'Public Constructors
#Region " Private Methods "

  Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click

    LogTrace(Me.Name, CType(sender, Control).Name, "")

    Dim loForm As New frmNewCriterion

    ' The dialog is modal, so the code below runs after it closes; a CriterionType of None means
    ' no criterion was chosen.
    loForm.ShowDialog(Me)
    If loForm.CriterionType <> eCriterionType.None Then
      ' Create new criterion
      Dim lsKey As String = moProject.Optimization.Criteria.Add(loForm.CriterionType)
      moCriterion = moProject.Optimization.Criteria.Item(lsKey)
      If loForm.CriterionName.Length > 0 Then moCriterion.UserDefinedName.SetValue(loForm.CriterionName)

      ' Populate List View 
      AddListItem(moCriterion, True)

      ' Virtual batches need to be regenerated
      moProject.Optimization.ClearVirtualBatches()
      moProject.Optimization.ClearMixes()

    End If

    ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
    loForm.Dispose()
    loForm = Nothing

  End Sub

  Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click

    ' With no row selected there is nothing to remove.
    If lvCriteria.SelectedItems.Count = 0 Then Exit Sub

    ' Relies on moCriterion matching the selected row, which lvCriteria_SelectedIndexChanged keeps
    ' in step.
    Dim lsKey As String = moCriterion.Key
    ' The index is captured before removal so a neighbouring row can be chosen afterwards.
    Dim lnSelectedIndex As Integer = lvCriteria.SelectedItems(0).Index

    'Are you sure you want to remove this criterion?

    If MessageBox.Show("Are you sure you want to remove this criterion?", "COMPASS", _
    MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then

      LogTrace(Me.Name, CType(sender, Control).Name, lvCriteria.SelectedItems(0).SubItems(0).Text)

      moCriterion = Nothing
      moProject.Optimization.Criteria.Remove(lsKey)
      lvCriteria.Items.Remove(lvCriteria.SelectedItems(0))

      ' Picks the row that now sits at the removed index, or the one before it if the last row was
      ' removed. With three rows, removing index 2 leaves two rows, and 2 < 2 fails, so index 1 is
      ' chosen. Removing index 0 selects the former second row. An empty list stores an empty key.
      If lvCriteria.Items.Count = 0 Then
        lsKey = ""
      Else
        If lnSelectedIndex < lvCriteria.Items.Count Then
          lsKey = CStr(lvCriteria.Items(lnSelectedIndex).Tag)
        Else
          lsKey = CStr(lvCriteria.Items(lnSelectedIndex - 1).Tag)
        End If
      End If

      ' The stored key is what LVSetSelectedItem below reads to reselect a row and reload the
      ' editors.
      moProject.CurrentCriterion.SetValue(lsKey)

      ' Virtual batches need to be regenerated
      moProject.Optimization.ClearVirtualBatches()
      moProject.Optimization.ClearMixes()

      LVSetSelectedItem()

    End If

  End Sub

  Private Sub cboSlumpMaxAggSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
             Handles cboSlumpMaxAggSize.SelectedIndexChanged

    ' Ready is false while LoadSelectedCriterion sets this combo, so loading does not count as an
    ' edit.
    If Ready Then

      With CType(sender, ComboBox)

        LogTrace(Me.Name, .Name, .SelectedItem.ToString)

        ' Get new value
        moCriterion.SlumpMaxAggSize.SetValue(CType(.SelectedItem, DefinitionItem).Value)

        ' Virtual batches need to be regenerated
        moProject.Optimization.ClearVirtualBatches()
        moProject.Optimization.ClearMixes()

      End With

    End If

  End Sub

  Private Sub cboSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
             Handles cboSource.SelectedIndexChanged

    If Ready Then

      ' Source feeds the list's second column and decides whether EnableStrength enables the test
      ' batch controls, so both are refreshed.
      With CType(sender, ComboBox)

        LogTrace(Me.Name, .Name, .SelectedItem.ToString)

        ' Get new value
        moCriterion.Source.SetValue(CType(.SelectedItem, DefinitionItem).Value)

        ' Update list view 
        LVSetCurrentItemText()

        ' Virtual batches need to be regenerated
        moProject.Optimization.ClearVirtualBatches()
        moProject.Optimization.ClearMixes()

        ' Updates display without necessitating changing the selected standard
        EnableStrength()

      End With

    End If

  End Sub

  Private Sub cboStrengthType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
             Handles cboStrengthType.SelectedIndexChanged

    If Ready Then

      With CType(sender, ComboBox)

        LogTrace(Me.Name, .Name, .SelectedItem.ToString)

        ' Get new value
        moCriterion.StrengthType.SetValue(CType(.SelectedItem, DefinitionItem).Value)

        ' Update list view 
        LVSetCurrentItemText()

        ' Virtual batches need to be regenerated
        moProject.Optimization.ClearVirtualBatches()
        moProject.Optimization.ClearMixes()

      End With

    End If

  End Sub

  Private Sub cboTestBatch_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
          Handles cboTestBatch.SelectedIndexChanged

    If Ready Then

      ' CurrentItem.Value is the batch number, or 0 for the "None" entry added in LoadData.
      ' EnableStrength enables the test strength box only for a non-zero value.
      With CType(sender, LORDATIX.ComboBoxEx)

        LogTrace(Me.Name, .Name, .SelectedItem.ToString)

        ' Get new value
        moCriterion.StrengthTestBatchID.SetValue(.CurrentItem.Value)

        ' Virtual batches need to be regenerated
        moProject.Optimization.ClearVirtualBatches()
        moProject.Optimization.ClearMixes()

        ' Updates display without necessitating changing the selected standard
        EnableStrength()

      End With

    End If

  End Sub

  Private Sub lvCriteria_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
      Handles lvCriteria.SelectedIndexChanged

    ' The event also fires when the selection is cleared. That state is skipped, so moCriterion
    ' keeps the last criterion.
    If lvCriteria.SelectedItems.Count > 0 Then

      LogTrace(Me.Name, CType(sender, Control).Name, lvCriteria.SelectedItems(0).Tag.ToString)

      ' Tag holds the criterion key that AddListItem stored.
      moCriterion = moProject.Optimization.Criteria.Item(lvCriteria.SelectedItems(0).Tag.ToString)

      LoadSelectedCriterion()

      EnableRemove()

    End If

  End Sub

  Private Sub lvCriteria_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) _
      Handles lvCriteria.ItemCheck

    ' AddListItem sets Checked with Ready false, so restoring check boxes does not write back
    ' here.
    If Ready Then

      Dim loCriterion As Criterion

      ' ItemCheck fires before the box changes, so the new state comes from e.NewValue. The item
      ' is found by e.Index, because the box clicked may not belong to the selected row.
      LogTrace(Me.Name, CType(sender, Control).Name, lvCriteria.Items(e.Index).SubItems(0).Text)

      loCriterion = moProject.Optimization.Criteria.Item(CType(lvCriteria.Items(e.Index).Tag, String))
      loCriterion.Selected.SetValue(e.NewValue = CheckState.Checked)

      ' Virtual batches need to be regenerated
      moProject.Optimization.ClearVirtualBatches()
      moProject.Optimization.ClearMixes()

    End If

  End Sub

  Private Sub txtTestStrength_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
              Handles txtTestStrength.TextChanged

    If Ready Then

      With CType(sender, TextBox)

        LogTrace(Me.Name, .Name, .ToString)

        ' Get new value
        Dim lfTestValue As Single
        ' TryParse leaves 0 on failure, so empty or unparsable text stores a test value of 0.
        Single.TryParse(.Text, lfTestValue)
        moCriterion.StrengthTestValue.SetValue(lfTestValue)

        ' Update list view 
        LVSetCurrentItemText()

        ' Virtual batches need to be regenerated
        moProject.Optimization.ClearVirtualBatches()
        moProject.Optimization.ClearMixes()

      End With

    End If

  End Sub

  Private Sub txtStrengthAge_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
              Handles txtStrengthAge.TextChanged

    If Ready Then

      With CType(sender, TextBox)

        LogTrace(Me.Name, .Name, .ToString)

        ' Get new value
        moCriterion.StrengthAge.SetValue(StringToInt32(.Text))

        ' Update list view 
        LVSetCurrentItemText()

        ' Virtual batches need to be regenerated
        moProject.Optimization.ClearVirtualBatches()
        moProject.Optimization.ClearMixes()

      End With

    End If

  End Sub

  Private Sub ucCriteria_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles Me.Paint

    ' A Static local keeps its value between calls, so the saved selection is restored only on the
    ' first paint.
    Static blnSelectionRestored As Boolean
    If Not (blnSelectionRestored) Then
      LVSetSelectedItem()
      blnSelectionRestored = True
    End If

  End Sub

#End Region 'Private Methods
#Region " Private Helper Methods "

  ''' <summary>
  ''' Tag keeps the criterion key for later lookups. The extra subitem makes index 1 exist for
  ''' LVSetItemText.
  ''' </summary>
  Private Sub AddListItem(ByVal aoCriterion As Criterion, ByVal abSelect As Boolean)
    Dim loLVI As New ListViewItem

    loLVI.Tag = aoCriterion.Key
    loLVI.SubItems.Add("")
    LVSetItemText(aoCriterion, loLVI)

    lvCriteria.Items.Add(loLVI)

    If abSelect Then
      ' Selecting the row raises lvCriteria's SelectedIndexChanged, which loads it into the
      ' editors.
      loLVI.Selected = abSelect
      loLVI.EnsureVisible()
      loLVI.Focused = True
    End If

    ' Ready is dropped around Checked so lvCriteria_ItemCheck does not write the value straight
    ' back and clear batches and mixes.
    Ready = False
    loLVI.Checked = aoCriterion.Selected.GetValue()
    Ready = True

  End Sub

  ''' <summary>
  ''' Remove is enabled only while a criterion is current.
  ''' </summary>
  Private Sub EnableRemove()

    btnRemove.Enabled = (moCriterion IsNot Nothing)

  End Sub

  ''' <summary>
  ''' Slump size is editable only for Slump criteria, and is disabled when no criterion is current.
  ''' </summary>
  Private Sub EnableSlump()

    Dim lbEnabled As Boolean

    ' Control visibility corresponds to what is selected in the criteria listview
    If moCriterion IsNot Nothing Then lbEnabled = (moCriterion.CriterionType = eCriterionType.Slump)

    lblSlumpMaxAggSize.Enabled = lbEnabled
    cboSlumpMaxAggSize.Enabled = lbEnabled

  End Sub

  ''' <summary>
  ''' Source is disabled for user-defined criteria and when no criterion is current.
  ''' </summary>
  Private Sub EnableSource()

    Dim lbEnabled As Boolean

    ' Control visibility corresponds to what is selected in the criteria listview
    If moCriterion IsNot Nothing Then lbEnabled = (moCriterion.CriterionType <> eCriterionType.UserDefined)

    lblSource.Enabled = lbEnabled
    cboSource.Enabled = lbEnabled

  End Sub

  ''' <summary>
  ''' Type and age need a Strength criterion. The test batch also needs source LabAndVirtual, and
  ''' the test strength needs a chosen batch as well. A strength criterion with LabAndVirtual and
  ''' batch "None" enables the batch combo but not the test strength box.
  ''' </summary>
  Private Sub EnableStrength()

    Dim lbEnabled As Boolean

    ' Control visibility corresponds to what is selected in the criteria listview
    If moCriterion IsNot Nothing Then lbEnabled = (moCriterion.CriterionType = eCriterionType.Strength)

    lblStrengthType.Enabled = lbEnabled
    cboStrengthType.Enabled = lbEnabled
    lblStrengthAge.Enabled = lbEnabled
    txtStrengthAge.Enabled = lbEnabled

    ' Test batch controls apply only to strength criteria whose source is lab and virtual.
    If lbEnabled Then lbEnabled = (moCriterion.Source.GetValue() = eCriterionSource.LabAndVirtual)
    cboTestBatch.Enabled = lbEnabled
    lblTestBatch.Enabled = lbEnabled

    ' AndAlso keeps CurrentItem from being read when the test batch combo is disabled.
    If lbEnabled AndAlso cboTestBatch.CurrentItem.Value <> 0 Then
      lblTestStrength.Enabled = True
      txtTestStrength.Enabled = True
    Else
      lblTestStrength.Enabled = False
      txtTestStrength.Enabled = False
    End If

  End Sub

#End Region 'Private Helper Methods
#Region " Friend Methods "

  ''' <summary>
  ''' Rebuilds the drop-downs and list from the project, then restores the saved selection, with
  ''' Ready false so filling controls counts as no edit.
  ''' </summary>
  Friend Overrides Sub LoadData()

    Ready = False

    InitDropDown(cboSource, Definitions.Item(eDefinitions.CriterionSource))
    InitDropDown(cboSlumpMaxAggSize, Definitions.Item(eDefinitions.AggregateSize))

    ' Refresh criteria in list view
    lvCriteria.Items.Clear()
    For Each loCriterion As Criterion In moProject.Optimization.Criteria.Values
      AddListItem(loCriterion, False)
    Next

    ' Populate strength test batch drop down
    With cboTestBatch
      .Items.Clear()

      ' "None" carries 0 and batches carry 1 to Length, so three batches give None, 1, 2, 3.
      .AddItem("None", 0)
      For lnBatch As Integer = 1 To moProject.Batches.Length
        .AddItem(lnBatch.ToString(), lnBatch)
      Next

    End With

    LVSetSelectedItem()

    Ready = True

  End Sub

  ''' <summary>
  ''' Needs moCriterion set. Each branch fills only the editors for that criterion type and empties
  ''' the others, so stale values from another criterion do not show.
  ''' </summary>
  Private Sub LoadSelectedCriterion()

    Ready = False

    cboSource.SelectedItem = moCriterion.Source.DefinitionItem

    Select Case moCriterion.CriterionType
      Case eCriterionType.Strength
        grpStrength.Visible = True
        InitDropDown(cboStrengthType, Definitions.Item(eDefinitions.StrengthType))
        cboStrengthType.SelectedItem = moCriterion.StrengthType.DefinitionItem
        txtStrengthAge.Text = moCriterion.StrengthAge.ToString()
        cboTestBatch.SetCurrentItem(moCriterion.StrengthTestBatchID.GetValue())
        txtTestStrength.Text = moCriterion.StrengthTestValue.ToString()
        ' The label carries the unit of the test strength value.
        lblTestStrength.Text = "Strength for Test Batch " & _
                    CType(moCriterion.StrengthTestValue, IPropertyUnits).Unit.ToString(True)
        cboSlumpMaxAggSize.Items.Clear()
      Case eCriterionType.Slump
        grpStrength.Visible = False
        InitDropDown(cboSlumpMaxAggSize, Definitions.Item(eDefinitions.AggregateSize))
        cboSlumpMaxAggSize.SelectedItem = moCriterion.SlumpMaxAggSize.DefinitionItem
        cboStrengthType.Items.Clear()
        txtStrengthAge.Clear()
      Case Else
        grpStrength.Visible = False
        cboSlumpMaxAggSize.Items.Clear()
        cboStrengthType.Items.Clear()
        txtStrengthAge.Clear()
    End Select

    EnableSlump()
    EnableSource()
    EnableStrength()

    Ready = True

  End Sub

#End Region 'Friend Methods
#Region " Private List View Methods "

  ''' <summary>
  ''' Refreshes the selected rows from moCriterion, assuming those rows are moCriterion's.
  ''' </summary>
  Private Sub LVSetCurrentItemText()
    For Each loLVI As ListViewItem In lvCriteria.Items
      If loLVI.Selected Then LVSetItemText(moCriterion, loLVI)
    Next
  End Sub

  ''' <summary>
  ''' Column 0 shows the criterion and column 1 its source.
  ''' </summary>
  Private Sub LVSetItemText(ByVal aoCriterion As Criterion, ByVal aoLVItem As ListViewItem)
    With aoLVItem.SubItems
      .Item(0).Text = aoCriterion.ToString
      .Item(1).Text = aoCriterion.Source.ToString
    End With
  End Sub

  ''' <summary>
  ''' An empty CurrentCriterion picks the first row and saves its key. Otherwise the row whose Tag
  ''' matches is selected; if none matches, moCriterion is left as it was.
  ''' </summary>
  Private Sub LVSetSelectedItem()

    Dim lsCriterion As String = moProject.CurrentCriterion.GetValue()

    If lsCriterion.Length = 0 Then
      ' Criteria.Count stands in for the row count, which holds once LoadData has listed every
      ' criterion.
      If moProject.Optimization.Criteria.Count > 0 Then
        lvCriteria.Items.Item(0).Selected = True
        lvCriteria.Items.Item(0).EnsureVisible()
        lvCriteria.Items.Item(0).Focused = True
        moProject.CurrentCriterion.SetValue(lvCriteria.Items.Item(0).Tag.ToString)
        moCriterion = moProject.Optimization.Criteria.Item(lvCriteria.Items.Item(0).Tag.ToString)
        LoadSelectedCriterion()
      Else
        moCriterion = Nothing
      End If
    Else
      For Each loLVI As ListViewItem In lvCriteria.Items
        If CStr(loLVI.Tag) = lsCriterion Then
          moCriterion = moProject.Optimization.Criteria.Item(lsCriterion)
          loLVI.Selected = True
          loLVI.EnsureVisible()
          loLVI.Focused = True
          LoadSelectedCriterion()
          Exit For
        End If
      Next loLVI
    End If

    ' Enabling runs even when nothing was selected, so a Nothing moCriterion disables the editors.
    EnableRemove()
    EnableSlump()
    EnableSource()
    EnableStrength()

  End Sub

#End Region 'Private List View Methods

End Class
