''' <summary>
''' Edits the cementitious inputs of a Project: the cement specific gravity and two SCM entries,
''' each with an enabled flag, name, content and specific gravity, plus one content unit shared by
''' both. LoadData copies the project values into the controls while Ready is False, so the change
''' handlers do nothing, then sets enabled states and unit labels. Once Ready is True, each handler
''' logs the edit, copies or parses the control value into the matching project field and sets a
''' status flag. The checkbox and unit handlers also refresh dependent controls through EnableSCM1,
''' EnableSCM2 and SetSCMUnitText.
''' </summary>
Friend NotInheritable Class ucCementitious
    Inherits IContentControl

#Region "Trapping Events"

    Private Sub txtCementSpecificGravity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCementSpecificGravity.TextChanged
        ' Ready is False while LoadData fills the controls, so those programmatic text assignments
        ' neither write back to the project nor mark it changed.
        If Ready Then
            Dim loTextBox As TextBox = DirectCast(sender, TextBox)
            LogTrace(Me.Name, loTextBox.Name, loTextBox.Text)
            ' StringToSingle parses the typed text, and the value is stored on every TextChanged,
            ' so each keystroke updates the project.
            moProject.CementSpecificGravity.SetValue(StringToSingle(loTextBox.Text))
            goStatus.Changed = True
        End If
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only for a user selection, so InitDropDown in LoadData does
    ''' not reach this handler.
    ''' </summary>
    Private Sub cboSCMContentUnit_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSCMContentUnit.SelectionChangeCommitted
        If Ready Then
            Dim loComboBox As ComboBox = DirectCast(sender, ComboBox)
            LogTrace(Me.Name, loComboBox.Name, loComboBox.SelectedItem.ToString)
            ' The single unit combo drives both SCM entries, so after a committed selection SCM1
            ' and SCM2 hold the same content unit.
            moProject.SCM1.ContentUnit.SetValue(DirectCast(loComboBox.SelectedItem, Compass.Common.DefinitionItem).Value)
            moProject.SCM2.ContentUnit.SetValue(DirectCast(loComboBox.SelectedItem, Compass.Common.DefinitionItem).Value)
            goStatus.Changed = True
            ' Rewriting the content boxes while Ready is True fires their TextChanged handlers,
            ' which parse the text back into Content and set Changed again.
            txtSCM1Content.Text = moProject.SCM1.Content.ToString
            txtSCM2Content.Text = moProject.SCM2.Content.ToString
            SetSCMUnitText()
        End If
    End Sub

    Private Sub chkSCM1Enabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSCM1Enabled.CheckedChanged
        If Ready Then
            Dim loCheckBox As CheckBox = DirectCast(sender, CheckBox)
            LogTrace(Me.Name, loCheckBox.Name, loCheckBox.Checked.ToString)
            moProject.SCM1.Enabled.SetValue(loCheckBox.Checked)
            goStatus.Changed = True
            ' The input states are read from the stored flag set on the line above, so the
            ' controls follow the project value rather than the checkbox directly.
            EnableSCM1()
        End If
    End Sub

    Private Sub txtSCM1Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSCM1Name.TextChanged
        If Ready Then
            Dim loTextBox As TextBox = DirectCast(sender, TextBox)
            LogTrace(Me.Name, loTextBox.Name, loTextBox.Text)
            moProject.SCM1.Name.SetValue(loTextBox.Text)
            ' Name edits set NotSaved, while the numeric fields and checkboxes set Changed.
            goStatus.NotSaved = True
        End If
    End Sub

    Private Sub txtSCM1Content_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSCM1Content.TextChanged
        If Ready Then
            Dim loTextBox As TextBox = DirectCast(sender, TextBox)
            LogTrace(Me.Name, loTextBox.Name, loTextBox.Text)
            moProject.SCM1.Content.SetValue(StringToSingle(loTextBox.Text))
            goStatus.Changed = True
        End If
    End Sub

    Private Sub txtSCM1SpecificGravity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSCM1SpecificGravity.TextChanged
        If Ready Then
            Dim loTextBox As TextBox = DirectCast(sender, TextBox)
            LogTrace(Me.Name, loTextBox.Name, loTextBox.Text)
            moProject.SCM1.SpecificGravity.SetValue(StringToSingle(loTextBox.Text))
            goStatus.Changed = True
        End If
    End Sub

    Private Sub chkSCM2Enabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSCM2Enabled.CheckedChanged
        If Ready Then
            Dim loCheckBox As CheckBox = DirectCast(sender, CheckBox)
            LogTrace(Me.Name, loCheckBox.Name, loCheckBox.Checked.ToString)
            moProject.SCM2.Enabled.SetValue(loCheckBox.Checked)
            goStatus.Changed = True
            EnableSCM2()
        End If
    End Sub

    Private Sub txtSCM2Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSCM2Name.TextChanged
        If Ready Then
            Dim loTextBox As TextBox = DirectCast(sender, TextBox)
            LogTrace(Me.Name, loTextBox.Name, loTextBox.Text)
            moProject.SCM2.Name.SetValue(loTextBox.Text)
            goStatus.NotSaved = True
        End If
    End Sub

    Private Sub txtSCM2Content_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSCM2Content.TextChanged
        If Ready Then
            Dim loTextBox As TextBox = DirectCast(sender, TextBox)
            LogTrace(Me.Name, loTextBox.Name, loTextBox.Text)
            moProject.SCM2.Content.SetValue(StringToSingle(loTextBox.Text))
            goStatus.Changed = True
        End If
    End Sub

    Private Sub txtSCM2SpecificGravity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSCM2SpecificGravity.TextChanged
        If Ready Then
            Dim loTextBox As TextBox = DirectCast(sender, TextBox)
            LogTrace(Me.Name, loTextBox.Name, loTextBox.Text)
            moProject.SCM2.SpecificGravity.SetValue(StringToSingle(loTextBox.Text))
            goStatus.Changed = True
        End If
    End Sub

#End Region
#Region "New/Load/Unload"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the project that LoadData, the handlers and the helper methods read and write through
    ''' moProject.
    ''' </summary>
    Public Sub New(ByVal aoProject As Project)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        moProject = aoProject
    End Sub

    Friend Overrides Sub LoadData()
        ' Clearing Ready first keeps the control assignments below from firing the edit handlers'
        ' write-back and status updates.
        Ready = False
        With moProject
            ' The shared combo is filled and selected from SCM1's content unit; SCM2's unit is not
            ' read here.
            InitDropDown(cboSCMContentUnit, .SCM1.ContentUnit)
            txtCementSpecificGravity.Text = .CementSpecificGravity.ToString
            chkSCM1Enabled.Checked = .SCM1.Enabled.GetValue
            txtSCM1Name.Text = .SCM1.Name.ToString
            txtSCM1Content.Text = .SCM1.Content.ToString
            txtSCM1SpecificGravity.Text = .SCM1.SpecificGravity.ToString
            chkSCM2Enabled.Checked = .SCM2.Enabled.GetValue
            txtSCM2Name.Text = .SCM2.Name.ToString
            txtSCM2Content.Text = .SCM2.Content.ToString
            txtSCM2SpecificGravity.Text = .SCM2.SpecificGravity.ToString
        End With
        Ready = True
        ' These helpers run after Ready is restored; they only change Enabled and label Text,
        ' which have no edit handlers here, so nothing is written back.
        EnableSCM1()
        EnableSCM2()
        SetSCMUnitText()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Enables or disables every SCM1 input and its unit label together, from the stored Enabled
    ''' value.
    ''' </summary>
    Private Sub EnableSCM1()
        Dim lbValue As Boolean = moProject.SCM1.Enabled.GetValue
        txtSCM1Name.Enabled = lbValue
        txtSCM1Content.Enabled = lbValue
        txtSCM1SpecificGravity.Enabled = lbValue
        lblSCM1ContentUnit.Enabled = lbValue
    End Sub

    Private Sub EnableSCM2()
        Dim lbValue As Boolean = moProject.SCM2.Enabled.GetValue
        txtSCM2Name.Enabled = lbValue
        txtSCM2Content.Enabled = lbValue
        txtSCM2SpecificGravity.Enabled = lbValue
        lblSCM2ContentUnit.Enabled = lbValue
    End Sub

    ''' <summary>
    ''' Both labels show SCM1's content unit, which equals SCM2's once the combo handler has set the
    ''' two together.
    ''' </summary>
    Private Sub SetSCMUnitText()
        lblSCM1ContentUnit.Text = moProject.SCM1.ContentUnit.ToString
        lblSCM2ContentUnit.Text = moProject.SCM1.ContentUnit.ToString
    End Sub

#End Region

End Class
