''' <summary>
''' Edits a project's environmental exposure settings. LoadData copies the project's values into
''' three check boxes and the sulfate drop-down, and each control's change handler writes its new
''' value back to moProject, logs it and marks the status as changed. Ready is cleared while loading
''' so that handlers fired by setting the controls in code neither write back nor mark the project
''' changed.
''' </summary>
Friend NotInheritable Class ucEnvGeneral

  Inherits IContentControl

#Region "  Event Handlers  "

  Private Sub cboSulfateExposure_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSulfateExposure.SelectedIndexChanged
    If Ready Then
      With CType(sender, ComboBox)
        LogTrace(Me.Name, .Name, .SelectedItem.ToString)

        ' The selected item is cast to Common.DefinitionItem, so the drop-down must hold items of
        ' that type; its Value is stored, not its displayed text.
        moProject.SulfateExposure.SetValue(CType(.SelectedItem, Common.DefinitionItem).Value)

        goStatus.Changed = True
      End With
    End If
  End Sub

  Private Sub chkAbrasive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAbrasive.CheckedChanged
    If Ready Then
      With CType(sender, CheckBox)
        LogTrace(Me.Name, .Name, .Checked.ToString)

        moProject.AbrasiveEnvironment.SetValue(.Checked)

        goStatus.Changed = True
      End With
    End If
  End Sub

  Private Sub chkFreezeThaw_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFreezeThaw.CheckedChanged
    If Ready Then
      With CType(sender, CheckBox)
        LogTrace(Me.Name, .Name, .Checked.ToString)

        moProject.ExposureFreeze.SetValue(.Checked)

        goStatus.Changed = True
      End With
    End If
  End Sub

  Private Sub chkSaltWater_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSaltWater.CheckedChanged
    If Ready Then
      With CType(sender, CheckBox)
        LogTrace(Me.Name, .Name, .Checked.ToString)

        moProject.ExposureSeawater.SetValue(.Checked)

        goStatus.Changed = True
      End With
    End If
  End Sub

#End Region

  Friend Overrides Sub LoadData()
    Ready = False
    With moProject
      chkAbrasive.Checked = .AbrasiveEnvironment.GetValue
      chkFreezeThaw.Checked = .ExposureFreeze.GetValue
      chkSaltWater.Checked = .ExposureSeawater.GetValue

      InitDropDown(cboSulfateExposure, .SulfateExposure)
    End With
    ' Set only after every control holds the loaded value, so later user edits are written back.
    Ready = True
  End Sub

End Class
