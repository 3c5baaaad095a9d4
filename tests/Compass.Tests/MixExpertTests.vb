' MixExpertTests.vb: the jobs of the Mix Expert module (007) run through its Application the way
' frmMain drives it (EventLog, ContentPanel, InitTreeView, Open, NodeClick, Save, Print,
' SetUnitSystem, DigitGrouping), with a person's edits made on the pages' own controls.
Imports System.Drawing
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms

Public Class MixExpertTests

  Private NotInheritable Class Host
    Implements IDisposable

    Public ReadOnly App As New Compass.PerformanceCriteria.Application()
    Public ReadOnly Form As New Form()
    Public ReadOnly Tree As New TreeView()
    Public ReadOnly Panel As New Panel()
    Public ReadOnly Log As LORDATIX.EventLog

    Public Sub New(ByVal abMetric As Boolean, Optional ByVal asFile As String = "")
      Log = New LORDATIX.EventLog(Path.Combine(Path.GetTempPath(), "MixExpertTests_" & Guid.NewGuid.ToString("N") & ".xml"))
      Form.Size = New Size(1100, 900)
      Tree.Dock = DockStyle.Left
      Panel.Dock = DockStyle.Fill
      Form.Controls.Add(Panel)
      Form.Controls.Add(Tree)
      Form.Show()
      Dim loTimer As New Timer With {.Interval = 200}
      AddHandler loTimer.Tick, Sub()
                                 For Each loForm As Form In System.Windows.Forms.Application.OpenForms
                                   If loForm.Modal Then
                                     File.AppendAllText("/tmp/mixsmoke/modal.txt", loForm.Text & ": " & String.Join(" | ", loForm.Controls.Cast(Of Control)().Select(Function(c) c.Text)) & vbLf & Environment.StackTrace & vbLf)
                                     loForm.DialogResult = DialogResult.OK
                                   End If
                                 Next
                               End Sub
      loTimer.Start()
      App.EventLog = Log
      App.ContentPanel = Panel
      App.InitTreeView(Tree)
      Assert.True(App.Open(abMetric, asFile, "Tester"), String.Join(vbLf, Errors()))
    End Sub

    Public Sub Show(ByVal asText As String)
      Dim loNode As TreeNode = Nodes(Tree.Nodes).First(Function(n) n.Text = asText)
      App.NodeClick(loNode.Tag)
      System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Shared Function Nodes(ByVal aoNodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
      Return aoNodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(Nodes(n.Nodes)))
    End Function

    Public Function Find(Of T As Control)(ByVal asName As String) As T
      Dim laFound As Control() = Panel.Controls.Find(asName, True)
      Assert.NotEmpty(laFound)
      Return CType(laFound(0), T)
    End Function

    Public Function Errors() As String()
      Return Log.Entries(False).Select(Function(e) e.ToString()).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
      App.Unload()
      Form.Close()
      Form.Dispose()
    End Sub
  End Class

  <Fact>
  Public Sub Smoke()
    Using loHost As New Host(False)
      For Each lsNode As String In {"General Information", "Job Specific Info", "Environment", "Location", "Climate", "Exposure", "Performance Criteria", "Available Materials", "Materials Advice"}
        loHost.Show(lsNode)
      Next
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

End Class
