' Stand-in for the maker's utility library: frmEventLog (the window listing the event or trace
' log), written from the program's calls; not the vendor's code.

Namespace LORDATIX

  ''' <summary>
  ''' Lists the entries of the program's event log file (the log opened last, EventLog.Current),
  ''' newest first: the events when Trace is False, the trace entries when it is True. The detail
  ''' of the selected entry is shown below the list.
  ''' </summary>
  Public Class frmEventLog
    Inherits Form

    Private mbTrace As Boolean
    Private WithEvents lvEntries As ListView
    Private txtDetail As TextBox
    Private WithEvents btnClose As Button
    Private pnlBottom As Panel
    Private spSplit As Splitter

    Public Sub New()
      MyBase.New()

      lvEntries = New ListView
      txtDetail = New TextBox
      btnClose = New Button
      pnlBottom = New Panel
      spSplit = New Splitter

      Me.SuspendLayout()

      lvEntries.Dock = DockStyle.Fill
      lvEntries.View = View.Details
      lvEntries.FullRowSelect = True
      lvEntries.HideSelection = False
      lvEntries.MultiSelect = False

      txtDetail.Dock = DockStyle.Bottom
      txtDetail.Multiline = True
      txtDetail.ReadOnly = True
      txtDetail.ScrollBars = ScrollBars.Both
      txtDetail.WordWrap = False
      txtDetail.Height = 120

      spSplit.Dock = DockStyle.Bottom

      btnClose.Text = "Close"
      btnClose.DialogResult = DialogResult.Cancel
      btnClose.Anchor = AnchorStyles.Top Or AnchorStyles.Right
      btnClose.Size = New Size(75, 23)

      pnlBottom.Dock = DockStyle.Bottom
      pnlBottom.Height = 35
      pnlBottom.Controls.Add(btnClose)
      btnClose.Location = New Point(pnlBottom.Width - btnClose.Width - 8, 6)

      Me.Controls.Add(lvEntries)
      Me.Controls.Add(spSplit)
      Me.Controls.Add(txtDetail)
      Me.Controls.Add(pnlBottom)
      Me.CancelButton = btnClose
      Me.ClientSize = New Size(700, 450)
      Me.MinimizeBox = False
      Me.ShowInTaskbar = False
      Me.StartPosition = FormStartPosition.CenterParent
      Me.Text = "Event Log"

      Me.ResumeLayout(False)
    End Sub

    ''' <summary>False lists the events, True the trace entries.</summary>
    Public Property Trace() As Boolean
      Get
        Return mbTrace
      End Get
      Set(ByVal Value As Boolean)
        mbTrace = Value
        If Me.IsHandleCreated Then LoadEntries()
      End Set
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
      MyBase.OnLoad(e)
      LoadEntries()
    End Sub

    Private Sub LoadEntries()
      Dim loEntries As List(Of EventLog.Entry)
      Dim loItem As ListViewItem

      lvEntries.BeginUpdate()
      lvEntries.Items.Clear()
      lvEntries.Columns.Clear()
      lvEntries.Columns.Add("Date", 140)
      If Not mbTrace Then lvEntries.Columns.Add("Type", 70)
      lvEntries.Columns.Add("Source", 120)
      lvEntries.Columns.Add("Method", 120)
      lvEntries.Columns.Add("Parameters", 120)
      If Not mbTrace Then lvEntries.Columns.Add("Message", 250)
      txtDetail.Text = ""

      If EventLog.Current IsNot Nothing Then
        loEntries = EventLog.Current.Entries(mbTrace)
        For i As Integer = loEntries.Count - 1 To 0 Step -1
          With loEntries(i)
            loItem = New ListViewItem(.Date.ToString("G"))
            If Not mbTrace Then loItem.SubItems.Add(.Type.ToString)
            loItem.SubItems.Add(.Source)
            loItem.SubItems.Add(.Method)
            loItem.SubItems.Add(.Parameters)
            If Not mbTrace Then loItem.SubItems.Add(.Message)
            loItem.Tag = loEntries(i)
          End With
          lvEntries.Items.Add(loItem)
        Next
      End If
      lvEntries.EndUpdate()
    End Sub

    Private Sub lvEntries_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvEntries.SelectedIndexChanged
      Dim loEntry As EventLog.Entry

      If lvEntries.SelectedItems.Count = 0 Then
        txtDetail.Text = ""
        Return
      End If
      loEntry = CType(lvEntries.SelectedItems(0).Tag, EventLog.Entry)
      If mbTrace Then
        txtDetail.Text = loEntry.Source & "." & loEntry.Method & "(" & loEntry.Parameters & ")"
      Else
        txtDetail.Text = (loEntry.Message & vbCrLf & vbCrLf & loEntry.Detail).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
      End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
      Me.Close()
    End Sub

  End Class

End Namespace
