''' <summary>
''' Binds a materials-input panel of combo boxes and check boxes to the project's Analysis settings
''' in both directions. Initialize fills each combo from its matching Analysis property, LoadData
''' copies the stored settings into the controls, and the change handlers write each user edit back
''' through SetValue and set goStatus.Changed. The inherited Ready flag keeps the two directions
''' apart. Initialize and LoadData clear it while they move values into controls, so the change
''' events those moves raise are ignored rather than written back as edits. The fly-ash check box
''' also decides whether the fly-ash combo is enabled.
''' </summary>
Friend NotInheritable Class ucMaterialsInputs
    Inherits IContentControl

    ''' <summary>
    ''' Builds the controls only. moProject stays unassigned and Initialize is not run, so on an
    ''' instance made this way LoadData, or any handler that passes the Ready check, would
    ''' dereference an empty project.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runtime constructor. The controls must exist before Initialize runs, because Initialize
    ''' reads both the combos and the project's Analysis.
    ''' </summary>
    Friend Sub New(ByVal aoProject As Project)
        MyBase.New()
        Me.InitializeComponent()
        ' Must be assigned before Initialize, which reads moProject.Analysis for every drop-down
        ' it fills.
        Me.moProject = aoProject
        Me.Initialize()
    End Sub

    ''' <summary>
    ''' Every combo handler below follows one pattern. It casts the sender and its selected
    ''' DefinitionItem, traces the control name with the item text, stores the item's Value in the
    ''' matching Analysis property, then flags the change. Reading sender rather than the field
    ''' means the body works for whichever ComboBoxEx raised the event.
    ''' </summary>
    Private Sub cboCement_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCement.SelectedIndexChanged
        ' Ready is False while Initialize and LoadData set controls, so selections made by code
        ' are neither echoed back to Analysis nor counted as edits.
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            ' SelectedItem is typed Object, and the cast expects every list entry to be a
            ' DefinitionItem; any other entry type makes CType throw InvalidCastException.
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            ' Analysis stores the item's Value, not its display text. For example, picking a
            ' different cement entry passes that entry's Value to CementType.SetValue.
            Me.moProject.Analysis.CementType.SetValue(loItem.Value)
            ' goStatus is shared state outside this control, and setting Changed records that a
            ' setting was edited through this panel.
            goStatus.Changed = True
        End If
    End Sub

    Private Sub cboChemicalAdmixtures_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboChemicalAdmixtures.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.ChemicalAdmixtures.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub cboFiber_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFiber.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.FiberType.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub cboFlyAsh_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFlyAsh.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.FlyAsh.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub cboCoarseType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCoarseType.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.CoarseType.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub cboSandType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSandType.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.SandType.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Several aggregate handlers write to members named differently from their controls:
    ''' cboAbsorption writes AggregateAbsorption and cboParticles writes AggregateParticles. Keep
    ''' each pair consistent with the matching InitDropDown call in Initialize when renaming either
    ''' side.
    ''' </summary>
    Private Sub cboAbsorption_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAbsorption.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.AggregateAbsorption.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub cboCoarseShape_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCoarseShape.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.CoarseShape.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub cboParticles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboParticles.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.AggregateParticles.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub cboTexture_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTexture.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.AggregateTexture.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub cboMaxSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMaxSize.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.AggregateMaxSize.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub cboGradation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGradation.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.AggregateGradation.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub cboAbrasion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAbrasion.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.AggregateAbrasion.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub cboWater_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWater.SelectedIndexChanged
        If Me.Ready Then
            Dim loCombo As LORDATIX.ComboBoxEx = CType(sender, LORDATIX.ComboBoxEx)
            Dim loItem As Compass.Common.DefinitionItem = CType(loCombo.SelectedItem, Compass.Common.DefinitionItem)
            Globals.LogTrace(Me.Name, loCombo.Name, loItem.ToString)
            Me.moProject.Analysis.WaterType.SetValue(loItem.Value)
            goStatus.Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Check-box handlers mirror the combo pattern but store the Boolean Checked state directly,
    ''' with no item lookup or cast of a selected entry.
    ''' </summary>
    Private Sub chkAirEntrainingAdmixtures_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAirEntrainingAdmixtures.CheckedChanged
        If Me.Ready Then
            Dim loCheck As CheckBox = CType(sender, CheckBox)
            Globals.LogTrace(Me.Name, loCheck.Name, loCheck.Checked.ToString)
            Me.moProject.Analysis.AirEntrainingAdmixtures.SetValue(loCheck.Checked)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub chkGGBFSlag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGGBFSlag.CheckedChanged
        If Me.Ready Then
            Dim loCheck As CheckBox = CType(sender, CheckBox)
            Globals.LogTrace(Me.Name, loCheck.Name, loCheck.Checked.ToString)
            Me.moProject.Analysis.GGBFSlag.SetValue(loCheck.Checked)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub chkMetakaolin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMetakaolin.CheckedChanged
        If Me.Ready Then
            Dim loCheck As CheckBox = CType(sender, CheckBox)
            Globals.LogTrace(Me.Name, loCheck.Name, loCheck.Checked.ToString)
            Me.moProject.Analysis.Metakaolin.SetValue(loCheck.Checked)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub chkPozzolans_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPozzolans.CheckedChanged
        If Me.Ready Then
            Dim loCheck As CheckBox = CType(sender, CheckBox)
            Globals.LogTrace(Me.Name, loCheck.Name, loCheck.Checked.ToString)
            Me.moProject.Analysis.Pozzolans.SetValue(loCheck.Checked)
            goStatus.Changed = True
        End If
    End Sub

    ''' <summary>
    ''' chkFume writes SilicaFume, not a member named after the control.
    ''' </summary>
    Private Sub chkFume_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFume.CheckedChanged
        If Me.Ready Then
            Dim loCheck As CheckBox = CType(sender, CheckBox)
            Globals.LogTrace(Me.Name, loCheck.Name, loCheck.Checked.ToString)
            Me.moProject.Analysis.SilicaFume.SetValue(loCheck.Checked)
            goStatus.Changed = True
        End If
    End Sub

    ''' <summary>
    ''' FlyAshSelected is a separate Boolean from the FlyAsh value chosen in cboFlyAsh. This box
    ''' only says whether fly ash is used, and it gates whether that combo can be changed.
    ''' </summary>
    Private Sub chkFlyAsh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFlyAsh.CheckedChanged
        If Me.Ready Then
            Dim loCheck As CheckBox = CType(sender, CheckBox)
            Globals.LogTrace(Me.Name, loCheck.Name, loCheck.Checked.ToString)
            Me.moProject.Analysis.FlyAshSelected.SetValue(loCheck.Checked)
            goStatus.Changed = True
        End If
        ' This call sits outside the Ready check, so the combo's enabled state follows the box
        ' even while LoadData sets it and the Analysis write is skipped.
        Me.EnableFlyAsh()
    End Sub

    Private Sub chkImpurities_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImpurities.CheckedChanged
        If Me.Ready Then
            Dim loCheck As CheckBox = CType(sender, CheckBox)
            Globals.LogTrace(Me.Name, loCheck.Name, loCheck.Checked.ToString)
            Me.moProject.Analysis.AggregateImpurities.SetValue(loCheck.Checked)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub chkMarginal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMarginal.CheckedChanged
        If Me.Ready Then
            Dim loCheck As CheckBox = CType(sender, CheckBox)
            Globals.LogTrace(Me.Name, loCheck.Name, loCheck.Checked.ToString)
            Me.moProject.Analysis.AggregateMarginal.SetValue(loCheck.Checked)
            goStatus.Changed = True
        End If
    End Sub

    Private Sub chkRecycled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRecycled.CheckedChanged
        If Me.Ready Then
            Dim loCheck As CheckBox = CType(sender, CheckBox)
            Globals.LogTrace(Me.Name, loCheck.Name, loCheck.Checked.ToString)
            Me.moProject.Analysis.AggregateRecycled.SetValue(loCheck.Checked)
            goStatus.Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Pairs each combo with one Analysis property through InitDropDown. Ready is held False
    ''' throughout, so any selection change raised while the lists are filled does not reach the
    ''' handlers.
    ''' </summary>
    Private Sub Initialize()
        Me.Ready = False
        Me.InitDropDown(Me.cboWater, Me.moProject.Analysis.WaterType)
        Me.InitDropDown(Me.cboCement, Me.moProject.Analysis.CementType)
        Me.InitDropDown(Me.cboCoarseType, Me.moProject.Analysis.CoarseType)
        Me.InitDropDown(Me.cboIntermediateType, Me.moProject.Analysis.IntermediateType)
        Me.InitDropDown(Me.cboCoarseShape, Me.moProject.Analysis.CoarseShape)
        Me.InitDropDown(Me.cboIntermediateShape, Me.moProject.Analysis.IntermediateShape)
        Me.InitDropDown(Me.cboParticles, Me.moProject.Analysis.AggregateParticles)
        Me.InitDropDown(Me.cboTexture, Me.moProject.Analysis.AggregateTexture)
        Me.InitDropDown(Me.cboMaxSize, Me.moProject.Analysis.AggregateMaxSize)
        Me.InitDropDown(Me.cboGradation, Me.moProject.Analysis.AggregateGradation)
        Me.InitDropDown(Me.cboAbrasion, Me.moProject.Analysis.AggregateAbrasion)
        Me.InitDropDown(Me.cboFiber, Me.moProject.Analysis.FiberType)
        Me.InitDropDown(Me.cboFlyAsh, Me.moProject.Analysis.FlyAsh)
        Me.InitDropDown(Me.cboChemicalAdmixtures, Me.moProject.Analysis.ChemicalAdmixtures)
        Me.InitDropDown(Me.cboSandType, Me.moProject.Analysis.SandType)
        Me.InitDropDown(Me.cboAbsorption, Me.moProject.Analysis.AggregateAbsorption)
        ' Ready is re-armed only after every list is filled. If it stayed False, every later user
        ' edit on this panel would be silently ignored.
        Me.Ready = True
    End Sub

    ''' <summary>
    ''' Pushes the stored Analysis settings into the controls, implementing the base content-control
    ''' hook. Combos are selected by the property's DefinitionItem, and check boxes are set from
    ''' GetValue.
    ''' </summary>
    Friend Overrides Sub LoadData()
        ' Each assignment below can raise SelectedIndexChanged or CheckedChanged. With Ready False
        ' those handlers skip the write-back, so loading never sets goStatus.Changed.
        Me.Ready = False
        Me.cboWater.SelectedItem = Me.moProject.Analysis.WaterType.DefinitionItem
        Me.cboCement.SelectedItem = Me.moProject.Analysis.CementType.DefinitionItem
        Me.cboFiber.SelectedItem = Me.moProject.Analysis.FiberType.DefinitionItem
        Me.cboFlyAsh.SelectedItem = Me.moProject.Analysis.FlyAsh.DefinitionItem
        Me.cboChemicalAdmixtures.SelectedItem = Me.moProject.Analysis.ChemicalAdmixtures.DefinitionItem
        Me.cboSandType.SelectedItem = Me.moProject.Analysis.SandType.DefinitionItem
        Me.chkAirEntrainingAdmixtures.Checked = Me.moProject.Analysis.AirEntrainingAdmixtures.GetValue
        Me.chkPozzolans.Checked = Me.moProject.Analysis.Pozzolans.GetValue
        Me.chkMetakaolin.Checked = Me.moProject.Analysis.Metakaolin.GetValue
        Me.chkGGBFSlag.Checked = Me.moProject.Analysis.GGBFSlag.GetValue
        Me.chkFume.Checked = Me.moProject.Analysis.SilicaFume.GetValue
        Me.chkFlyAsh.Checked = Me.moProject.Analysis.FlyAshSelected.GetValue
        Me.chkMarginal.Checked = Me.moProject.Analysis.AggregateMarginal.GetValue
        Me.chkRecycled.Checked = Me.moProject.Analysis.AggregateRecycled.GetValue
        Me.chkImpurities.Checked = Me.moProject.Analysis.AggregateImpurities.GetValue
        ' This call is needed because setting chkFlyAsh.Checked to the value it already holds
        ' raises no CheckedChanged, so the handler's own EnableFlyAsh call would not run. For
        ' example, if the box is already unchecked and the stored value is False, the combo would
        ' keep its old enabled state without this line.
        Me.EnableFlyAsh()
        ' Restores normal handling so that user edits made after the load are written back to
        ' Analysis.
        Me.Ready = True
    End Sub

    ''' <summary>
    ''' Ties cboFlyAsh to the fly-ash check box: unchecked disables the combo and checked enables
    ''' it. Nothing here clears the stored FlyAsh value, so it is kept either way.
    ''' </summary>
    Private Sub EnableFlyAsh()
        Me.cboFlyAsh.Enabled = Me.chkFlyAsh.Checked
    End Sub
End Class
