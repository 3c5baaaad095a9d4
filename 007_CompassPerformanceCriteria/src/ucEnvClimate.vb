' Edits the project's construction date and time, and shows one ucEnvClimateDay panel per entry in
' ConstructionDates. Both change handlers write the value to the project, rebuild the day panels
' and mark the status as changed.
#Region "Imports"

#End Region

Partial Friend Class ucEnvClimate
    Inherits IContentControl

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Control Methods"

    Private Sub cboTime_SelectedIndexChanged( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles cboTime.SelectedIndexChanged
        ' Ready stays false while LoadData fills the controls, so those updates aren't written
        ' back.
        If Not Me.Ready Then Exit Sub

        Dim cbo As ComboBox
        cbo = sender
        LogTrace(Me.Name, cbo.Name, cbo.SelectedItem.ToString)

        Me.moProject.ConstructionTime.SetValue(CType(cbo.SelectedItem, Common.DefinitionItem).Value)
        Me.LoadWeatherData()
        goStatus.Changed = True
    End Sub

    Private Sub dtpDate_ValueChanged( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles dtpDate.ValueChanged
        If Not Me.Ready Then Exit Sub

        Dim dtp As DateTimePicker = sender
        LogTrace(Me.Name, dtp.Name, dtp.Value.ToString("s"))

        Me.moProject.ConstructionDate.SetValue(dtp.Value)
        Me.LoadWeatherData()
        goStatus.Changed = True
    End Sub

#End Region

#Region "Private Methods"

    Friend Overrides Sub LoadData()
        Me.Ready = False

        With Me.moProject
            dtpDate.Value = .ConstructionDate.GetValue
            InitDropDown(Me.cboTime, .ConstructionTime)

            Me.LoadWeatherData()
        End With
        Me.Ready = True
    End Sub
    Private Sub LoadWeatherData()
        ' Panels are copied out before Clear so each can be disposed once it has been removed.
        Dim loOldDays(Me.pnlDays.Controls.Count - 1) As Control
        Me.pnlDays.Controls.CopyTo(loOldDays, 0)
        Me.pnlDays.Controls.Clear()
        For Each loDay As Control In loOldDays
            loDay.Dispose()
        Next
        For Each d As DateTime In Me.moProject.ConstructionDates
            Dim cpd As New ucEnvClimateDay
            cpd.Dock = DockStyle.Top
            cpd.LoadData(d, Me.moProject)
            Me.pnlDays.Controls.Add(cpd)
            ' Putting each new panel at index 0 makes earlier panels dock higher. With dates A
            ' then B, A ends at index 1 above B.
            Me.pnlDays.Controls.SetChildIndex(cpd, 0)
        Next
    End Sub

#End Region

End Class
