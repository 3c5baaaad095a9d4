' A design page that mirrors a project's design choices to and from moProject: construction type,
' importance, reinforcement, fast-track paving, early opening age and placement method. LoadData
' copies project values into the controls while Ready is False, so the change handlers stay quiet.
' Once Ready is True, each handler writes the user's choice back to the matching project value,
' logs it through LogTrace and sets goStatus.Changed so the edit counts as unsaved. The three
' construction radio buttons are stored as three Boolean flags, with exactly one set True.
Imports System.Windows.Forms

Imports Compass.Common
Friend NotInheritable Class ucDesign

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub cboEarlyOpening_SelectedIndexChanged(ByVal sender As Object, _
                                                     ByVal e As System.EventArgs) _
                                                     Handles cboEarlyOpening.SelectedIndexChanged
        ' Setting controls in LoadData raises these events too. Without the Ready guard, loading
        ' would write the same values back and mark the project as changed.
        If Ready Then
            With CType(sender, ComboBox)
                LogTrace(Me.Name, .Name, .SelectedItem.ToString)
                ' The project gets the DefinitionItem's Value, not the text shown in the list.
                ' Only the log line above uses the display text.
                moProject.EarlyOpeningAge.SetValue(CType(.SelectedItem, DefinitionItem).Value)
                goStatus.Changed = True
            End With
        End If

    End Sub

    Private Sub cboImportance_SelectedIndexChanged(ByVal sender As Object, _
                                                   ByVal e As System.EventArgs) _
                                                   Handles cboImportance.SelectedIndexChanged
        If Ready Then
            With CType(sender, ComboBox)
                LogTrace(Me.Name, .Name, .SelectedItem.ToString)
                moProject.ProjectImportance.SetValue(CType(.SelectedItem, DefinitionItem).Value)
                goStatus.Changed = True
            End With
        End If
    End Sub

    Private Sub cboPlacement_SelectedIndexChanged(ByVal sender As Object, _
                                                  ByVal e As System.EventArgs) _
                                                  Handles cboPlacement.SelectedIndexChanged
        If Ready Then
            With CType(sender, ComboBox)
                LogTrace(Me.Name, .Name, .SelectedItem.ToString)
                moProject.PlacementMethod.SetValue(CType(.SelectedItem, DefinitionItem).Value)
                goStatus.Changed = True
            End With
        End If
    End Sub

    Private Sub chkFastTrack_CheckedChanged(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles chkFastTrack.CheckedChanged
        If Ready Then
            With CType(sender, CheckBox)
                LogTrace(Me.Name, .Name, .Checked.ToString)
                moProject.FastTrackPaving.SetValue(.Checked)
                goStatus.Changed = True
            End With
        End If
        ' This call sits outside the Ready guard, so it also runs when LoadData sets the checkbox.
        EnableControls()
    End Sub

    Private Sub chkReinforcement_CheckedChanged(ByVal sender As Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles chkReinforcement.CheckedChanged
        If Ready Then
            With CType(sender, CheckBox)
                LogTrace(Me.Name, .Name, .Checked.ToString)
                ' The checkbox only has two states. Checked stores EmbeddedSteel and unchecked
                ' stores None, so no other reinforcement type can be set from here.
                If .Checked Then
                    moProject.ReinforcementType.SetValue(eReinforcementType.EmbeddedSteel)
                Else
                    moProject.ReinforcementType.SetValue(eReinforcementType.None)
                End If

                goStatus.Changed = True
            End With
        End If
    End Sub

    Private Sub rbNewConstruction_CheckedChanged(ByVal sender As Object, _
                                                 ByVal e As System.EventArgs) _
                                                 Handles rbNewConstruction.CheckedChanged
        With CType(sender, RadioButton)
            ' CheckedChanged fires on the button being cleared as well as on the one being
            ' selected. Testing .Checked lets only the newly selected button write. It sets all
            ' three flags, so Overlay and PatchRepair are cleared at the same time.
            If Ready = True AndAlso .Checked Then
                LogTrace(Me.Name, .Name, .Checked.ToString)
                moProject.NewConstruction.SetValue(True)
                moProject.Overlay.SetValue(False)
                moProject.PatchRepair.SetValue(False)

                goStatus.Changed = True
            End If
        End With
    End Sub

    Private Sub rbOverlay_CheckedChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles rbOverlay.CheckedChanged
        With CType(sender, RadioButton)
            If Ready = True AndAlso .Checked Then
                LogTrace(Me.Name, .Name, .Checked.ToString)
                moProject.NewConstruction.SetValue(False)
                moProject.Overlay.SetValue(True)
                moProject.PatchRepair.SetValue(False)
                goStatus.Changed = True
            End If
        End With
    End Sub

    Private Sub rbPatchRepair_CheckedChanged(ByVal sender As Object, _
                                             ByVal e As System.EventArgs) _
                                             Handles rbPatchRepair.CheckedChanged
        With CType(sender, RadioButton)
            If Ready = True AndAlso .Checked Then
                LogTrace(Me.Name, .Name, .Checked.ToString)
                moProject.NewConstruction.SetValue(False)
                moProject.Overlay.SetValue(False)
                moProject.PatchRepair.SetValue(True)
                goStatus.Changed = True
            End If
        End With
    End Sub


#Region " Methods "


    ''' <summary>
    ''' blnReinforce is True for any reinforcement type other than None, so it differs from the
    ''' checkbox test in LoadData, which looks only for EmbeddedSteel.
    ''' </summary>
    Private Sub EnableControls()
        Dim blnReinforce As Boolean
        blnReinforce = Not (moProject.ReinforcementType.GetValue = eReinforcementType.None)

    End Sub

    Friend Overrides Sub LoadData()
        ' Ready must be cleared before any control is touched. Otherwise each assignment below
        ' would fire its handler and flag the project as changed during a plain load.
        Ready = False
        With moProject
            ' Checking a radio button clears the others in its group, and False assignments clear
            ' nothing. If more than one flag were True, the last True one in this order (Overlay,
            ' PatchRepair, NewConstruction) would stay selected.
            rbOverlay.Checked = .Overlay.GetValue
            rbPatchRepair.Checked = .PatchRepair.GetValue
            rbNewConstruction.Checked = .NewConstruction.GetValue
            InitDropDown(cboImportance, .ProjectImportance)
            ' Only EmbeddedSteel loads as checked; any other type shows unchecked.
            chkReinforcement.Checked = (.ReinforcementType.GetValue = eReinforcementType.EmbeddedSteel)
            chkFastTrack.Checked = .FastTrackPaving.GetValue
            InitDropDown(cboEarlyOpening, .EarlyOpeningAge)
            InitDropDown(cboPlacement, .PlacementMethod)
        End With
        EnableControls()
        ' Handlers are re-enabled only after every control reflects the project.
        Ready = True


    End Sub


#End Region

End Class
