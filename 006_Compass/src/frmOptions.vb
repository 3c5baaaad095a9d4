' Edits the application settings held in goOptions through a dialog. Load copies each setting into
' its control, and every change handler calls StateChanged, which marks the form changed and
' enables OK. OK writes the control values back to goOptions, saves them and applies the trace
' setting before closing. Cancel closes without writing anything. Setting control values in Load
' raises the same change events, so mbLoading keeps those events from counting as user edits.
Option Strict On
Option Explicit On 

Friend NotInheritable Class frmOptions

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Set only by StateChanged. OK writes and saves the settings only when this is True.
    ''' </summary>
    Private mbChanged As Boolean = False
    ''' <summary>
    ''' Stays True until Load has filled every control.
    ''' </summary>
    Private mbLoading As Boolean = True

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The browser opens at the saved default path, not at the current text box value.
        bdDefault.SelectedPath = modMain.goOptions.DefaultPath
        If bdDefault.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' txtSelectedPath has no change handler, so this call is what marks a new path as a
            ' change.
            StateChanged()
            txtSelectedPath.Text = bdDefault.SelectedPath

        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If mbChanged Then
            With goOptions
                .DigitGrouping = Me.chkDigitGrouping.Checked
                .Trace = Me.chkTrace.Checked
                .UserName = Me.txtUserName.Text
                .NumMRUFiles = CInt(Me.udRecentFiles.Value)
                If .DefaultPath <> txtSelectedPath.Text Then
                    .DefaultPath = txtSelectedPath.Text
                    ' gsDefaultPath is updated only when the path really differs.
                    gsDefaultPath = txtSelectedPath.Text
                End If

                ' Index 0 is "Metric" and 1 is "USCS", following the order Load adds the items in.
                If Me.ddUnitSystem.SelectedIndex = 0 Then
                    .Metric = True
                Else
                    .Metric = False
                End If

                .Save()

                ' Applies the new trace setting to the running event log right away.
                goEventLog.TraceEnabled = .Trace

            End With

        End If


        Me.Close()


    End Sub

    Private Sub chkDigitGrouping_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDigitGrouping.CheckedChanged

        StateChanged()

    End Sub

    Private Sub chkTrace_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTrace.CheckStateChanged

        StateChanged()

    End Sub

    Private Sub ddUnitSystem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddUnitSystem.SelectedIndexChanged

        StateChanged()

    End Sub

    Private Sub txtUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged

        StateChanged()

    End Sub

    Private Sub udRecentFiles_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles udRecentFiles.ValueChanged

        StateChanged()

    End Sub

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ddUnitSystem.Items.Add("Metric")
        ddUnitSystem.Items.Add("USCS")

        Me.chkDigitGrouping.Checked = goOptions.DigitGrouping
        Me.chkTrace.Checked = goOptions.Trace
        Me.txtUserName.Text = goOptions.UserName
        Me.udRecentFiles.Value = goOptions.NumMRUFiles
        Me.txtSelectedPath.Text = goOptions.DefaultPath

        If goOptions.Metric = True Then
            Me.ddUnitSystem.SelectedIndex = 0
        Else
            Me.ddUnitSystem.SelectedIndex = 1

        End If

        ' Cleared last, so change events raised while filling the controls are ignored.
        mbLoading = False

    End Sub

    Private Sub StateChanged()

        If mbLoading = False Then
            mbChanged = True
            Me.btnOK.Enabled = True
        End If

    End Sub

End Class
