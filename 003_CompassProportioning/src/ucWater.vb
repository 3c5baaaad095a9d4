' A user control that shows and edits a project's refined-analysis water adjustment factors.
' LoadData copies each factor from the project's WaterAdjustments object into a text box and an
' adjustment control, with Ready held False so the event handlers ignore the changes made during
' setup. After that, each checkbox, radio button and adjustment handler logs the change with
' LogTrace and writes the new value back into that same shared object. Most handlers then call
' AdjustmentChange, which recalculates and shows the cumulative and suggested totals, sets
' goStatus.Changed and calls EnableControls. EnableControls enables each water reducer input only
' when its flag is on, and enables only the total box that matches the radio button choice.
Option Strict On
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart


Partial Friend NotInheritable Class ucWater

#Region "Windows Code"
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps the project whose RefinedAnalysis.WaterAdjustments LoadData reads; the parameterless
    ''' constructor above does not set it.
    ''' </summary>
    Public Sub New(ByVal aoProject As Project)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        moProject = aoProject
    End Sub


#End Region

#Region "Class Variables"
    ''' <summary>
    ''' Set by LoadData and used by every handler and by EnableControls, so LoadData must run before
    ''' Ready turns True.
    ''' </summary>
    Private moWaterAdjustments As WaterAdjustments
#End Region
    ''' <summary>
    ''' A CheckBox has already toggled Checked when Click is raised, so the logged and stored value
    ''' is the new state. AdjustmentChange then recalculates and, through EnableControls, turns the
    ''' matching reducer input on or off.
    ''' </summary>
    Private Sub chkHRWaterReducing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHRWaterReducing.Click
        If Ready = True Then
            Dim loChk As CheckBox = CType(sender, CheckBox)
            LogTrace(Me.Name, loChk.Name, loChk.Checked.ToString)

            moWaterAdjustments.HRWaterReducerEnabled.SetValue(loChk.Checked)
            AdjustmentChange()
        End If
    End Sub

    Private Sub chkMRWaterReducing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMRWaterReducing.Click
        If Ready = True Then
            Dim loChk As CheckBox = CType(sender, CheckBox)
            LogTrace(Me.Name, loChk.Name, loChk.Checked.ToString)
            moWaterAdjustments.MRWaterReducerEnabled.SetValue(loChk.Checked)
            AdjustmentChange()
        End If
    End Sub

    Private Sub chkNRWaterReducing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNRWaterReducing.Click
        If Ready = True Then
            Dim loChk As CheckBox = CType(sender, CheckBox)
            LogTrace(Me.Name, loChk.Name, loChk.Checked.ToString)
            moWaterAdjustments.NRWaterReducerEnabled.SetValue(loChk.Checked)
            AdjustmentChange()
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when this button is checked and when it is unchecked, so
    ''' rbSuggested needs no handler of its own. Its state is always the opposite of this flag. No
    ''' recalculation is done here; only the enabled total box changes.
    ''' </summary>
    Private Sub rbCumulative_CheckedChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles rbCumulative.CheckedChanged
        If Ready = True Then
            Dim rb As RadioButton = CType(sender, RadioButton)
            LogTrace(Me.Name, rb.Name, rb.Checked.ToString)
            moWaterAdjustments.CumulativeSelected.SetValue(rb.Checked)

            goStatus.Changed = True
            EnableControls()

        End If
    End Sub

#Region "ucWaterAdjustment Change Event"
    ''' <summary>
    ''' The value arrives as an Integer and is stored as a Single. The text box then shows the
    ''' stored factor's ToString, not aiValue, so it reflects whatever SetValue kept.
    ''' </summary>
    Private Sub ucAdjAggregateGrading_ValueChanged(ByVal aoSender As Compass.Proportioning.ucWaterAdjustment, ByVal aiValue As Integer) _
    Handles ucAdjAggregateGrading.ValueChanged
        If Ready Then


            LogTrace(Me.Name, aoSender.Name, aoSender.Value.ToString)
            moWaterAdjustments.AggregateGrading.SetValue(CSng(aiValue))
            txtAggregateGrading.Text = moWaterAdjustments.AggregateGrading.ToString
            AdjustmentChange()

        End If

    End Sub

    Private Sub ucAdjAggregateShape_ValueChanged(ByVal aoSender As Compass.Proportioning.ucWaterAdjustment, ByVal aiValue As Integer) _
    Handles ucAdjAggregateShape.ValueChanged
        If Ready Then


            LogTrace(Me.Name, aoSender.Name, aoSender.Value.ToString)
            moWaterAdjustments.AggregateShapeTexture.SetValue(CSng(aiValue))
            txtAggregateShape.Text = moWaterAdjustments.AggregateShapeTexture.ToString
            AdjustmentChange()

        End If

    End Sub

    Private Sub ucAdjAirEntraining_ValueChanged(ByVal aoSender As Compass.Proportioning.ucWaterAdjustment, ByVal aiValue As Integer) _
    Handles ucAdjAirEntraining.ValueChanged
        If Ready Then


            LogTrace(Me.Name, aoSender.Name, aoSender.Value.ToString)
            moWaterAdjustments.AirEntrainment.SetValue(CSng(aiValue))
            txtAirEntraining.Text = moWaterAdjustments.AirEntrainment.ToString
            AdjustmentChange()

        End If
    End Sub


    Private Sub ucAdjHRWaterReducing_ValueChanged(ByVal aoSender As Compass.Proportioning.ucWaterAdjustment, ByVal aiValue As Integer) _
    Handles ucAdjHRWaterReducing.ValueChanged
        If Ready Then


            LogTrace(Me.Name, aoSender.Name, aoSender.Value.ToString)
            moWaterAdjustments.HRWaterReducer.SetValue(CSng(aiValue))
            txtHRWaterReducing.Text = moWaterAdjustments.HRWaterReducer.ToString
            AdjustmentChange()

        End If

    End Sub

    Private Sub ucAdjMRWaterReducing_ValueChanged(ByVal aoSender As Compass.Proportioning.ucWaterAdjustment, ByVal aiValue As Integer) _
   Handles ucAdjMRWaterReducing.ValueChanged
        If Ready Then


            LogTrace(Me.Name, aoSender.Name, aoSender.Value.ToString)
            moWaterAdjustments.MRWaterReducer.SetValue(CSng(aiValue))
            txtMRWaterReducing.Text = moWaterAdjustments.MRWaterReducer.ToString
            AdjustmentChange()

        End If

    End Sub

    Private Sub ucAdjNRWaterReducing_ValueChanged(ByVal aoSender As Compass.Proportioning.ucWaterAdjustment, ByVal aiValue As Integer) _
    Handles ucAdjNRWaterReducing.ValueChanged
        If Ready Then


            LogTrace(Me.Name, aoSender.Name, aoSender.Value.ToString)
            moWaterAdjustments.NRWaterReducer.SetValue(CSng(aiValue))
            txtNRWaterReducing.Text = moWaterAdjustments.NRWaterReducer.ToString
            AdjustmentChange()

        End If
    End Sub

    Private Sub ucAdjOther_ValueChanged(ByVal aoSender As Compass.Proportioning.ucWaterAdjustment, ByVal aiValue As Integer) _
    Handles ucAdjOther.ValueChanged
        If Ready Then


            LogTrace(Me.Name, aoSender.Name, aoSender.Value.ToString)
            moWaterAdjustments.OtherFactors.SetValue(CSng(aiValue))
            txtOther.Text = moWaterAdjustments.OtherFactors.ToString
            AdjustmentChange()

        End If
    End Sub

    Private Sub ucAdjSCM_ValueChanged(ByVal aoSender As Compass.Proportioning.ucWaterAdjustment, ByVal aiValue As Integer) _
    Handles ucAdjSCM.ValueChanged
        If Ready Then


            LogTrace(Me.Name, aoSender.Name, aoSender.Value.ToString)
            moWaterAdjustments.SCM.SetValue(CSng(aiValue))
            txtSCM.Text = moWaterAdjustments.SCM.ToString
            AdjustmentChange()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Calculate must run before Cumulative and Suggested are read; otherwise the boxes would show
    ''' totals without the change just stored.
    ''' </summary>
    Private Sub AdjustmentChange()

        moWaterAdjustments.Calculate()
        txtCumulative.Text = moWaterAdjustments.Cumulative.ToString
        txtSuggested.Text = moWaterAdjustments.Suggested.ToString

        goStatus.Changed = True
        EnableControls()

    End Sub


    Friend Overrides Sub LoadData()

        ' Setting Checked on the checkboxes and radio buttons below, and possibly Initialize, can
        ' raise the handlers. With Ready False, they neither write back to the model nor set
        ' goStatus.Changed.
        Ready = False


        ' Start with a local reference to the water adjustments class object
        moWaterAdjustments = moProject.RefinedAnalysis.WaterAdjustments

        With moWaterAdjustments
            txtAggregateShape.Text = .AggregateShapeTexture.ToString
            ' Initialize receives the factor and the labels for the two ends of its scale. For
            ' shape and texture, the scale runs from -5 for round, smooth aggregate to 5 for flat,
            ' rough aggregate.
            ucAdjAggregateShape.Initialize(.AggregateShapeTexture, "-5 (Round, Smooth)", "(Flat, Rough) 5")

            txtAggregateGrading.Text = .AggregateGrading.ToString
            ucAdjAggregateGrading.Initialize(.AggregateGrading, "-10 (Well-graded)", "(Gap-graded) 10")

            txtAirEntraining.Text = .AirEntrainment.ToString
            ucAdjAirEntraining.Initialize(.AirEntrainment, "-10 (High dose)", "(Low dose) 0")

            txtNRWaterReducing.Text = .NRWaterReducer.ToString
            chkNRWaterReducing.Checked = .NRWaterReducerEnabled.GetValue
            ' Each water reducer's end labels are both at or below zero. For example, normal range
            ' runs from -10 for a high dose to -5 for a low dose.
            ucAdjNRWaterReducing.Initialize(.NRWaterReducer, "-10 (High dose)", "(Low dose) -5")

            txtMRWaterReducing.Text = .MRWaterReducer.ToString
            chkMRWaterReducing.Checked = .MRWaterReducerEnabled.GetValue
            ucAdjMRWaterReducing.Initialize(.MRWaterReducer, "-15 (High dose)", "(Low dose) -8")

            txtHRWaterReducing.Text = .HRWaterReducer.ToString
            chkHRWaterReducing.Checked = .HRWaterReducerEnabled.GetValue
            ucAdjHRWaterReducing.Initialize(.HRWaterReducer, "-30 (High dose)", "(Low dose) -12")

            txtSCM.Text = .SCM.ToString
            ucAdjSCM.Initialize(.SCM, "-10 (Fly ash, GGBF slag)", "(Silica fume) 15")

            txtOther.Text = .OtherFactors.ToString
            ucAdjOther.Initialize(.OtherFactors, "-10 (Cold, coarse cement, High W/CM)", "(Hot, fine cement, Low W/CM) 10")


            ' Both radio buttons are set explicitly from the one stored flag, so the pair agrees
            ' with the model even before any CheckedChanged handling.
            rbCumulative.Checked = .CumulativeSelected.GetValue
            rbSuggested.Checked = Not .CumulativeSelected.GetValue

            ' The stored totals are shown as loaded, without calling Calculate.
            txtCumulative.Text = .Cumulative.ToString
            txtSuggested.Text = .Suggested.ToString
        End With


        ' Enabled states are applied after every value is loaded, because they read the flags just
        ' shown.
        EnableControls()

        ' Set last, so user edits are handled only once every control reflects the stored values.
        Ready = True
    End Sub

    ''' <summary>
    ''' Disabling a reducer's input leaves its stored value untouched; only the enabled flag decides
    ''' whether it can be edited.
    ''' </summary>
    Private Sub EnableControls()

        With moWaterAdjustments
            ucAdjNRWaterReducing.Enabled = .NRWaterReducerEnabled.GetValue
            ucAdjMRWaterReducing.Enabled = .MRWaterReducerEnabled.GetValue
            ucAdjHRWaterReducing.Enabled = .HRWaterReducerEnabled.GetValue

            txtNRWaterReducing.Enabled = .NRWaterReducerEnabled.GetValue
            txtMRWaterReducing.Enabled = .MRWaterReducerEnabled.GetValue
            txtHRWaterReducing.Enabled = .HRWaterReducerEnabled.GetValue

            ' Only the total chosen by the radio buttons is editable-looking; the other box is
            ' greyed out but still shows its value.
            txtCumulative.Enabled = .CumulativeSelected.GetValue
            txtSuggested.Enabled = Not .CumulativeSelected.GetValue
        End With

    End Sub
End Class
