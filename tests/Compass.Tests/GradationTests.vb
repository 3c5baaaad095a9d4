' GradationTests.vb: the jobs of the gradation module (001) run through its Application the way
' frmMain drives it (EventLog, ContentPanel, InitTreeView, Open, NodeClick, Save, Print,
' SetUnitSystem, DigitGrouping), with a person's edits made on the pages' own controls. The
' optimizer is the native stand-in stubs/native/TGF_PCCMixopt.c.
Imports System.Diagnostics
Imports System.Drawing
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports Compass.Gradation

Public Class GradationTests

  ' ---------------------------------------------------------------------------------------------
  ' The host: a window with the navigation tree and the content panel, as frmMain lays them out.
  ' ---------------------------------------------------------------------------------------------
  Private NotInheritable Class Host
    Implements IDisposable

    Public ReadOnly App As New Compass.Gradation.Application()
    Public ReadOnly Form As New Form()
    Public ReadOnly Tree As New TreeView()
    Public ReadOnly Panel As New Panel()
    Public ReadOnly Log As LORDATIX.EventLog
    Public StatusChanges As Integer

    Public Sub New(ByVal abMetric As Boolean, Optional ByVal asFile As String = "")
      Log = New LORDATIX.EventLog(Path.Combine(Path.GetTempPath(), "GradationTests_" & Guid.NewGuid.ToString("N") & ".xml"))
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
      Show(0)
    End Sub

    ''' <summary>Clicks a node of the tree (0 General Information, 1 Aggregates, 2 Analysis).</summary>
    Public Sub Show(ByVal aiNode As Integer)
      App.NodeClick(Tree.Nodes(aiNode).Tag)
      System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Function Find(Of T As Control)(ByVal asName As String) As T
      Dim laFound As Control() = Panel.Controls.Find(asName, True)
      Assert.NotEmpty(laFound)
      Return CType(laFound(0), T)
    End Function

    Public Function Errors() As String()
      Return Log.Entries(False).Select(Function(e) e.Type.ToString() & " " & e.Source & ": " & e.Message & " " & e.Detail).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
      App.Unload()
      Form.Close()
      Form.Dispose()
    End Sub
  End Class

  ' ---------------------------------------------------------------------------------------------
  ' Helpers: the clicks and keystrokes of a person, and a project file made from the template.
  ' ---------------------------------------------------------------------------------------------

  ' Gradations (percent passing on 37.5, 25, 19, 12.5, 9.5, 4.75, 2.36, 1.18, 0.6, 0.3, 0.15,
  ' 0.075 mm) of the piles the analysis tests blend.
  Private Shared ReadOnly Stone As Single() = {100, 97, 80, 45, 25, 6, 2, 1, 0, 0, 0, 0}
  Private Shared ReadOnly PeaGravel As Single() = {100, 100, 100, 98, 85, 30, 8, 3, 1, 0, 0, 0}
  Private Shared ReadOnly Sand As Single() = {100, 100, 100, 100, 100, 97, 85, 65, 40, 15, 4, 1}
  Private Shared ReadOnly Gravel As Single() = {100, 90, 60, 35, 20, 10, 5, 2, 1, 0, 0, 0}

  ''' <summary>
  ''' Writes a plain-XML project (the module's template with one aggregate per entry, type 1
  ''' coarse, 2 intermediate, 3 fine) and returns its path.
  ''' </summary>
  Private Shared Function MakeProject(ByVal asVersion As String, ByVal ParamArray aoPiles() As Tuple(Of String, Integer, Single())) As String
    Dim loDoc As New XmlDocument()
    Using loStream As Stream = GetType(Compass.Gradation.Application).Assembly.GetManifestResourceStream("Compass.Gradation.Project.xml")
      loDoc.Load(loStream)
    End Using
    loDoc.DocumentElement.SetAttribute("Version", asVersion)
    Dim loAggregates As XmlNode = loDoc.SelectSingleNode("Project/Aggregates")
    Dim loPattern As XmlNode = loAggregates.SelectSingleNode("Aggregate")
    For Each loPile In aoPiles
      Dim loNode As XmlElement = CType(loPattern.CloneNode(True), XmlElement)
      loNode.SetAttribute("Key", Guid.NewGuid.ToString())
      loNode.SelectSingleNode("Property[@ID=2]/Value").InnerText = loPile.Item1
      loNode.SelectSingleNode("Property[@ID=3]/Value").InnerText = loPile.Item2.ToString()
      Dim lfPrevious As Single = 100
      Dim liSieve As Integer = 0
      For Each loSieve As XmlNode In loNode.SelectNodes("Sieves/Sieve")
        Dim lfPassing As Single = loPile.Item3(liSieve)
        loSieve.SelectSingleNode("Property[@ID=3]/Value").InnerText = lfPassing.ToString(Globalization.CultureInfo.InvariantCulture)
        loSieve.SelectSingleNode("Property[@ID=4]/Value").InnerText = (lfPrevious - lfPassing).ToString(Globalization.CultureInfo.InvariantCulture)
        lfPrevious = lfPassing
        liSieve += 1
      Next
      loAggregates.AppendChild(loNode)
    Next
    loAggregates.RemoveChild(loPattern)
    loDoc.SelectSingleNode("Project/Properties/Property[@ID=7]/Value").InnerText = ""
    Dim lsFile As String = Path.Combine(Path.GetTempPath(), "GradationTests_" & Guid.NewGuid.ToString("N") & ".xml")
    loDoc.Save(lsFile)
    Return lsFile
  End Function

  Private Shared Function Pile(ByVal asName As String, ByVal aiType As Integer, ByVal afPassing As Single()) As Tuple(Of String, Integer, Single())
    Return Tuple.Create(asName, aiType, afPassing)
  End Function

  ''' <summary>Recommended (column 1) or custom (column 2) proportions by aggregate name.</summary>
  Private Shared Function Proportions(ByVal aoGrid As C1FlexGrid, ByVal aiCol As Integer) As Dictionary(Of String, Double)
    Dim loResult As New Dictionary(Of String, Double)
    For liRow As Integer = 1 To aoGrid.Rows.Count - 2
      loResult(Cell(aoGrid, liRow, 0)) = Number(Cell(aoGrid, liRow, aiCol))
    Next
    Return loResult
  End Function

  Private Shared Function RowOf(ByVal aoGrid As C1FlexGrid, ByVal asName As String) As Integer
    For liRow As Integer = 1 To aoGrid.Rows.Count - 2
      If Cell(aoGrid, liRow, 0).StartsWith(asName) Then Return liRow
    Next
    Return -1
  End Function

  Private Shared Function Tabs(ByVal aoHost As Host) As String()
    Return aoHost.Find(Of TabControl)("tabAnalysis").TabPages.Cast(Of TabPage)().Select(Function(p) p.Name).ToArray()
  End Function

  ' =============================================================================================
  ' Job 1: a new project.
  ' =============================================================================================

  <Fact>
  Public Sub NewProject_TreeAndGeneralPage_EditTheProject()
    Using loHost As New Host(True)
      Assert.Equal(New String() {"General Information", "Aggregates", "Analysis"}, loHost.Tree.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
      Assert.Equal("", loHost.App.Title)
      Assert.False(loHost.App.Changed)

      ' The first page shown is the general page, with the user name given to Open.
      Assert.Equal("ucGeneral", loHost.Panel.Controls(0).Name)
      Assert.Equal("Tester", loHost.Find(Of TextBox)("txtUserName").Text)

      loHost.Find(Of TextBox)("txtProjectName").Text = "Main Street"
      loHost.Find(Of TextBox)("txtProjectID").Text = "MS-12"
      loHost.Find(Of TextBox)("txtComments").Text = "Two piles"
      Assert.True(loHost.App.Changed)
      Assert.True(loHost.StatusChanges > 0)

      ' Another page and back: the page reloads from the project.
      loHost.Show(1)
      loHost.Show(0)
      Assert.Equal("Main Street", loHost.Find(Of TextBox)("txtProjectName").Text)
      Assert.Equal("MS-12", loHost.Find(Of TextBox)("txtProjectID").Text)
      Assert.Equal("Two piles", loHost.Find(Of TextBox)("txtComments").Text)
    End Using
  End Sub

  ' =============================================================================================
  ' Job 2: aggregates.
  ' =============================================================================================

  <Fact>
  Public Sub Aggregates_AddCopyRemove_PropertiesEstimatesAndGradation()
    Using loHost As New Host(True)
      loHost.Show(1)
      Dim loList As ListView = loHost.Find(Of ListView)("lvAggregates")
      Assert.Equal(New String() {"Aggregate 1 (Coarse)"}, loList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())

      ' Add: a new aggregate from the template becomes the current one; its name and type are edited.
      Click(loHost.Find(Of Button)("btnAdd"))
      Assert.Equal(2, loList.Items.Count)
      loHost.Find(Of TextBox)("txtID").Text = "Sand"
      loHost.Find(Of ComboBox)("cboType").SelectedIndex = 2
      Assert.Contains("Sand (Fine)", loList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))

      ' The specific gravity on the page (2.65) counts, so packing density = 1601.8 / 2650.
      Assert.Equal("0.604", loHost.Find(Of TextBox)("txtPDEstimated").Text)
      ' Round: loose unit weight = compacted x 0.96 = 1537.8 kg/m3, voids ratio = 2650 / 1537.8 - 1.
      loHost.Find(Of ComboBox)("cboAggregateShape").SelectedIndex = 0
      Assert.EndsWith("1,538", loHost.Find(Of RadioButton)("rbLooseWeightEstimated").Text)
      Assert.Equal("0.723", loHost.Find(Of TextBox)("txtVREstimated").Text)
      ' A new compacted unit weight moves both estimates: 1700 x 0.96 = 1632, 2650 / 1632 - 1, 1700 / 2650.
      loHost.Find(Of TextBox)("txtCompactedWeight").Text = "1700"
      Assert.EndsWith("1,632", loHost.Find(Of RadioButton)("rbLooseWeightEstimated").Text)
      Assert.Equal("0.624", loHost.Find(Of TextBox)("txtVREstimated").Text)
      Assert.Equal("0.642", loHost.Find(Of TextBox)("txtPDEstimated").Text)
      ' A typed specific gravity moves them too: 2700 / 1632 - 1, 1700 / 2700.
      loHost.Find(Of TextBox)("txtSpecificGravity").Text = "2.7"
      Assert.Equal("0.654", loHost.Find(Of TextBox)("txtVREstimated").Text)
      Assert.Equal("0.630", loHost.Find(Of TextBox)("txtPDEstimated").Text)

      ' Copy, then remove the copy after confirming.
      Click(loHost.Find(Of Button)("btnCopy"))
      Assert.Equal(3, loList.Items.Count)
      Assert.Contains("Copy of Sand (Fine)", loList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
      AnswerNextMessageBox(DialogResult.Yes)
      Click(loHost.Find(Of Button)("btnRemove"))
      Assert.Equal(New String() {"Aggregate 1 (Coarse)", "Sand (Fine)"}, loList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(s) s).ToArray())

      ' Gradation in percent passing: the retained column follows.
      loHost.Find(Of TabControl)("tabAggregate").SelectedIndex = 2
      Dim loGrid As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdSieves")
      loHost.Find(Of RadioButton)("rbUsePercentPassing").Checked = True
      Assert.Equal("25.000 (1"")", Cell(loGrid, 2, 1))
      EditCell(loGrid, 2, 3, "90")
      Assert.Equal(10.0, Number(Cell(loGrid, 2, 2)))
      Assert.Equal(10.0, Number(Cell(loGrid, 3, 2)))
      Assert.Equal("Total", Cell(loGrid, loGrid.Rows.Count - 1, 1))
      Assert.Equal(100.0, Number(Cell(loGrid, loGrid.Rows.Count - 1, 2)))

      ' A sieve added in inches and one in millimetres; the new sieve passes what the next coarser one passes.
      Dim loUnit As LORDATIX.Units.UnitControl = loHost.Find(Of LORDATIX.Units.UnitControl)("unitSieve")
      loUnit.SelectedIndex = 0
      loHost.Find(Of TextBox)("txtSieveSize").Text = "2"
      loHost.Find(Of TextBox)("txtName").Text = "2 in"
      Click(loHost.Find(Of Button)("btnAddSieve"))
      Assert.Equal("50.800 (2 in)", Cell(loGrid, 1, 1))
      loUnit.SelectedIndex = 1
      loHost.Find(Of TextBox)("txtSieveSize").Text = "6.3"
      loHost.Find(Of TextBox)("txtName").Text = "1/4"""
      Click(loHost.Find(Of Button)("btnAddSieve"))
      Dim liRow As Integer = Enumerable.Range(1, loGrid.Rows.Count - 2).First(Function(r) Cell(loGrid, r, 1).StartsWith("6.300"))
      Assert.Equal(Number(Cell(loGrid, liRow - 1, 3)), Number(Cell(loGrid, liRow, 3)))
      Assert.Equal(14 + 2, loGrid.Rows.Count)

      ' Remove the 6.3 mm sieve again.
      loGrid.Row = liRow
      Click(loHost.Find(Of Button)("btnRemoveSieve"))
      Assert.Equal(13 + 2, loGrid.Rows.Count)
      Assert.DoesNotContain(Enumerable.Range(1, loGrid.Rows.Count - 2), Function(r) Cell(loGrid, r, 1).StartsWith("6.300"))

      ' The gradation chart: passing and retained, one point per sieve.
      Dim loChart As C1.Win.C1Chart.C1Chart = loHost.Find(Of C1.Win.C1Chart.C1Chart)("chartSieves")
      Dim loSeries = loChart.ChartGroups.Group0.ChartData.SeriesList
      Assert.Equal("Passing", loSeries(0).Label)
      Assert.Equal("Retained", loSeries(1).Label)
      Assert.Equal(13, loSeries(0).PointData.Length)
      Assert.Equal(90.0, CDbl(loSeries(0).Y(2)), 3)
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 3: analysis with 2, 3 and 4 or more aggregates.
  ' =============================================================================================

  <Fact>
  Public Sub Analysis_TwoAggregates_ModelRecommendationGaugeAndResults()
    Using loHost As New Host(True, MakeProject("3", Pile("Pit", 3, Sand), Pile("Pit", 1, Stone)))
      loHost.Show(2)
      Dim loGrid As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdProportions")
      Assert.Equal(New String() {"tbpBinaryVoids", "tbpBinaryPacking", "tbpWorkability", "tbpPercentRetained", "tbpPowerChart"}, Tabs(loHost))

      ' Recommended proportions from the optimizer, summing to 100.
      Dim loRecommended = Proportions(loGrid, 1)
      Assert.InRange(loRecommended.Values.Sum(), 99.0, 101.0)
      Assert.True(loRecommended("Pit (Fine)") > 0 AndAlso loRecommended("Pit (Coarse)") > 0)
      Dim lfPacking As Double = Number(loHost.Find(Of TextBox)("txtBinaryPacking").Text)
      Dim lfVoids As Double = Number(loHost.Find(Of TextBox)("txtBinaryVoids").Text)
      Assert.InRange(lfPacking, 0.5, 0.95)
      Assert.Equal(1 / lfPacking - 1, lfVoids, 2)

      ' Another model gives another packing.
      Dim loModel As ComboBox = loHost.Find(Of ComboBox)("cboModel")
      Assert.Equal(New String() {"Toufar", "Dewar", "De Larrard"}, loModel.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray())
      loModel.SelectedIndex = 2
      System.Windows.Forms.Application.DoEvents()
      Assert.NotEqual(lfPacking, Number(loHost.Find(Of TextBox)("txtBinaryPacking").Text))

      ' Two piles of one name: the grid lists them by name and type, the analysis by name only.
      ' Custom proportions typed in the grid: 60 % coarse (stone), 40 % fine (sand).
      loHost.Find(Of CheckBox)("chkUserDefined").Checked = True
      EditCell(loGrid, RowOf(loGrid, "Pit (Coarse)"), 2, "60")
      EditCell(loGrid, RowOf(loGrid, "Pit (Fine)"), 2, "40")
      ' Blend retained on 9.5 mm and up: 0.6 x 75 = 45; on 2.36 mm and up: 0.6 x 98 + 0.4 x 15 = 64.8.
      Assert.Equal(100 * 45 / 64.8, Number(loHost.Find(Of TextBox)("txtCoarseness").Text), 1)
      Assert.Equal(35.2, Number(loHost.Find(Of TextBox)("txtWorkability").Text), 1)
      ' The marker on the packing chart sits at the share of the finer pile (sand, the first pile), 40 %.
      Dim loMarker = loHost.Find(Of C1.Win.C1Chart.C1Chart)("chartBinaryPacking").ChartGroups.Group0.ChartData.SeriesList(1)
      Assert.Equal(40.0, CDbl(loMarker.X(0)), 3)

      ' The gauge moved by the user to 30 % for the second aggregate (the coarse one).
      Raise(loHost.Find(Of Control)("gcBinary"), "OnValueChanged", New Dundas.Gauges.WinControl.ValueChangedEventArgs(30))
      Assert.Equal(30.0, Proportions(loGrid, 2)("Pit (Coarse)"))
      Assert.Equal(70.0, Proportions(loGrid, 2)("Pit (Fine)"))
      loMarker = loHost.Find(Of C1.Win.C1Chart.C1Chart)("chartBinaryPacking").ChartGroups.Group0.ChartData.SeriesList(1)
      Assert.Equal(70.0, CDbl(loMarker.X(0)), 3)

      ' Results: percent retained and 0.45 power charts and tables.
      Assert.True(loHost.Find(Of C1FlexGrid)("grdRetained").Rows.Count > 10)
      Assert.True(loHost.Find(Of C1FlexGrid)("grdPower").Rows.Count > 5)
      Assert.True(loHost.Find(Of C1.Win.C1Chart.C1Chart)("chartPower").ChartGroups.Group0.ChartData.SeriesList(1).PointData.Length > 5)
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  <Fact>
  Public Sub Analysis_ThreeAggregates_TernaryChartsAndCustomPoint()
    Using loHost As New Host(True, MakeProject("3", Pile("Stone", 1, Stone), Pile("Pea Gravel", 2, PeaGravel), Pile("Sand", 3, Sand)))
      ' The analysis page is shown with two aggregates checked, then the third is checked: the
      ' picker takes the gauge's place on screen.
      For Each lbChecked As Boolean In {False, True}
        loHost.Show(1)
        loHost.Find(Of ListView)("lvAggregates").Items.Cast(Of ListViewItem)().First(Function(i) i.Text.StartsWith("Sand")).Checked = lbChecked
        loHost.Show(2)
      Next
      Dim loPicker As Control = loHost.Find(Of Control)("chartTernaryCustom")
      Assert.Equal(loPicker.Parent.PointToScreen(loPicker.Location), loPicker.PointToScreen(Point.Empty))
      Dim loGrid As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdProportions")
      Assert.Equal(New String() {"tbpTernaryVoids", "tbpTernaryPacking", "tbpWorkability", "tbpPercentRetained", "tbpPowerChart"}, Tabs(loHost))
      Assert.InRange(Proportions(loGrid, 1).Values.Sum(), 99.0, 101.0)
      Assert.InRange(Number(loHost.Find(Of TextBox)("txtTernaryPacking").Text), 0.5, 0.95)
      ' The packing and voids charts: the current blend plus the 66 points of a 10 % grid.
      Dim loTernary As Control = loHost.Find(Of Control)("chartTernaryPacking")
      Assert.Equal(67, CType(loTernary.GetType().GetProperty("Points").GetValue(loTernary), System.Collections.ICollection).Count)

      ' Custom proportions in the grid, then the point on the ternary chart moved up by one key press.
      loHost.Find(Of CheckBox)("chkUserDefined").Checked = True
      EditCell(loGrid, RowOf(loGrid, "Stone"), 2, "50")
      EditCell(loGrid, RowOf(loGrid, "Pea Gravel"), 2, "20")
      EditCell(loGrid, RowOf(loGrid, "Sand"), 2, "30")
      Dim lfCoarseness As String = loHost.Find(Of TextBox)("txtCoarseness").Text
      Assert.NotEqual("", lfCoarseness)
      Dim loCustom As Control = loHost.Find(Of Control)("chartTernaryCustom")
      For i As Integer = 1 To 20
        Raise(loCustom, "OnKeyDown", New KeyEventArgs(Keys.Up))
      Next
      ' The top corner is the first aggregate by name (Pea Gravel): its share grew, the total stays 100.
      Dim loCustomMass = Proportions(loGrid, 2)
      Assert.True(loCustomMass("Pea Gravel (Intermediate)") > 20)
      Assert.InRange(loCustomMass.Values.Sum(), 99.0, 101.0)
      Assert.NotEqual(lfCoarseness, loHost.Find(Of TextBox)("txtCoarseness").Text)

      ' Dewar draws no ternary diagrams.
      loHost.Find(Of ComboBox)("cboModel").SelectedIndex = 1
      System.Windows.Forms.Application.DoEvents()
      Assert.Equal(New String() {"tbpWorkability", "tbpPercentRetained", "tbpPowerChart"}, Tabs(loHost))
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  <Fact>
  Public Sub Analysis_FourAggregates_RecommendedBlendThenCustomProportions()
    Using loHost As New Host(True, MakeProject("3", Pile("Stone", 1, Stone), Pile("Gravel", 1, Gravel), Pile("Pea Gravel", 2, PeaGravel), Pile("Sand", 3, Sand)))
      loHost.Show(2)
      ' Without custom proportions the optimizer blends all four piles.
      Assert.NotEqual("", loHost.Find(Of TextBox)("txtCoarseness").Text)

      ' Custom proportions: only De Larrard is offered, the blend is the weighted sum of the piles.
      loHost.Find(Of CheckBox)("chkUserDefined").Checked = True
      Assert.Equal(New String() {"De Larrard"}, loHost.Find(Of ComboBox)("cboModel").Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray())
      Dim loGrid As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdProportions")
      EditCell(loGrid, RowOf(loGrid, "Stone"), 2, "40")
      EditCell(loGrid, RowOf(loGrid, "Gravel"), 2, "20")
      EditCell(loGrid, RowOf(loGrid, "Pea Gravel"), 2, "10")
      EditCell(loGrid, RowOf(loGrid, "Sand"), 2, "30")
      ' Retained on 9.5 mm and up: 0.4 x 75 + 0.2 x 80 + 0.1 x 15 = 47.5;
      ' on 2.36 mm and up: 0.4 x 98 + 0.2 x 95 + 0.1 x 92 + 0.3 x 15 = 71.9.
      Assert.Equal(100 * 47.5 / 71.9, Number(loHost.Find(Of TextBox)("txtCoarseness").Text), 1)
      Assert.Equal(100 - 71.9, Number(loHost.Find(Of TextBox)("txtWorkability").Text), 1)
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 4: Save As and open again; an older plain-XML file through the import.
  ' =============================================================================================

  <Fact>
  Public Sub SaveAs_ThenOpen_GivesTheSameProject()
    Dim lsFile As String = Path.Combine(Path.GetTempPath(), "GradationTests_" & Guid.NewGuid.ToString("N") & ".cmpgrd")
    Dim lsPacking As String, lsProportions As String
    Using loHost As New Host(True, MakeProject("3", Pile("Stone", 1, Stone), Pile("Sand", 3, Sand)))
      loHost.Find(Of TextBox)("txtProjectName").Text = "Saved"
      loHost.Show(2)
      lsPacking = loHost.Find(Of TextBox)("txtBinaryPacking").Text
      lsProportions = String.Join(";", Proportions(loHost.Find(Of C1FlexGrid)("grdProportions"), 1))
      Assert.True(loHost.App.Save(lsFile))
      Assert.False(loHost.App.Changed)
      Assert.Equal(Path.GetFileNameWithoutExtension(lsFile), loHost.App.Title)
    End Using
    Assert.True(C1.C1Zip.C1ZipFile.IsZipFile(lsFile))

    Using loHost As New Host(True, lsFile)
      Assert.Equal("Saved", loHost.Find(Of TextBox)("txtProjectName").Text)
      Assert.False(loHost.App.Changed)
      loHost.Show(1)
      Assert.Equal(New String() {"Sand (Fine)", "Stone (Coarse)"}, loHost.Find(Of ListView)("lvAggregates").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(s) s).ToArray())
      loHost.Show(2)
      Assert.Equal(lsPacking, loHost.Find(Of TextBox)("txtBinaryPacking").Text)
      Assert.Equal(lsProportions, String.Join(";", Proportions(loHost.Find(Of C1FlexGrid)("grdProportions"), 1)))
    End Using
  End Sub

  <Fact>
  Public Sub Open_OlderPlainXmlFile_IsImported()
    ' A version 1 file: unit weights 11 (compacted) and 9 (loose, user value) stored in unit 11.
    Dim lsOld As String = MakeProject("1", Pile("Old pile", 1, Stone))
    Dim loDoc As New XmlDocument()
    loDoc.Load(lsOld)
    For Each liID As Integer In {9, 11}
      Dim loProperty As XmlNode = loDoc.SelectSingleNode("Project/Aggregates/Aggregate/Property[@ID=" & liID & "]")
      loProperty.SelectSingleNode("Value").InnerText = "25.4"
      loProperty.SelectSingleNode("Units/@Current").InnerText = "11"
    Next
    loDoc.Save(lsOld)

    Dim lsNew As String = Path.Combine(Path.GetTempPath(), "GradationTests_" & Guid.NewGuid.ToString("N") & ".cmpgrd")
    Using loHost As New Host(False, lsOld)
      loHost.Show(1)
      Assert.Equal("Old pile (Coarse)", loHost.Find(Of ListView)("lvAggregates").Items(0).Text)
      Assert.True(loHost.App.Save(lsNew))
    End Using

    ' Saved in the current layout: version 3, the values converted from unit 11 to unit 10.
    Dim loZip As New C1.C1Zip.C1ZipFile()
    loZip.Open(lsNew)
    Dim loSaved As New XmlDocument()
    Using loStream As Stream = loZip.Entries("Project.xml").OpenReader()
      loSaved.Load(loStream)
    End Using
    Assert.Equal("3", loSaved.DocumentElement.GetAttribute("Version"))
    For Each liID As Integer In {9, 11}
      Dim loProperty As XmlNode = loSaved.SelectSingleNode("Project/Aggregates/Aggregate/Property[@ID=" & liID & "]")
      Assert.Equal(1.0, Double.Parse(loProperty.SelectSingleNode("Value").InnerText, Globalization.CultureInfo.InvariantCulture), 4)
      Assert.Equal("10", loProperty.SelectSingleNode("Units/@Current").InnerText)
    Next
  End Sub

  ' =============================================================================================
  ' Job 5: the printed report.
  ' =============================================================================================

  <Fact>
  Public Sub Print_ReportWithProjectAggregatesAnalysisAndTernaryCharts()
    Dim lsReport As String = Nothing
    Using loHost As New Host(True, MakeProject("3", Pile("Stone", 1, Stone), Pile("Pea Gravel", 2, PeaGravel), Pile("Sand", 3, Sand)))
      loHost.Find(Of TextBox)("txtProjectName").Text = "Printed"
      loHost.Show(2)
      Dim ldStart As Date = Date.Now.AddSeconds(-1)
      ' The report is saved to a temporary PDF and handed to the shell to open. Mono's shell
      ' execute only runs executable files, so there the last step throws "Access denied".
      Try
        Assert.True(loHost.App.Print())
      Catch ex As System.ComponentModel.Win32Exception
      End Try
      lsReport = Directory.GetFiles(Path.GetTempPath(), "Gradation??.pdf").Where(Function(f) File.GetLastWriteTime(f) >= ldStart).Single()
      Assert.Empty(loHost.Errors())
    End Using
    Dim lsText As String = PdfToText(lsReport, "-layout ")
    For Each lsExpected As String In {"COMPASS Gradation Report", "Printed", "Stone (Coarse)", "Pea Gravel (Intermediate)", "Sand (Fine)", "Compacted Unit Weight", "Proportions as Percentage of Mass", "Packing", "Voids Ratio", "Coarseness Factor Chart"}
      Assert.Contains(lsExpected, lsText)
    Next
    ' The sand's sieve table keeps its last sieve (3 retained, 1 passing) above the Total row.
    Assert.Matches("\(#200\) +3\.0 +1\.0", lsText)
    ' One page per aggregate, the analysis pages and the two ternary charts as images.
    Dim loImages As Process = Process.Start(New ProcessStartInfo("pdfimages", "-list """ & lsReport & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
    Dim lsImages As String = loImages.StandardOutput.ReadToEnd()
    loImages.WaitForExit()
    Assert.True(lsImages.Split(ChrW(10)).Count(Function(l) l.Contains(" image ")) >= 2, lsImages)
  End Sub

  ' =============================================================================================
  ' Job 6: units and digit grouping.
  ' =============================================================================================

  <Fact>
  Public Sub Units_SwitchBetweenUSAndMetric_AndDigitGrouping()
    Using loHost As New Host(True)
      loHost.Show(1)
      Assert.Equal("Compacted Unit Weight (kg/m³)", loHost.Find(Of Label)("lblCompactedWeight").Text)
      Assert.Equal("1,602", loHost.Find(Of TextBox)("txtCompactedWeight").Text)

      loHost.App.SetUnitSystem(False)
      loHost.App.ReloadSelection()
      Assert.Equal("Compacted Unit Weight (lb/ft³)", loHost.Find(Of Label)("lblCompactedWeight").Text)
      Assert.Equal(100.0, Number(loHost.Find(Of TextBox)("txtCompactedWeight").Text), 1)

      loHost.App.SetUnitSystem(True)
      loHost.App.DigitGrouping = False
      loHost.App.ReloadSelection()
      Assert.Equal("1602", loHost.Find(Of TextBox)("txtCompactedWeight").Text)
      loHost.App.DigitGrouping = True
      loHost.App.ReloadSelection()
      Assert.Equal("1,602", loHost.Find(Of TextBox)("txtCompactedWeight").Text)
    End Using
  End Sub

  ' =============================================================================================
  ' The rules the jobs rest on.
  ' =============================================================================================

  ' Loose unit weight by shape (round 0.96, angular 0.87, combination and unknown 0.92 of
  ' compacted); whatever the type, the packing estimates use the specific gravity on the page (2.65).
  <Theory>
  <InlineData(0, 0, 0.96)>
  <InlineData(1, 1, 0.87)>
  <InlineData(2, 2, 0.92)>
  Public Sub Estimates_FollowTypeAndShape(ByVal aiType As Integer, ByVal aiShape As Integer, ByVal afShape As Double)
    Const lfGravity As Double = 2.65
    Using loHost As New Host(True)
      loHost.Show(1)
      loHost.Find(Of ComboBox)("cboType").SelectedIndex = aiType
      loHost.Find(Of ComboBox)("cboAggregateShape").SelectedIndex = aiShape
      loHost.Find(Of TextBox)("txtCompactedWeight").Text = "1700"
      Dim lfLoose As Double = 1700 * afShape
      Assert.EndsWith(lfLoose.ToString("n0"), loHost.Find(Of RadioButton)("rbLooseWeightEstimated").Text)
      Assert.Equal((1000 * lfGravity / lfLoose - 1).ToString("0.000"), loHost.Find(Of TextBox)("txtVREstimated").Text)
      Assert.Equal((1700 / (1000 * lfGravity)).ToString("0.000"), loHost.Find(Of TextBox)("txtPDEstimated").Text)
    End Using
  End Sub

  ' Percent retained typed in, percent passing computed: 100 minus the cumulative retained.
  <Fact>
  Public Sub PercentPassing_IsComputedFromRetained()
    Using loHost As New Host(True)
      loHost.Show(1)
      Dim loGrid As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdSieves")
      Assert.True(loHost.Find(Of RadioButton)("rbUsePercentRetained").Checked)
      EditCell(loGrid, 2, 2, "13")
      EditCell(loGrid, 3, 2, "7")
      Dim lfExpected() As Double = {100, 87, 80, 45, 25, 6, 2, 1, 0, 0, 0, 0}
      For liRow As Integer = 1 To 12
        Assert.Equal(lfExpected(liRow - 1), Number(Cell(loGrid, liRow, 3)), 3)
      Next
      Assert.Equal(100.0, Number(Cell(loGrid, 13, 2)))
      ' Removing the 25 mm sieve (13 retained): 19 mm passes 100 - 7, the total is 87.
      loHost.Find(Of TabControl)("tabAggregate").SelectedIndex = 2
      loGrid.Row = 2
      Click(loHost.Find(Of Button)("btnRemoveSieve"))
      Assert.Equal(93.0, Number(Cell(loGrid, 2, 3)), 3)
      Assert.Equal(87.0, Number(Cell(loGrid, 12, 2)))
    End Using
  End Sub

  ' Custom proportions are analysed only when they sum to 100.
  <Fact>
  Public Sub CustomProportions_MustSumTo100()
    Using loHost As New Host(True, MakeProject("3", Pile("Stone", 1, Stone), Pile("Sand", 3, Sand)))
      loHost.Show(2)
      Dim loGrid As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdProportions")
      loHost.Find(Of CheckBox)("chkUserDefined").Checked = True
      EditCell(loGrid, RowOf(loGrid, "Stone"), 2, "60")
      EditCell(loGrid, RowOf(loGrid, "Sand"), 2, "30")
      Assert.Equal("", loHost.Find(Of TextBox)("txtCoarseness").Text)
      Assert.Equal("90", Cell(loGrid, loGrid.Rows.Count - 1, 2))
      EditCell(loGrid, RowOf(loGrid, "Sand"), 2, "40")
      Assert.NotEqual("", loHost.Find(Of TextBox)("txtCoarseness").Text)
      ' 60.5 and 39.5 show as 61 and 40, yet they sum to 100.
      EditCell(loGrid, RowOf(loGrid, "Stone"), 2, "60.5")
      EditCell(loGrid, RowOf(loGrid, "Sand"), 2, "39.5")
      Assert.NotEqual("", loHost.Find(Of TextBox)("txtCoarseness").Text)
    End Using
  End Sub

  ' An analysis needs at least two selected aggregates.
  <Fact>
  Public Sub Analysis_WithFewerThanTwoAggregates_IsRefused()
    Using loHost As New Host(True, MakeProject("3", Pile("Stone", 1, Stone), Pile("Sand", 3, Sand)))
      loHost.Show(1)
      Dim loList As ListView = loHost.Find(Of ListView)("lvAggregates")
      loList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text.StartsWith("Sand")).Checked = False
      loHost.Show(2)
      Assert.Equal(3, loHost.Find(Of C1FlexGrid)("grdProportions").Rows.Count)
      Assert.Equal("", loHost.Find(Of TextBox)("txtCoarseness").Text)
      Assert.Equal(New String() {"tbpWorkability", "tbpPercentRetained", "tbpPowerChart"}, Tabs(loHost))
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

End Class
