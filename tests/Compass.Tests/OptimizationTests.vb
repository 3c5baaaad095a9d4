' OptimizationTests.vb: the jobs of the optimization module (002) run through its Application the
' way frmMain drives it (EventLog, ContentPanel, InitTreeView, Open, NodeClick, Save, Print,
' SetUnitSystem, DigitGrouping), with a person's edits made on the pages' own controls. The
' native libraries are the stand-ins stubs/native/BRAVAREN_PCCMixOpt.c and TGF_PCCMixopt.c.
Imports System.Drawing
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Public Class OptimizationTests

  ' Tree node tags (Application.eSection).
  Private Const General As Integer = 1
  Private Const Materials As Integer = 3
  Private Const TrialBatches As Integer = 4
  Private Const Criteria As Integer = 6
  Private Const Desirability As Integer = 7
  Private Const Analysis As Integer = 8
  Private Const Batching As Integer = 10

  ' ---------------------------------------------------------------------------------------------
  ' The host: a window with the navigation tree and the content panel, as frmMain lays them out.
  ' ---------------------------------------------------------------------------------------------
  Private NotInheritable Class Host
    Implements IDisposable

    Public ReadOnly App As New Compass.Optimization.Application()
    Public ReadOnly Form As New Form()
    Public ReadOnly Tree As New TreeView()
    Public ReadOnly Panel As New Panel()
    Public ReadOnly Log As LORDATIX.EventLog
    Public StatusChanges As Integer

    Public Sub New(ByVal abMetric As Boolean, Optional ByVal asFile As String = "")
      Log = New LORDATIX.EventLog(Path.Combine(Path.GetTempPath(), "OptimizationTests_" & Guid.NewGuid.ToString("N") & ".xml"))
      Form.Size = New Size(1100, 900)
      Tree.Dock = DockStyle.Left
      Panel.Dock = DockStyle.Fill
      Form.Controls.Add(Panel)
      Form.Controls.Add(Tree)
      Form.Show()
      App.EventLog = Log
      App.ContentPanel = Panel
      App.InitTreeView(Tree)
      Assert.True(App.Open(abMetric, asFile, "Tester"))
      AddHandler App.StatusChanged, Sub() StatusChanges += 1
      Show(General)
    End Sub

    ''' <summary>Clicks the tree node with this section tag.</summary>
    Public Sub Show(ByVal aiSection As Integer)
      App.NodeClick(aiSection)
      System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Function Find(Of T As Control)(ByVal asName As String) As T
      Dim laFound As Control() = Panel.Controls.Find(asName, True)
      Assert.NotEmpty(laFound)
      Return CType(laFound(0), T)
    End Function

    Public Function Errors() As String()
      Return Log.Entries(False).Select(Function(e) e.Source & ": " & e.Message & " " & e.Detail).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
      App.Unload()
      Form.Close()
      Form.Dispose()
    End Sub
  End Class

  ' ---------------------------------------------------------------------------------------------
  ' Helpers: the clicks and keystrokes of a person.
  ' ---------------------------------------------------------------------------------------------

  ''' <summary>Runs aoAnswer on the next modal window the program shows (a dialog or a message box).</summary>
  Private Shared Sub AnswerNextDialog(ByVal aoAnswer As Action(Of Form))
    Dim loTimer As New Timer With {.Interval = 100}
    AddHandler loTimer.Tick, Sub()
                               For Each loForm As Form In System.Windows.Forms.Application.OpenForms
                                 If loForm.Modal Then
                                   loTimer.Stop()
                                   aoAnswer(loForm)
                                   Return
                                 End If
                               Next
                             End Sub
    loTimer.Start()
  End Sub

  Private Shared Sub AnswerNextMessageBox(ByVal aeResult As DialogResult)
    AnswerNextDialog(Sub(f) f.DialogResult = aeResult)
  End Sub

  ''' <summary>Picks a choice in the new-factor or new-criterion dialog, types the name and clicks OK.</summary>
  Private Shared Sub AnswerNewDialog(ByVal asChoice As String, Optional ByVal asName As String = Nothing)
    AnswerNextDialog(Sub(f)
                       CType(f.Controls.Find(asChoice, True)(0), RadioButton).Checked = True
                       If asName IsNot Nothing Then CType(f.Controls.Find("txtName", True)(0), TextBox).Text = asName
                       CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                     End Sub)
  End Sub

  Private Shared Sub Click(ByVal aoButton As Button)
    Assert.True(aoButton.Enabled, aoButton.Name & " is disabled")
    aoButton.PerformClick()
    System.Windows.Forms.Application.DoEvents()
  End Sub

  Private Shared Function Cell(ByVal aoGrid As C1FlexGrid, ByVal aiRow As Integer, ByVal aiCol As Integer) As String
    Return CStr(aoGrid.Item(aiRow, aiCol))
  End Function

  Private Shared Function Number(ByVal asText As String) As Double
    Return Double.Parse(asText, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture)
  End Function

  Private Shared Function Texts(ByVal aoList As ListView) As String()
    Return aoList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
  End Function

  Private Shared Function Captions(ByVal aoGrid As C1FlexGrid) As String()
    Return Enumerable.Range(0, aoGrid.Cols.Count).Select(Function(c) CStr(aoGrid.Item(0, c))).ToArray()
  End Function

  Private Shared Sub SelectItem(ByVal aoList As ListView, ByVal asText As String)
    aoList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = asText).Selected = True
    System.Windows.Forms.Application.DoEvents()
  End Sub

  Private Class Progress
    Public Sub AppendLine(ByVal s As String)
      File.AppendAllText("/tmp/optgen/explore.txt", s & vbLf)
    End Sub
  End Class

  <Fact>
  Public Sub Explore()
    File.WriteAllText("/tmp/optgen/explore.txt", "")
    Dim lsOut As New Progress()
    Using loHost As New Host(False)
      lsOut.AppendLine(String.Join("|", loHost.Tree.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text)))
      lsOut.AppendLine("opened")
      loHost.Show(Materials)
      lsOut.AppendLine(String.Join("|", Texts(loHost.Find(Of ListView)("lvFactors"))))
      For Each it As ListViewItem In loHost.Find(Of ListView)("lvFactors").Items
        lsOut.AppendLine(it.SubItems(1).Text & " / " & it.SubItems(2).Text)
      Next
      lsOut.AppendLine("min " & loHost.Find(Of TextBox)("txtMin").Text)
      lsOut.AppendLine("to criteria")
      loHost.Show(Criteria)
      AnswerNewDialog("rbStrength")
      Click(loHost.Find(Of Button)("btnNew"))
      AnswerNewDialog("rbSlump")
      Click(loHost.Find(Of Button)("btnNew"))
      AnswerNewDialog("rbShrinkage")
      Click(loHost.Find(Of Button)("btnNew"))
      AnswerNewDialog("rbCost", "Cost")
      Click(loHost.Find(Of Button)("btnNew"))
      lsOut.AppendLine(String.Join("|", Texts(loHost.Find(Of ListView)("lvCriteria"))))
      loHost.Show(TrialBatches)
      lsOut.AppendLine("tb page; msg " & loHost.Find(Of TextBox)("txtMessage").Text)
      AnswerNextMessageBox(DialogResult.OK)
      Click(loHost.Find(Of Button)("btnRun"))
      lsOut.AppendLine("Errors: " & String.Join(" // ", loHost.Errors()))
      Dim g = loHost.Find(Of C1FlexGrid)("grdResults")
      lsOut.AppendLine("rows " & g.Rows.Count & " " & String.Join("|", Captions(g)))
      For r = 1 To Math.Min(20, g.Rows.Count - 1)
        lsOut.AppendLine(String.Join("|", Enumerable.Range(0, g.Cols.Count).Select(Function(c) Cell(g, r, c))))
      Next
      loHost.Show(Batching)
      Click(loHost.Find(Of Button)("btnRun"))
      g = loHost.Find(Of C1FlexGrid)("grdResults")
      lsOut.AppendLine("rows " & g.Rows.Count & " " & String.Join("|", Captions(g)))
      For r = 1 To Math.Min(20, g.Rows.Count - 1)
        lsOut.AppendLine(String.Join("|", Enumerable.Range(0, g.Cols.Count).Select(Function(c) Cell(g, r, c))))
      Next
      loHost.Show(Desirability)
      loHost.Show(Analysis)
      Click(loHost.Find(Of Button)("btnAnalyze"))
      g = loHost.Find(Of C1FlexGrid)("grdGravimetric")
      lsOut.AppendLine("opt rows " & g.Rows.Count & " " & String.Join("|", Captions(g)))
      For r = 1 To Math.Min(20, g.Rows.Count - 1)
        lsOut.AppendLine(String.Join("|", Enumerable.Range(0, g.Cols.Count).Select(Function(c) Cell(g, r, c))))
      Next
      g = loHost.Find(Of C1FlexGrid)("grdResponses")
      For r = 0 To Math.Min(3, g.Rows.Count - 1)
        lsOut.AppendLine(String.Join("|", Enumerable.Range(0, g.Cols.Count).Select(Function(c) Cell(g, r, c))))
      Next
      lsOut.AppendLine("R2 " & loHost.Find(Of TextBox)("txtR2").Text)
      lsOut.AppendLine("Errors: " & String.Join(" // ", loHost.Errors()))
    End Using
  End Sub

End Class
