' Binds a mix-design panel to a Project, copying its strength, air-content and slump settings into
' controls and writing each user edit back. LoadData fills the controls, and LoadSlump fills the
' slump list from the definition set for the slump unit. Each event handler checks the Ready flag,
' logs the change, stores the new value on the project and sets goStatus.Changed. The Enable
' methods then switch which inputs are editable, depending on whether strength and air are
' estimated or entered by the user.
Partial Friend NotInheritable Class ucMixDesign

#Region " Windows Form Designer generated code "

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub
  Public Sub New(ByVal aoProject As Project)
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Every handler, LoadData and the Enable methods read or write this project, so this
    ' constructor is the one that makes the panel usable.
    moProject = aoProject

  End Sub

#End Region

#Region "Event Handling"
  ''' <summary>
  ''' The Ready guard keeps changes made by code while loading from being written back to the
  ''' project or marking it as changed.
  ''' </summary>
  Private Sub ddExposure_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddExposure.SelectedIndexChanged
    If Ready Then
      Dim loDropDown As ComboBox = CType(sender, ComboBox)

      Globals.LogTrace(Me.Name, loDropDown.Name, loDropDown.SelectedItem.ToString)

      ' The selected item is cast to a DefinitionItem, so the dropdown must be filled with those
      ' items, as InitDropDown does in LoadData.
      moProject.AirExposure.SetValue(CType(loDropDown.SelectedItem, Common.DefinitionItem).Value)
      goStatus.Changed = True
    End If
  End Sub

  Private Sub txtCompressiveStrength_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompressiveStrength.TextChanged
    If Ready Then
      Dim loTextBox As TextBox = CType(sender, TextBox)

      Globals.LogTrace(Me.Name, loTextBox.Name, loTextBox.Text)

      ' Text goes through Globals.StringToSingle on every keystroke, so partial or empty input is
      ' stored as whatever that conversion returns.
      moProject.UserDefinedCompStrength.SetValue(Globals.StringToSingle(loTextBox.Text))
      goStatus.Changed = True
    End If
  End Sub

  ''' <summary>
  ''' Only this radio button of the pair is handled. Its CheckedChanged fires both when it is
  ''' checked and when it is unchecked, so picking the user-defined option also reaches this handler
  ''' with Checked set to False.
  ''' </summary>
  Private Sub rbEstimateStrength_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbEstimateStrength.CheckedChanged
    If Ready Then
      Dim loRadioButton As RadioButton = CType(sender, RadioButton)

      Globals.LogTrace(Me.Name, loRadioButton.Name, loRadioButton.Checked.ToString)

      moProject.EstimateCompStrength.SetValue(loRadioButton.Checked)
      goStatus.Changed = True
      ' The enable step runs after the project value is set because EnableEstimateStrength reads
      ' the project, not the radio button.
      EnableEstimateStrength()
    End If
  End Sub

  Private Sub txtAverageStrength_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAverageStrength.TextChanged
    If Ready Then
      Dim loTextBox As TextBox = CType(sender, TextBox)

      Globals.LogTrace(Me.Name, loTextBox.Name, loTextBox.Text)

      moProject.AverageStrength.SetValue(Globals.StringToSingle(loTextBox.Text))
      goStatus.Changed = True
    End If
  End Sub

  Private Sub txtAverageStrengthDeviation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAverageStrengthDeviation.TextChanged
    If Ready Then
      Dim loTextBox As TextBox = CType(sender, TextBox)

      Globals.LogTrace(Me.Name, loTextBox.Name, loTextBox.Text)

      moProject.AverageStrengthDeviation.SetValue(Globals.StringToSingle(loTextBox.Text))
      goStatus.Changed = True
    End If
  End Sub

  Private Sub chkEntrainedAir_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEntrainedAir.CheckedChanged
    If Ready Then
      Dim loCheckBox As CheckBox = CType(sender, CheckBox)

      Globals.LogTrace(Me.Name, loCheckBox.Name, loCheckBox.Checked.ToString)

      moProject.EntrainedAir.SetValue(loCheckBox.Checked)
      goStatus.Changed = True
    End If
  End Sub

  ''' <summary>
  ''' This works the same way as the strength pair: the handler on the estimate button alone records
  ''' both choices, then refreshes which air inputs are enabled.
  ''' </summary>
  Private Sub rbEstimateAir_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbEstimateAir.CheckedChanged
    If Ready Then
      Dim loRadioButton As RadioButton = CType(sender, RadioButton)

      Globals.LogTrace(Me.Name, loRadioButton.Name, loRadioButton.Checked.ToString)

      moProject.EstimateAir.SetValue(loRadioButton.Checked)
      goStatus.Changed = True
      EnableAirContent()
    End If
  End Sub

  Private Sub txtUDAirContent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUDAirContent.TextChanged
    If Ready Then
      Dim loTextBox As TextBox = CType(sender, TextBox)

      Globals.LogTrace(Me.Name, loTextBox.Name, loTextBox.Text)

      moProject.UserDefinedAir.SetValue(Globals.StringToSingle(loTextBox.Text))
      goStatus.Changed = True
    End If
  End Sub

  ''' <summary>
  ''' The list items are DefinitionItems, and their Value is scaled before it is stored, so the
  ''' project holds a scaled number rather than the raw list value.
  ''' </summary>
  Private Sub udSlump_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles udSlump.SelectedItemChanged
    If Ready Then
      Dim loComboBox As DomainUpDown = CType(sender, DomainUpDown)

      Globals.LogTrace(Me.Name, loComboBox.Name, loComboBox.SelectedItem.ToString)

      ' slump value is based on the opening slump of the mix design
      With moProject
        ' For example, an item with Value 4 stores 2.0 when the slump unit is metric and 1.0
        ' otherwise.
        If .Slump.Unit.Metric Then
          .Slump.SetValue(CType(loComboBox.SelectedItem, Compass.Common.DefinitionItem).Value * 0.5)
        Else
          .Slump.SetValue(CType(loComboBox.SelectedItem, Compass.Common.DefinitionItem).Value * 0.25)
        End If
      End With

      goStatus.Changed = True
    End If
  End Sub

#End Region

#Region " Methods "

  ''' <summary>
  ''' The list is cleared and refilled from the definition set that matches the slump unit, so a
  ''' change of unit is reflected only when this runs again.
  ''' </summary>
  Private Sub LoadSlump()
    ' set slump 
    Ready = False
    udSlump.Items.Clear()

    If moProject.Slump.Unit.Metric Then
      udSlump.Items.AddRange(Common.Definitions.Item(Common.Enumerations.eDefinitions.SlumpMetric).Items)
    Else
      udSlump.Items.AddRange(Common.Definitions.Item(Common.Enumerations.eDefinitions.SlumpUSCS).Items)
    End If

    ' Ready is still False here, so selecting the project's item does not rescale and overwrite
    ' the stored slump.
    udSlump.SelectedItem = moProject.SlumpDefinitionItem
    Ready = True

  End Sub
#End Region

#Region " Friend Overrides "

  ''' <summary>
  ''' This fills every control from the project: dropdowns first, then the unit labels, radio
  ''' buttons and check boxes, and text boxes last.
  ''' </summary>
  Friend Overrides Sub LoadData()
    Ready = False
    With moProject
      ' init dropdowns
      LoadSlump()
      InitDropDown(ddExposure, .AirExposure)

      ' set labels that are unit dependent
      'Strength based on general setting
      grpStrength.Text = "28-day Design Compressive Strength " + .UserDefinedCompStrength.Unit.ToString(True)
      lblSlump.Text = "Slump " & .Slump.Unit.ToString(True)

      ' load checked and unchecked stuff
      rbUDStrength.Checked = Not .EstimateCompStrength.GetValue
      rbEstimateStrength.Checked = .EstimateCompStrength.GetValue
      chkEntrainedAir.Checked = .EntrainedAir.GetValue
      rbUDAirContent.Checked = Not .EstimateAir.GetValue
      rbEstimateAir.Checked = .EstimateAir.GetValue

      ' load text stuff
      txtAverageStrength.Text = .AverageStrength.ToString
      txtUDAirContent.Text = .UserDefinedAir.ToString
      txtCompressiveStrength.Text = .UserDefinedCompStrength.ToString
      txtAverageStrengthDeviation.Text = .AverageStrengthDeviation.ToString
    End With
    Ready = True
    ' The enable states are applied after all values are loaded, because they depend only on the
    ' project flags.
    EnableAirContent()
    EnableEstimateStrength()

  End Sub

  ''' <summary>
  ''' When air is estimated, the exposure dropdown is used and the user air textbox is locked;
  ''' otherwise the reverse.
  ''' </summary>
  Private Sub EnableAirContent()
    Dim lbEstimate As Boolean = moProject.EstimateAir.GetValue
    txtUDAirContent.Enabled = Not lbEstimate
    lblExposure.Enabled = lbEstimate
    ddExposure.Enabled = lbEstimate
  End Sub

  ''' <summary>
  ''' When strength is estimated, the average strength and deviation inputs are enabled and the
  ''' direct strength textbox is disabled.
  ''' </summary>
  Private Sub EnableEstimateStrength()
    Dim lbEstimate As Boolean = moProject.EstimateCompStrength.GetValue
    txtCompressiveStrength.Enabled = Not lbEstimate
    lblAverageStrength.Enabled = lbEstimate
    lblStandardDeviation.Enabled = lbEstimate
    txtAverageStrength.Enabled = lbEstimate
    txtAverageStrengthDeviation.Enabled = lbEstimate

  End Sub

#End Region

End Class
