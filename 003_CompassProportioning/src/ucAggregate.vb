' A user control that edits a project's aggregate settings: how many aggregates (2 to 4), the
' coarse maximum size and unit weight, the fine fineness modulus, custom blending, and each
' aggregate's properties in a grid. LoadData fills the controls from moProject and then runs
' EnableAggregates, InitializeGrid and LoadGrid in that order. The count and blending handlers
' repeat that sequence because they change the grid's shape. Each handler writes its value
' straight into moProject and sets goStatus.Changed. Ready is cleared while code fills controls,
' so handlers that check it skip those programmatic changes instead of writing them back.
Imports System.Windows.Forms
Imports Compass.Common
Imports LORDATIX.Utility
Imports C1.Win.C1FlexGrid

Friend NotInheritable Class ucAggregate

#Region " Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Win Form Designer.
		InitializeComponent()

	End Sub

	''' <summary>
	''' All members read moProject, so it must be set before LoadData runs. The parameterless
	''' constructor leaves it unset, and grdMain_BeforeEdit is the one place that checks for
	''' Nothing.
	''' </summary>
	Public Sub New(ByVal aoProject As Project)
		MyBase.New()

		'This call is required by the Win Form Designer.
		InitializeComponent()

		moProject = aoProject
	End Sub

#End Region

#Region "Event Handlers"

  Private Sub cboAggregateCount_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAggregateCount.SelectedIndexChanged
    If Ready Then
      With CType(sender, LORDATIX.ComboBoxEx)
        LogTrace(Me.Name, .Name, .CurrentItem.ToString)

        ' The count decides the grid's row count, so the grid is rebuilt. EnableAggregates may
        ' force custom blending on, so it must run before InitializeGrid reads that setting.
        moProject.AggregateCount.SetValue(.CurrentItem.Value)
        EnableAggregates()
        InitializeGrid()
        LoadGrid()
        goStatus.Changed = True
      End With
    End If
  End Sub

  Private Sub cboCoarseSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCoarseSize.SelectedIndexChanged
    If Ready Then
      With CType(sender, ComboBox)
        LogTrace(Me.Name, .Name, CType(.SelectedItem, DefinitionItem).ToString)

        moProject.CoarseAggregate.MaximumSize.SetValue(CType(.SelectedItem, DefinitionItem).Value)
        goStatus.Changed = True
      End With
    End If
  End Sub

  Private Sub chkCustomBlending_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCustomBlending.CheckedChanged
    If Ready Then
      With CType(sender, CheckBox)
        LogTrace(Me.Name, .Name, .Checked.ToString)

        ' This uses the same order as the count handler because blending adds a column and a total
        ' row.
        moProject.CustomBlending.SetValue(.Checked)
        EnableAggregates()
        InitializeGrid()
        LoadGrid()
        goStatus.Changed = True
      End With
    End If
  End Sub

  Private Sub txtCoarseWeight_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoarseWeight.TextChanged
    If Ready Then
      With CType(sender, TextBox)
        LogTrace(Me.Name, .Name, .Text)

        ' The value is stored on every keystroke, so it is converted from partial text as the user
        ' types.
        moProject.CoarseAggregate.UnitWeightSSD.SetValue(StringToSingle(.Text))
        goStatus.Changed = True
      End With
    End If
  End Sub

  Private Sub txtFineness_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFineness.TextChanged
    If Ready Then
      With CType(sender, TextBox)
        LogTrace(Me.Name, .Name, .Text)

        moProject.FineAggregate.FinenessModulus.SetValue(StringToSingle(.Text))
        goStatus.Changed = True
      End With
    End If
  End Sub

  Private Sub grdMain_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMain.BeforeEdit
    ' With custom blending on, the last row holds the blend total calculated in LoadGrid, so edits
    ' to it are cancelled.
    If Not moProject Is Nothing AndAlso moProject.CustomBlending.GetValue AndAlso e.Row = grdMain.LastRow Then
      e.Cancel = True
    End If
  End Sub

  Private Sub grdMain_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMain.CellChanged
    If Ready Then
      Dim lsValue As String = CStr(grdMain.Item(e.Row, e.Col))
      LogTrace(Me.Name, "grdMain", lsValue)

      Dim lrValue As Single = StringToSingle(CStr(grdMain.Item(e.Row, e.Col)))
      Dim loItem As AggregateBase
      ' Rows 1 to 4 map to coarse, fine, third and fourth aggregates. The total row never gets
      ' here because BeforeEdit cancels its edits.
      If e.Row = 1 Then
        loItem = moProject.CoarseAggregate
      ElseIf e.Row = 2 Then
        loItem = moProject.FineAggregate
      ElseIf e.Row = 3 Then
        loItem = moProject.Aggregate3
      ElseIf e.Row = 4 Then
        loItem = moProject.Aggregate4
      End If

      If e.Col = 0 Then
        loItem.Name.SetValue(lsValue)
      ElseIf e.Col = 1 Then
        loItem.SpecificGravity.SetValue(lrValue)
      ElseIf e.Col = 2 Then
        loItem.MoistureContent.SetValue(lrValue)
      ElseIf e.Col = 3 Then
        loItem.Absorption.SetValue(lrValue)
      ElseIf e.Col = 4 Then
        ' A blend change reloads the grid so the total row is recalculated. LoadGrid clears Ready,
        ' so its own cell writes do not re-enter this handler.
        loItem.BlendProportion.SetValue(lrValue)
        LoadGrid()
      End If
      goStatus.Changed = True
    End If
  End Sub

  Private Sub unitCoarseWeight_UnitChanged(ByVal sender As Object, ByVal e As LORDATIX.Units.UnitChangedArgs) Handles unitCoarseWeight.UnitChanged
    If Ready Then
      With CType(sender, LORDATIX.Units.UnitControl)
        LogTrace(Me.Name, .Name, CType(sender, ComboBox).SelectedItem.ToString)

        moProject.CoarseAggregate.UnitWeightSSD.SetUnit(e.NewUnit, e.Convert)
        ' Ready is cleared so that showing the converted value does not fire
        ' txtCoarseWeight_TextChanged and store the reparsed text again.
        Ready = False
        txtCoarseWeight.Text = moProject.CoarseAggregate.UnitWeightSSD.ToString
        Ready = True
        goStatus.Changed = True
      End With
    End If
  End Sub

#End Region

#Region "User Interface Management"

  Private Sub EnableAggregates()
    Ready = False
    ' With 3 or 4 aggregates, custom blending is mandatory, so the box is checked and locked and
    ' the project is updated. Ready stays off so CheckedChanged does not rebuild the grid midway.
    If moProject.AggregateCount.GetValue < 3 Then
      chkCustomBlending.Enabled = True
    Else
      chkCustomBlending.Checked = True
      chkCustomBlending.Enabled = False
      moProject.CustomBlending.SetValue(True)
    End If
    Ready = True

    ' The coarse unit weight only applies when custom blending is off, so its label, box and unit
    ' selector are disabled otherwise.
    lblCoarseWeight.Enabled = Not (moProject.CustomBlending.GetValue)
    txtCoarseWeight.Enabled = Not (moProject.CustomBlending.GetValue)
    unitCoarseWeight.Enabled = Not (moProject.CustomBlending.GetValue)
  End Sub

  Private Sub InitializeGrid()
    Ready = False
    With grdMain
      .SuspendRedraw()
      .Show()

      ' There is one header row plus one row per aggregate, plus a total row when blending. For
      ' example, 3 aggregates with blending give 3+1+1 = 5 rows, and row 4 is the total. The
      ' columns are the name, three properties and, when blending, the blend column.
      .Rows.Count = moProject.AggregateCount.GetValue + 1
      If moProject.CustomBlending.GetValue Then
        .Rows.Count += 1
        .Cols.Count = 5
        .Item(0, 4) = "Blend by Weight (%)"
      Else
        .Cols.Count = 4
      End If
      For lnCol As Integer = 1 To .LastCol
        .Cols(lnCol).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(lnCol).TextAlign = TextAlignEnum.RightCenter
      Next

      .Item(0, 1) = "Specific Gravity (SSD)"
      .Item(0, 2) = "Moisture Content (%)"
      .Item(0, 3) = "Absorption (%)"
      .Item(1, 0) = "Coarse Aggregate"
      .Item(2, 0) = "Fine Aggregate"
      ' The first two row labels are fixed text, while extra aggregates show their stored names.
      ' The total row gets no label here.
      If moProject.AggregateCount.GetValue > 2 Then .Item(3, 0) = moProject.Aggregate3.Name.GetValue
      If moProject.AggregateCount.GetValue = 4 Then .Item(4, 0) = moProject.Aggregate4.Name.GetValue
      .AutoSizeCols(0, .LastCol, 0)
      .AutoSizeHeight()
      .AutoSizeWidth()
      .ResumeRedraw()
    End With
    Ready = True
  End Sub

  Friend Overrides Sub LoadData()
    Ready = False

    ' The item values 2, 3 and 4 are the numbers stored in AggregateCount and selected by
    ' SetCurrentItem.
    With cboAggregateCount
      .Items.Clear()
      .AddItem("2", 2)
      .AddItem("3", 3)
      .AddItem("4", 4)
      .SetCurrentItem(moProject.AggregateCount.GetValue)
    End With

    With moProject
      InitDropDown(cboCoarseSize, .CoarseAggregate.MaximumSize)
      InitUnitControl(unitCoarseWeight, .CoarseAggregate.UnitWeightSSD)
      txtCoarseWeight.Text = .CoarseAggregate.UnitWeightSSD.ToString
      txtFineness.Text = .FineAggregate.FinenessModulus.ToString
      chkCustomBlending.Checked = .CustomBlending.GetValue
    End With


    ' The order matters: EnableAggregates settles CustomBlending before the grid is shaped and
    ' then filled.
    EnableAggregates()
    InitializeGrid()
    LoadGrid()
    Ready = True
  End Sub

  Private Sub LoadGrid()
    Ready = False
    With grdMain
      ' This sums the BlendProportion of every displayed aggregate, starting from zero. For
      ' example, blends of 60 and 40 with two aggregates put 100 in the total row.
      Dim totalBlend As Single
      .SuspendRedraw()
      .Item(1, 1) = moProject.CoarseAggregate.SpecificGravity.ToString
      .Item(1, 2) = moProject.CoarseAggregate.MoistureContent.ToString
      .Item(1, 3) = moProject.CoarseAggregate.Absorption.ToString
      If moProject.CustomBlending.GetValue Then
        totalBlend = moProject.CoarseAggregate.BlendProportion.GetValue
        .Item(1, 4) = moProject.CoarseAggregate.BlendProportion.ToString
      End If
      .Item(2, 1) = moProject.FineAggregate.SpecificGravity.ToString
      .Item(2, 2) = moProject.FineAggregate.MoistureContent.ToString
      .Item(2, 3) = moProject.FineAggregate.Absorption.ToString
      If moProject.CustomBlending.GetValue Then
        totalBlend += moProject.FineAggregate.BlendProportion.GetValue
        .Item(2, 4) = moProject.FineAggregate.BlendProportion.ToString
      End If
      ' Rows for the third and fourth aggregates exist only when the count reaches them, matching
      ' the row count set in InitializeGrid.
      If moProject.AggregateCount.GetValue > 2 Then
        .Item(3, 1) = moProject.Aggregate3.SpecificGravity.ToString
        .Item(3, 2) = moProject.Aggregate3.MoistureContent.ToString
        .Item(3, 3) = moProject.Aggregate3.Absorption.ToString
        If moProject.CustomBlending.GetValue Then
          totalBlend += moProject.Aggregate3.BlendProportion.GetValue
          .Item(3, 4) = moProject.Aggregate3.BlendProportion.ToString
        End If
      End If
      If moProject.AggregateCount.GetValue > 3 Then
        .Item(4, 1) = moProject.Aggregate4.SpecificGravity.ToString
        .Item(4, 2) = moProject.Aggregate4.MoistureContent.ToString
        .Item(4, 3) = moProject.Aggregate4.Absorption.ToString
        If moProject.CustomBlending.GetValue Then
          totalBlend += moProject.Aggregate4.BlendProportion.GetValue
          .Item(4, 4) = moProject.Aggregate4.BlendProportion.ToString
        End If
      End If
      If moProject.CustomBlending.GetValue Then
        ' LastRow is the extra row that InitializeGrid adds when blending is on.
        .Item(.LastRow, 4) = totalBlend.ToString
      End If
      .ResumeRedraw()
    End With
    Ready = True
  End Sub

#End Region

End Class
