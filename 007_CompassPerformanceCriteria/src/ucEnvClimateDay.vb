' Lets the user view and edit one day's high and low temperature, average wind speed and humidity
' in a project's virtual weather station. LoadData must run first: it stores the project, the
' station and the zero-based day index, then fills the text boxes and the temperature gauge while
' edits are suppressed. After that, each text box edit or gauge pointer drag writes into the
' station's daily series at that index, keeps the other control in step, clears the matching
' project Estimate flag and marks the status as changed. The Ready flag stops these handlers from
' firing each other while code updates the controls.
#Region " IMPORTS "
Imports System.Data.SqlClient
Imports Dundas.Gauges.WinControl
Imports Compass.Common
Imports LORDATIX
#End Region

Friend NotInheritable Class ucEnvClimateDay
  Inherits System.Windows.Forms.UserControl

#Region " CONSTRUCTURE "
  Public Sub New()
    MyBase.New()
    InitializeComponent()
  End Sub
#End Region

#Region " CONSTANTS "
#End Region

#Region " MEMBER VARIABLES "
  Private miDay As Integer
  Private moVirtualStation As WeatherStation
  Private moProject As Project
  ''' <summary>
  ''' Stack of suppression flags that starts holding True, so handlers run until something pushes
  ''' False; Ready reads only its top.
  ''' </summary>
  Private moReady As New BooleanStack(True)
#End Region

#Region " PROPERTIES "
#End Region

#Region " METHODS "

    ''' <summary>
    ''' Tells the two temperature pointers apart by name, stores the dragged value as Single for the
    ''' loaded day, and refreshes the matching text box from the stored value.
    ''' </summary>
    Private Sub gcTemperatures_PointerPositionChange(ByVal sender As Object, ByVal e As Dundas.Gauges.WinControl.PointerPositionChangeArg) Handles gcTemperatures.PointerPositionChange
        If Ready Then
            ' Suppression is pushed before the text box is rewritten, so its TextChanged handler
            ' returns at once instead of writing the value back.
            Ready = False
            LogTrace(Me.Name, "gcTemperatures." & e.SenderName, e.Value.ToString)
            If e.SenderName = "ptrLow" Then
                moVirtualStation.DailyLowTemperature.SetValue(CSng(e.Value), miDay)
                txtLowTemp.Text = moVirtualStation.DailyLowTemperature.ToString(miDay)
            ElseIf e.SenderName = "ptrHigh" Then
                moVirtualStation.DailyHighTemperature.SetValue(CSng(e.Value), miDay)
                txtHighTemp.Text = moVirtualStation.DailyHighTemperature.ToString(miDay)
            End If
            ' A hand-set temperature means the project no longer estimates air temperature, and
            ' the unsaved-change flag is raised.
            moProject.EstimateAirTemperature.SetValue(False)
            goStatus.Changed = True
            Ready = True
        End If
    End Sub

  Private Sub txtLowTemp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLowTemp.TextChanged
    If Ready Then
      Dim loText As TextBox = CType(sender, TextBox)
      LogTrace(Me.Name, loText.Name, loText.Text)
      ' Text that isn't numeric, such as an empty box or a lone minus sign while typing, is
      ' ignored and the stored value stays as it was.
      If IsNumeric(loText.Text) Then
        moVirtualStation.DailyLowTemperature.SetValue(CSng(loText.Text), miDay)
        ' Pointer 0 of the first linear gauge shows the low temperature, and it takes the stored
        ' value rather than the raw text.
        gcTemperatures.LinearGauges(0).Pointers(0).Value = moVirtualStation.DailyLowTemperature.GetValue(miDay)
        moProject.EstimateAirTemperature.SetValue(False)
        goStatus.Changed = True
      End If
    End If
  End Sub

  Private Sub txtHighTemp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHighTemp.TextChanged
    If Ready Then
      Dim loText As TextBox = CType(sender, TextBox)
      LogTrace(Me.Name, loText.Name, loText.Text)
      If IsNumeric(loText.Text) Then
        moVirtualStation.DailyHighTemperature.SetValue(CSng(loText.Text), miDay)
        gcTemperatures.LinearGauges(0).Pointers(1).Value = moVirtualStation.DailyHighTemperature.GetValue(miDay)
        moProject.EstimateAirTemperature.SetValue(False)
        goStatus.Changed = True
      End If
    End If
  End Sub

  ''' <summary>
  ''' Wind speed and humidity have no gauge, so only the series and the matching Estimate flag
  ''' change.
  ''' </summary>
  Private Sub txtWindSpeed_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWindSpeed.TextChanged
    If Ready Then
      Dim loText As TextBox = CType(sender, TextBox)
      LogTrace(Me.Name, loText.Name, loText.Text)
      If IsNumeric(loText.Text) Then
        moVirtualStation.DailyAverageWindSpeed.SetValue(CSng(loText.Text), miDay)
        moProject.EstimateWindSpeed.SetValue(False)
        goStatus.Changed = True
      End If
    End If
  End Sub

  Private Sub txtHumidity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHumidity.TextChanged
    If Ready Then
      Dim loText As TextBox = CType(sender, TextBox)
      LogTrace(Me.Name, loText.Name, loText.Text)
      If IsNumeric(loText.Text) Then
        moVirtualStation.DailyAverageHumidity.SetValue(CSng(loText.Text), miDay)
        moProject.EstimateHumidity.SetValue(False)
        goStatus.Changed = True
      End If
    End If
  End Sub

#Region "  + Public Methods + "

  ''' <summary>
  ''' Setting False pushes and setting True pops, so suppressions nest: each False needs a later
  ''' True, and Ready is true again only after every pushed False is popped.
  ''' </summary>
  Private Property Ready() As Boolean
    Get
      Return moReady.Peek
    End Get
    Set(ByVal value As Boolean)
      If value Then
        moReady.Pop()
      Else
        moReady.Push(False)
      End If
    End Set
  End Property

  Friend Sub LoadData(ByVal adDate As Date, ByVal aoProject As Project)
    ' Stays suppressed for the whole load, so filling the text boxes doesn't clear the Estimate
    ' flags or mark the project changed.
    Ready = False
    moProject = aoProject
    moVirtualStation = aoProject.Geography.VirtualStation
    txtDay.Text = adDate.ToString("D")
    ' The day's zero-based index in the station's 366-day series, for example 1 February gives 31.
    miDay = Globals.ActualDayOfYear(adDate) - 1

    lblHighTemp.Text = "High Temp " & moVirtualStation.DailyHighTemperature.Unit.ToString(True)
    lblLowTemp.Text = "Low Temp " & moVirtualStation.DailyLowTemperature.Unit.ToString(True)
    lblWindSpeed.Text = "Wind Speed " & moVirtualStation.WindSpeed.Unit.ToString(True)

    txtHighTemp.Text = moVirtualStation.DailyHighTemperature.ToString(miDay)
    txtLowTemp.Text = moVirtualStation.DailyLowTemperature.ToString(miDay)
    txtHumidity.Text = moVirtualStation.DailyAverageHumidity.ToString(miDay)
    txtWindSpeed.Text = moVirtualStation.DailyAverageWindSpeed.ToString(miDay)
    ' The gauge range follows the unit system: -5 to 50 when metric, otherwise 20 to 120.
    If moVirtualStation.DailyLowTemperature.Unit.Metric Then
      gcTemperatures.LinearGauges(0).Scales(0).Minimum = -5
      gcTemperatures.LinearGauges(0).Scales(0).Maximum = 50
    Else
      gcTemperatures.LinearGauges(0).Scales(0).Minimum = 20
      gcTemperatures.LinearGauges(0).Scales(0).Maximum = 120
    End If
    gcTemperatures.LinearGauges(0).Pointers(0).Value = moVirtualStation.DailyLowTemperature.GetValue(miDay)
    gcTemperatures.LinearGauges(0).Pointers(1).Value = moVirtualStation.DailyHighTemperature.GetValue(miDay)
    ' Pops the suppression pushed at the start, which lets user edits through again.
    Ready = True
  End Sub
#End Region
#End Region

End Class
