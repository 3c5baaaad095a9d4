' OptimizationTests.vb: the jobs of the optimization module (002) run through its Application the
' way frmMain drives it (EventLog, ContentPanel, InitTreeView, Open, NodeClick, Save, Print,
' SetUnitSystem, DigitGrouping), with a person's edits made on the pages' own controls. The
' native libraries are the stand-ins stubs/native/BRAVAREN_PCCMixOpt.c and TGF_PCCMixopt.c.
Imports System.Diagnostics
Imports System.Drawing
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

''' <summary>
''' Each Fact builds its own Host, so no project, log or window is shared between tests; the
''' constants below are tag values passed to Host.Show, which hands them to App.NodeClick, and tags
''' 2 and 5 are clicked as bare numbers where the tests need the two folder pages.
''' </summary>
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

    ''' <summary>
    ''' App is created here but only becomes usable after the constructor sets EventLog and
    ''' ContentPanel, builds the tree with InitTreeView and calls Open, in that order.
    ''' </summary>
    Public ReadOnly App As New Compass.Optimization.Application()
    Public ReadOnly Form As New Form()
    Public ReadOnly Tree As New TreeView()
    Public ReadOnly Panel As New Panel()
    ''' <summary>
    ''' Log is assigned in the constructor, before App.EventLog is set to it, so every entry App
    ''' writes during Open and the test goes to this one file.
    ''' </summary>
    Public ReadOnly Log As LORDATIX.EventLog
    ''' <summary>
    ''' Counts StatusChanged raisings after Open; the new-project test only checks it is above zero
    ''' once a general-page field has been edited.
    ''' </summary>
    Public StatusChanges As Integer

    Public Sub New(ByVal abMetric As Boolean, Optional ByVal asFile As String = "")
      ' A fresh GUID-named XML file in the temp folder gives each Host its own log, so Errors only
      ' ever returns entries from the current test.
      Log = New LORDATIX.EventLog(Path.Combine(Path.GetTempPath(), "OptimizationTests_" & Guid.NewGuid.ToString("N") & ".xml"))
      Form.Size = New Size(1100, 900)
      Tree.Dock = DockStyle.Left
      Panel.Dock = DockStyle.Fill
      ' Panel is added before Tree so that Tree ends up lower in the z-order and is docked first;
      ' Panel then fills only what is left beside it, matching the frmMain layout.
      Form.Controls.Add(Panel)
      Form.Controls.Add(Tree)
      ' The form is shown before anything is loaded so controls get handles and Control.Visible
      ' can return True; a hidden parent makes every child report Visible = False, which the
      ' visibility asserts would then misread.
      Form.Show()
      App.EventLog = Log
      App.ContentPanel = Panel
      App.InitTreeView(Tree)
      ' An empty asFile opens a new project; a path opens that file. The user name "Tester" is
      ' what the general page later shows in txtUserName.
      Assert.True(App.Open(abMetric, asFile, "Tester"))
      ' The handler is attached only after Open, so opening the project does not add to
      ' StatusChanges.
      AddHandler App.StatusChanged, Sub() StatusChanges += 1
      ' Starts every test on the general page, as the main window would after opening a project.
      Show(General)
    End Sub

    ''' <summary>Clicks the tree node with this section tag.</summary>
    Public Sub Show(ByVal aiSection As Integer)
      ' NodeClick rebuilds ContentPanel with the page for that tag; any control found earlier from
      ' another page is therefore stale after this call.
      App.NodeClick(aiSection)
      ' DoEvents lets the messages posted while the page was built, such as selection and layout,
      ' run before the test reads the controls.
      System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Searches the whole ContentPanel tree and returns the first match; the cast fails if a
    ''' control of that name has another type.
    ''' </summary>
    Public Function Find(Of T As Control)(ByVal asName As String) As T
      Dim laFound As Control() = Panel.Controls.Find(asName, True)
      ' Fails with an explicit empty-collection assertion instead of an index error when the
      ' current page has no control of that name.
      Assert.NotEmpty(laFound)
      Return CType(laFound(0), T)
    End Function

    Public Function Errors() As String()
      ' Each entry becomes "Source: Message Detail", so when Assert.Empty(Errors()) fails, xUnit
      ' prints the readable entries rather than objects.
      Return Log.Entries(False).Select(Function(e) e.Source & ": " & e.Message & " " & e.Detail).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
      ' App.Unload runs while the form and its panel still exist; the form is closed and disposed
      ' afterwards.
      App.Unload()
      Form.Close()
      Form.Dispose()
    End Sub
  End Class

  ' ---------------------------------------------------------------------------------------------
  ' Helpers: the clicks and keystrokes of a person.
  ' ---------------------------------------------------------------------------------------------

  ''' <summary>Picks a choice in the new-factor or new-criterion dialog, types the name and clicks OK.</summary>
  Private Shared Sub AnswerNewDialog(ByVal asChoice As String, Optional ByVal asName As String = Nothing)
    ' The handler is registered before the button click that opens the modal dialog, because the
    ' click does not return until the dialog closes.
    AnswerNextDialog(Sub(f)
                       CType(f.Controls.Find(asChoice, True)(0), RadioButton).Checked = True
                       ' Nothing leaves the dialog's default name in place, as with "rbStrength"
                       ' or "rbSlump" in AddCriteria.
                       If asName IsNot Nothing Then CType(f.Controls.Find("txtName", True)(0), TextBox).Text = asName
                       CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                     End Sub)
  End Sub

  ''' <summary>
  ''' Returns only the first-column text of each item, in list order.
  ''' </summary>
  Private Shared Function Texts(ByVal aoList As ListView) As String()
    Return aoList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
  End Function

  Private Shared Function Captions(ByVal aoGrid As C1FlexGrid) As String()
    ' Row 0 of a C1FlexGrid holds the captions, so this returns the header texts, including column
    ' 0.
    Return Enumerable.Range(0, aoGrid.Cols.Count).Select(Function(c) CStr(aoGrid.Item(0, c))).ToArray()
  End Function

  Private Shared Sub SelectItem(ByVal aoList As ListView, ByVal asText As String)
    ' First throws if no item has that text, so a misspelt name fails the test here; DoEvents then
    ' lets the selection handler fill the editor.
    aoList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = asText).Selected = True
    System.Windows.Forms.Application.DoEvents()
  End Sub

  ''' <summary>Types a value into a cell through the grid's own editor and presses Enter (AfterEdit).</summary>
  Private Shared Sub TypeInCell(ByVal aoGrid As C1FlexGrid, ByVal aiRow As Integer, ByVal aiCol As Integer, ByVal asValue As String)
    ' Setting Row and Col first makes the keystroke start editing that exact cell.
    aoGrid.Row = aiRow
    aoGrid.Col = aiCol
    ' The first character opens the grid's TextBox editor the way typing does; asValue must not be
    ' empty, since asValue(0) is read.
    Raise(aoGrid, "OnKeyPress", New KeyPressEventArgs(asValue(0)))
    ' The editor exists only once editing has begun, so this lookup has to follow the key press.
    Dim loEditor As TextBox = aoGrid.Controls.OfType(Of TextBox)().First()
    loEditor.Text = asValue
    ' Enter commits the edit and raises AfterEdit, the event the pages update their project data
    ' from.
    Raise(loEditor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
  End Sub

  Private Shared Function Column(ByVal aoGrid As C1FlexGrid, ByVal asCaptionStart As String) As Integer
    ' Matches the caption prefix so unit suffixes can be ignored: "28-day" finds "28-day
    ' Compressive Strength (psi)"; returns -1 when no caption starts that way, and Nothing
    ' captions are skipped.
    Return Array.FindIndex(Captions(aoGrid), Function(c) c IsNot Nothing AndAlso c.StartsWith(asCaptionStart))
  End Function

  Private Shared Function Values(ByVal aoGrid As C1FlexGrid, ByVal aiCol As Integer) As Double()
    ' Starts at row 1 to skip the caption row, so an 18-row grid yields 17 values.
    Return Enumerable.Range(1, aoGrid.Rows.Count - 1).Select(Function(r) Number(Cell(aoGrid, r, aiCol))).ToArray()
  End Function

  ' The criteria are held in a dictionary, so their columns may come back in another order.
  Private Shared Function CriterionColumns(ByVal aoGrid As C1FlexGrid) As String
    ' Turns each column from 1 onward into "caption=v1;v2;…", sorts those strings and joins them
    ' with "|", so two grids holding the same columns in any order give the same string.
    Return String.Join("|", Enumerable.Range(1, aoGrid.Cols.Count - 1).Select(Function(c) Cell(aoGrid, 0, c) & "=" & String.Join(";", Enumerable.Range(1, aoGrid.Rows.Count - 1).Select(Function(r) Cell(aoGrid, r, c)))).OrderBy(Function(t) t))
  End Function

  ''' <summary>Adds criteria with the new-criterion dialog: pairs of (radio button, name or Nothing).</summary>
  Private Shared Sub AddCriteria(ByVal aoHost As Host, ByVal ParamArray asChoices() As String)
    ' The criteria page must be current, because btnNew is looked up on it.
    aoHost.Show(Criteria)
    ' Arguments come in pairs, so their count must be even; "rbCost", "Cost" queues a dialog
    ' answer that picks cost and names it "Cost".
    For i As Integer = 0 To asChoices.Length - 1 Step 2
      AnswerNewDialog(asChoices(i), asChoices(i + 1))
      Click(aoHost.Find(Of Button)("btnNew"))
    Next
  End Sub

  ''' <summary>Creates the trial batches and runs the virtual batching of the project's criteria.</summary>
  Private Shared Sub RunBatches(ByVal aoHost As Host)
    ' Trial batches are created first; the batching page's btnRun is disabled until they exist, as
    ' the last test shows.
    aoHost.Show(TrialBatches)
    Click(aoHost.Find(Of Button)("btnRun"))
    aoHost.Show(Batching)
    Click(aoHost.Find(Of Button)("btnRun"))
  End Sub

  ''' <summary>Strength, cost and slump criteria, batched and optimized.</summary>
  Private Shared Sub Optimize(ByVal aoHost As Host)
    ' Three criteria feed the analysis; the cost criterion is named, while the other two keep
    ' their dialog defaults.
    AddCriteria(aoHost, "rbStrength", Nothing, "rbCost", "Cost", "rbSlump", Nothing)
    RunBatches(aoHost)
    ' Analysis runs on the batching results just produced, so this order of pages cannot change.
    aoHost.Show(Analysis)
    Click(aoHost.Find(Of Button)("btnAnalyze"))
  End Sub


  ' =============================================================================================
  ' Job 1: a new project and its general page.
  ' =============================================================================================

  <Fact>
  Public Sub NewProject_TreeFoldersAndGeneralPage()
    ' False opens the project in US units, the units most later captions assume.
    Using loHost As New Host(False)
      ' Only the three top-level nodes are listed; their children are checked below.
      Assert.Equal(New String() {"General Information", "Trial Batches", "Mix Optimization"}, loHost.Tree.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
      Assert.Equal(New String() {"Materials", "Analysis"}, loHost.Tree.Nodes(1).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
      Assert.Equal(New String() {"Mix Design Criteria", "Batching", "Desirability", "Analysis"}, loHost.Tree.Nodes(2).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
      Assert.Equal("", loHost.App.Title)
      Assert.Equal("Proportioning Optimization Project (*.cmpopt)|*.cmpopt", loHost.App.FileFilter)
      Assert.False(loHost.App.Changed)

      Assert.Equal("ucGeneral", loHost.Panel.Controls(0).Name)
      Assert.Equal("Tester", loHost.Find(Of TextBox)("txtUserName").Text)
      loHost.Find(Of TextBox)("txtProjectName").Text = "Runway 9"
      loHost.Find(Of TextBox)("txtProjectID").Text = "R9-2"
      loHost.Find(Of TextBox)("txtComments").Text = "Paving mix"
      ' Typing into the general page's text boxes marks the project changed with no explicit save
      ' or commit.
      Assert.True(loHost.App.Changed)
      Assert.True(loHost.StatusChanges > 0)

      ' The folder pages' links ask the host for another section.
      Dim liAsked As Integer
      ' SectionChange gives the tag a folder page asks for; liAsked keeps the last one so each
      ' link can be checked in turn.
      AddHandler loHost.App.SectionChange, Sub(s) liAsked = s
      ' Tag 2 is the folder page that carries lnkMaterials.
      loHost.Show(2)
      Raise(loHost.Find(Of LinkLabel)("lnkMaterials"), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
      Assert.Equal(Materials, liAsked)
      ' Tag 5 is the folder page that carries lnkBatching.
      loHost.Show(5)
      Raise(loHost.Find(Of LinkLabel)("lnkBatching"), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
      Assert.Equal(Batching, liAsked)

      ' Going back rebuilds the general page, so these asserts show that the typed texts were
      ' stored in the project rather than only in the old controls.
      loHost.Show(General)
      Assert.Equal("Runway 9", loHost.Find(Of TextBox)("txtProjectName").Text)
      Assert.Equal("R9-2", loHost.Find(Of TextBox)("txtProjectID").Text)
      Assert.Equal("Paving mix", loHost.Find(Of TextBox)("txtComments").Text)
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 2: materials (input factors).
  ' =============================================================================================

  <Fact>
  Public Sub Materials_AddEditAndRemoveFactors()
    ' A unique .cmpopt path in the temp folder, written by the first host and opened by the
    ' second.
    Dim lsFile As String = Path.Combine(Path.GetTempPath(), "OptimizationTests_" & Guid.NewGuid.ToString("N") & ".cmpopt")
    Using loHost As New Host(False)
      loHost.Show(Materials)
      Dim loList As ListView = loHost.Find(Of ListView)("lvFactors")
      ' A new project starts with these four factors, in this order.
      Assert.Equal(New String() {"Water-Cement Ratio", "Coarse Aggregate", "Fine Aggregate", "Air Content"}, Texts(loList))
      ' The first factor is shown in the editor.
      Assert.True(loList.Items(0).Selected)
      ' Default limits of the first factor, water-cement ratio, shown with two decimals.
      Assert.Equal("0.40", loHost.Find(Of TextBox)("txtMin").Text)
      Assert.Equal("0.50", loHost.Find(Of TextBox)("txtMax").Text)
      Assert.Equal("Cement Type", loHost.Find(Of Label)("lblSubType").Text)
      Assert.Equal("Type I", loHost.Find(Of ComboBox)("cboSubType").Text)
      Assert.False(loHost.Find(Of TextBox)("txtMessage").Visible)

      ' A new admixture from the dialog, its range in fl oz/cwt.
      AnswerNewDialog("rbAdmixture", "Water Reducer")
      Click(loHost.Find(Of Button)("btnNew"))
      Assert.Equal(5, loList.Items.Count)
      Dim loItem As ListViewItem = loList.Items(4)
      Assert.Equal("Water Reducer", loItem.Text)
      Assert.Equal("Admixture", loItem.SubItems(1).Text)
      loHost.Find(Of TextBox)("txtMin").Text = "3"
      loHost.Find(Of TextBox)("txtMax").Text = "5"
      ' The list's third column is rebuilt from the limits as they are typed: "min to max unit",
      ' each with two decimals.
      Assert.Equal("3.00 to 5.00 fl oz/cwt", loItem.SubItems(2).Text)
      loHost.Find(Of TextBox)("txtSG").Text = "1.1"
      loHost.Find(Of TextBox)("txtCost").Text = "12"

      ' Another range unit converts the limits: 3 fl oz/cwt = 3 x 29.57 mL / 45.36 kg = 195.6 mL/100 kg.
      Dim loRangeUnit As ComboBox = loHost.Find(Of ComboBox)("cboRangeUnit")
      ' Selects the unit by its text; the limits are converted rather than reinterpreted in the
      ' new unit.
      loRangeUnit.SelectedIndex = loRangeUnit.Items.Cast(Of Object)().ToList().FindIndex(Function(u) u.ToString() = "mL/100 kg")
      ' Precision 0 compares after rounding to whole numbers; 5 fl oz/cwt = 5 × 29.57 / 45.36 ×
      ' 100 = 326 mL/100 kg.
      Assert.Equal(195.6, Number(loHost.Find(Of TextBox)("txtMin").Text), 0)
      Assert.Equal(326.0, Number(loHost.Find(Of TextBox)("txtMax").Text), 0)
      ' Another cost unit converts the cost: 12 $/gal = 3.17 $/L.
      Dim loCostUnit As ComboBox = loHost.Find(Of ComboBox)("unitCost")
      loCostUnit.SelectedIndex = loCostUnit.Items.Cast(Of Object)().ToList().FindIndex(Function(u) u.ToString() = "$/L")
      ' 12 $/gal ÷ 3.785 L/gal = 3.17 $/L, compared to two decimals.
      Assert.Equal(3.17, Number(loHost.Find(Of TextBox)("txtCost").Text), 2)

      ' Fixed: one value instead of the range.
      loHost.Find(Of CheckBox)("chkFixed").Checked = True
      ' Fixed turns the editor over to the single value: txtFixedValue is enabled and the range
      ' boxes are disabled.
      Assert.True(loHost.Find(Of TextBox)("txtFixedValue").Enabled)
      Assert.False(loHost.Find(Of TextBox)("txtMin").Enabled)
      loHost.Find(Of TextBox)("txtFixedValue").Text = "250"
      ' The summary now shows the fixed value alone, in the range unit chosen above.
      Assert.Equal("250.00 mL/100 kg", loItem.SubItems(2).Text)

      ' An aggregate's type and the unit shared by aggregates.
      SelectItem(loList, "Fine Aggregate")
      Assert.Equal("Fine", loHost.Find(Of ComboBox)("cboSubType").Text)
      ' A different factor's summary keeps its own range and unit after the selection moves.
      Assert.Equal("24.00 to 30.00 % by volume", loList.Items(2).SubItems(2).Text)

      ' The dialog closed by its window (Alt+F4) adds nothing.
      AnswerNextDialog(Sub(f) f.Close())
      Click(loHost.Find(Of Button)("btnNew"))
      Assert.Equal(5, loList.Items.Count)

      ' Removing the admixture after confirming.
      SelectItem(loList, "Water Reducer")
      ' The confirmation answer is queued before the click, since the message box blocks the click
      ' until it is answered.
      AnswerNextMessageBox(DialogResult.Yes)
      Click(loHost.Find(Of Button)("btnRemove"))
      ' After the removal the list is back to the four starting factors.
      Assert.Equal(New String() {"Water-Cement Ratio", "Coarse Aggregate", "Fine Aggregate", "Air Content"}, Texts(loList))

      ' Removing the current factor selects another, which the editor then edits.
      AnswerNextMessageBox(DialogResult.Yes)
      ' With Water Reducer gone, the selection is on the first item, water-cement ratio; removing
      ' it leaves Coarse Aggregate first and selected.
      Click(loHost.Find(Of Button)("btnRemove"))
      Assert.True(loList.Items(0).Selected)
      loHost.Find(Of TextBox)("txtMin").Text = ""
      ' The box is cleared and then typed into, so the value is entered as a person would replace
      ' it; the summary then shows 36 to 44.
      loHost.Find(Of TextBox)("txtMin").Text = "36"
      Assert.Equal("36.00 to 44.00 % by volume", loList.Items(0).SubItems(2).Text)
      ' Save returns True on success, and the second host opens this file.
      Assert.True(loHost.App.Save(lsFile))
      Assert.Empty(loHost.Errors())
    End Using

    ' Opened again, the page shows the saved current factor, an aggregate, with its unit.
    Using loHost As New Host(False, lsFile)
      loHost.Show(Materials)
      Assert.True(loHost.Find(Of ListView)("lvFactors").Items(0).Selected)
      Assert.Equal("% by volume", loHost.Find(Of ComboBox)("cboRangeUnit").Text)
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 3: mix design criteria and their desirability.
  ' =============================================================================================

  <Fact>
  Public Sub Criteria_AddWithSourcesAndEditDesirability()
    Using loHost As New Host(False)
      ' Five criteria, one per choice in the dialog; only cost and the custom criterion get typed
      ' names.
      AddCriteria(loHost, "rbStrength", Nothing, "rbSlump", Nothing, "rbShrinkage", Nothing, "rbCost", "Cost", "rbCustom", "Finishability")
      Dim loList As ListView = loHost.Find(Of ListView)("lvCriteria")
      ' The list is sorted before comparing, because the criteria are held in a dictionary and the
      ' display order is not guaranteed.
      Assert.Equal(New String() {"28-day Compressive Strength", "Cost", "Drying Shrinkage", "Finishability", "Slump"}, Texts(loList).OrderBy(Function(t) t).ToArray())
      ' A custom criterion has Lab Testing as its source, while slump has Virtual Batching.
      Assert.Equal("Lab Testing", loList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Finishability").SubItems(1).Text)
      Assert.Equal("Virtual Batching", loList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Slump").SubItems(1).Text)

      ' Strength: age and type; calibrating on a test batch needs the lab and virtual source.
      SelectItem(loList, "28-day Compressive Strength")
      Assert.True(loHost.Find(Of GroupBox)("grpStrength").Visible)
      ' The test-batch box stays disabled until the source is "Lab and Virtual".
      Assert.False(loHost.Find(Of ComboBox)("cboTestBatch").Enabled)
      loHost.Find(Of TextBox)("txtStrengthAge").Text = "56"
      ' Changing the age renames the criterion in the list at once, from 28-day to 56-day.
      Assert.Contains("56-day Compressive Strength", Texts(loList))
      Dim loSource As ComboBox = loHost.Find(Of ComboBox)("cboSource")
      loSource.SelectedIndex = loSource.Items.Cast(Of Object)().ToList().FindIndex(Function(i) i.ToString() = "Lab and Virtual")
      Assert.True(loHost.Find(Of ComboBox)("cboTestBatch").Enabled)

      ' Slump: the maximum aggregate size.
      SelectItem(loList, "Slump")
      ' The strength group is shown only for a strength criterion.
      Assert.False(loHost.Find(Of GroupBox)("grpStrength").Visible)
      Assert.True(loHost.Find(Of ComboBox)("cboSlumpMaxAggSize").Enabled)
      Assert.Equal("3/4 in (19 mm)", loHost.Find(Of ComboBox)("cboSlumpMaxAggSize").Text)

      ' Desirability: one editor per criterion; the slump curve gets a fourth point and an importance.
      loHost.Show(Desirability)
      Dim loTabs As TabControl = loHost.Find(Of TabControl)("tabCriteria")
      ' One tab per criterion, five in all.
      Assert.Equal(5, loTabs.TabPages.Count)
      Dim loPage As TabPage = loTabs.TabPages.Cast(Of TabPage)().First(Function(p) p.Text = "Slump")
      loTabs.SelectedTab = loPage
      System.Windows.Forms.Application.DoEvents()
      Dim loGrid As C1FlexGrid = CType(loPage.Controls.Find("grdDesirability", True)(0), C1FlexGrid)
      ' The value column's caption carries the criterion's unit, inches here.
      Assert.Equal(New String() {"Value (in)", "Desirability"}, Captions(loGrid))
      ' A slump curve starts with three points, at 1, 3 and 6 in.
      Assert.Equal(New Double() {1, 3, 6}, Values(loGrid, 0))
      CType(loPage.Controls.Find("udNumPoints", True)(0), NumericUpDown).Value = 4
      System.Windows.Forms.Application.DoEvents()
      ' Four points plus the caption row make five rows.
      Assert.Equal(5, loGrid.Rows.Count)
      TypeInCell(loGrid, 4, 0, "8")
      TypeInCell(loGrid, 4, 1, "0")
      ' Row 4 becomes the new point at 8 in with desirability 0, and row 3, the 6 in point, gets
      ' 80; each typed value goes through AfterEdit.
      TypeInCell(loGrid, 3, 1, "80")
      Dim loChart As C1.Win.C1Chart.C1Chart = CType(loPage.Controls.Find("chartDesirability", True)(0), C1.Win.C1Chart.C1Chart)
      Dim loCurve = loChart.ChartGroups.Group0.ChartData.SeriesList(0)
      ' The chart is redrawn from the grid: four points, the fourth at x = 8, and the third, at 6
      ' in, at y = 80.
      Assert.Equal(4, loCurve.PointData.Length)
      Assert.Equal(8.0, CDbl(loCurve.X(3)))
      Assert.Equal(80.0, CDbl(loCurve.Y(2)))
      CType(loPage.Controls.Find("txtImportance", True)(0), TextBox).Text = "3"

      ' The edits are kept: the page reloads them from the project.
      loHost.Show(Criteria)
      loHost.Show(Desirability)
      loPage = loHost.Find(Of TabControl)("tabCriteria").TabPages.Cast(Of TabPage)().First(Function(p) p.Text = "Slump")
      loGrid = CType(loPage.Controls.Find("grdDesirability", True)(0), C1FlexGrid)
      Assert.Equal(New Double() {1, 3, 6, 8}, Values(loGrid, 0))
      Assert.Equal(New Double() {0, 100, 80, 0}, Values(loGrid, 1))
      ' Importance comes back formatted with one decimal: "3" is shown as "3.0".
      Assert.Equal("3.0", CType(loPage.Controls.Find("txtImportance", True)(0), TextBox).Text)
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 4: trial batches and the batching results.
  ' =============================================================================================

  <Fact>
  Public Sub TrialBatches_GravimetricVolumetric_ThenVirtualAndLabResults()
    Using loHost As New Host(False)
      loHost.Show(TrialBatches)
      ' A new project runs with its four default factors.
      Click(loHost.Find(Of Button)("btnRun"))
      Dim loGrid As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdResults")
      ' Three free factors: a face-centred design of 8 + 6 + 3 runs.
      Assert.Equal(18, loGrid.Rows.Count)
      Assert.Equal(New String() {"Batch ID", "Water (lb/yd³)", "Cement (lb/yd³)", "Coarse Aggregate (lb/yd³)", "Fine Aggregate (lb/yd³)", "Total (lb/yd³)", "Total Cost ($/yd³)"}, Captions(loGrid))
      Dim laWater As Double() = Values(loGrid, 1), laCement As Double() = Values(loGrid, 2)
      ' Each batch's water/cement must stay within the 0.40–0.50 factor range; the 0.005 margin on
      ' either side allows for the rounding of the displayed pounds.
      Assert.All(Enumerable.Range(0, 17), Sub(i) Assert.InRange(laWater(i) / laCement(i), 0.395, 0.505))
      ' The factors of the current batch and its pie chart.
      Dim loFactors As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdFactors")
      ' Row 2 of the factor grid is coarse aggregate, and column 2 holds its unit.
      Assert.Equal("Coarse Aggregate", Cell(loFactors, 2, 0))
      Assert.Equal("% by volume", Cell(loFactors, 2, 2))
      ' The pie chart's fifth series, index 4, is the air slice.
      Assert.Equal("Air Content", loHost.Find(Of C1.Win.C1Chart.C1Chart)("chartBatch").ChartGroups.Group0.ChartData.SeriesList(4).Label)

      ' The volumetric view: the components' volumes, air included, make up the cubic metre.
      Dim loView As ComboBox = loHost.Find(Of ComboBox)("cboView")
      ' Index 1 switches the results grid to the volumetric view.
      loView.SelectedIndex = 1
      System.Windows.Forms.Application.DoEvents()
      Assert.Equal(New String() {"Batch ID", "Water (%)", "Cement (%)", "Coarse Aggregate (%)", "Fine Aggregate (%)", "Air Content (%)"}, Captions(loGrid))
      ' Row 1's five percentage columns, water through air, must add up to 100, compared after
      ' rounding to whole numbers.
      Assert.Equal(100.0, Enumerable.Range(1, 5).Sum(Function(c) Number(Cell(loGrid, 1, c))), 0)

      ' Batching: virtual strength, shrinkage and slump; a lab criterion typed in.
      AddCriteria(loHost, "rbStrength", Nothing, "rbShrinkage", Nothing, "rbSlump", Nothing, "rbCustom", "Finishability")
      loHost.Show(Batching)
      ' Batching fills in the virtual criteria for the same 17 trial batches.
      Click(loHost.Find(Of Button)("btnRun"))
      loGrid = loHost.Find(Of C1FlexGrid)("grdResults")
      Assert.Equal(18, loGrid.Rows.Count)
      Dim laStrength As Double() = Values(loGrid, Column(loGrid, "28-day"))
      Dim laSlump As Double() = Values(loGrid, Column(loGrid, "Slump (in)"))
      ' The virtual results must fall in plausible ranges: strength in psi, shrinkage and slump in
      ' inches.
      Assert.All(laStrength, Sub(v) Assert.InRange(v, 2500, 8000))
      Assert.All(Values(loGrid, Column(loGrid, "Drying Shrinkage")), Sub(v) Assert.InRange(v, 200, 1000))
      Assert.All(laSlump, Sub(v) Assert.InRange(v, 0.05, 12))
      ' More water, more slump; a higher water-cement ratio, less strength.
      Dim liWet As Integer = Array.IndexOf(laWater, laWater.Max()), liDry As Integer = Array.IndexOf(laWater, laWater.Min())
      Assert.True(laSlump(liWet) > laSlump(liDry))
      Dim laRatio As Double() = Enumerable.Range(0, 17).Select(Function(i) laWater(i) / laCement(i)).ToArray()
      ' Strength must fall from the lowest water/cement ratio to the highest.
      Assert.True(laStrength(Array.IndexOf(laRatio, laRatio.Max())) < laStrength(Array.IndexOf(laRatio, laRatio.Min())))
      Dim liFinish As Integer = Column(loGrid, "Finishability")
      ' A lab criterion starts at 0 for each batch until a value is typed in.
      Assert.All(Values(loGrid, liFinish), Sub(v) Assert.Equal(0.0, v))
      EditCell(loGrid, 1, liFinish, "7")
      ' The results chart plots the selected criterion, here Finishability, with one bar per
      ' batch, so the 7 typed into batch 1 is bar 0.
      Dim loBars = loHost.Find(Of C1.Win.C1Chart.C1Chart)("chartResults").ChartGroups.Group0.ChartData.SeriesList(0)
      Assert.Equal(17, loBars.PointData.Length)
      Assert.Equal(7.0, CDbl(loBars.Y(0)))

      loHost.Show(Criteria)
      loHost.Show(Batching)
      loGrid = loHost.Find(Of C1FlexGrid)("grdResults")
      Assert.Equal(7.0, Number(Cell(loGrid, 1, Column(loGrid, "Finishability"))))
      ' Reloading the page must not re-run the virtual batching: the strengths are the same as
      ' before.
      Assert.Equal(laStrength, Values(loGrid, Column(loGrid, "28-day")))
      ' The chart still shows the criterion picked before.
      Assert.Equal(7.0, CDbl(loHost.Find(Of C1.Win.C1Chart.C1Chart)("chartResults").ChartGroups.Group0.ChartData.SeriesList(0).Y(0)))
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ''' <summary>
  ''' Pastes a two-by-two block over the columns of two lab criteria and checks, after a reload,
  ''' that each value lands in the criterion of the column it was pasted into.
  ''' </summary>
  <Fact>
  Public Sub Batching_PasteOverTwoColumns_EachColumnKeepsItsValues()
    Using loHost As New Host(False)
      AddCriteria(loHost, "rbCustom", "Bleeding", "rbCustom", "Finishability")
      RunBatches(loHost)
      Dim loGrid As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdResults")
      ' Column 1 is the first criterion column; column 0 is the batch ID.
      Dim liLeft As Integer = 1
      ' The two captions are recorded because the dictionary may order the criteria differently
      ' once the page is rebuilt.
      Dim lsLeft As String = Cell(loGrid, 0, 1), lsRight As String = Cell(loGrid, 0, 2)
      ' Two rows by two columns copied from a spreadsheet, pasted with Ctrl+V over a selection.
      Clipboard.SetText("1.5" & vbTab & "2.5" & vbCrLf & "3.5" & vbTab & "4.5")
      loGrid.Row = 1
      loGrid.Col = liLeft
      ' Shift+Down and then Shift+Right stretch the selection from (1, 1) to (2, 2), the same size
      ' as the clipboard block.
      Raise(loGrid, "OnKeyDown", New KeyEventArgs(Keys.Shift Or Keys.Down))
      Raise(loGrid, "OnKeyDown", New KeyEventArgs(Keys.Shift Or Keys.Right))
      Raise(loGrid, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.V))

      ' Reloaded from the project: each criterion holds its own column.
      loHost.Show(Criteria)
      loHost.Show(Batching)
      loGrid = loHost.Find(Of C1FlexGrid)("grdResults")
      ' Row 3 keeps 0, which shows that the paste filled only the two copied rows.
      Assert.Equal(New Double() {1.5, 3.5, 0}, Values(loGrid, Column(loGrid, lsLeft)).Take(3).ToArray())
      Assert.Equal(New Double() {2.5, 4.5, 0}, Values(loGrid, Column(loGrid, lsRight)).Take(3).ToArray())
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 5: optimize.
  ' =============================================================================================

  <Fact>
  Public Sub Optimize_ModelFitsAndOptimizedMixes()
    Using loHost As New Host(False)
      ' Factors W/C, coarse and fine aggregate: air is left out.
      loHost.Show(Materials)
      ' Unchecking item 3, air content, leaves water-cement ratio, coarse and fine aggregate as
      ' the three factors.
      loHost.Find(Of ListView)("lvFactors").Items(3).Checked = False
      System.Windows.Forms.Application.DoEvents()
      Optimize(loHost)
      ' The analysis tabs are enabled and the message box hidden only once the analysis has
      ' produced results.
      Assert.True(loHost.Find(Of TabControl)("tabAnalysis").Enabled)
      Assert.False(loHost.Find(Of TextBox)("txtMessage").Visible)

      ' The optimized mixes with their proportions, desirability and cost.
      Dim loGrid As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdGravimetric")
      Assert.Equal(New String() {"Mix ID", "Desirability", "Water (lb/yd³)", "Cement (lb/yd³)", "Coarse Aggregate (lb/yd³)", "Fine Aggregate (lb/yd³)", "Total (lb/yd³)", "Total Cost ($/yd³)"}, Captions(loGrid))
      ' At least one mix and at most ten, plus the caption row.
      Assert.InRange(loGrid.Rows.Count, 2, 11)
      For liRow As Integer = 1 To loGrid.Rows.Count - 1
        Assert.InRange(Number(Cell(loGrid, liRow, 1)), 1, 100)
        ' Cost: cement 0.06 $/lb, aggregates 0.006 $/lb; water costs nothing.
        Dim lfCost As Double = 0.06 * Number(Cell(loGrid, liRow, 3)) + 0.006 * (Number(Cell(loGrid, liRow, 4)) + Number(Cell(loGrid, liRow, 5)))
        Assert.Equal(lfCost, Number(Cell(loGrid, liRow, 7)), 0)
      Next
      Dim loResponses As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdResponses")
      ' Each optimized mix has one row of responses as well.
      Assert.Equal(loGrid.Rows.Count, loResponses.Rows.Count)
      Dim loFactors As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdFactors")
      Assert.Equal("Water-Cement Ratio", Cell(loFactors, 0, 2))
      ' Row 1, column 2 holds the first mix's water/cement ratio, which must stay within the
      ' factor range.
      Assert.InRange(Number(Cell(loFactors, 1, 2)), 0.4, 0.5)

      ' Model fits: R2, standard error, actual against predicted for each trial batch.
      Dim loCriterion As ComboBox = loHost.Find(Of ComboBox)("cboCriterion")
      ' One entry per criterion, the three added by Optimize.
      Assert.Equal(3, loCriterion.Items.Count)
      Dim loFit As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdModelFit")
      ' The model-fit grid has one row per trial batch, 17, plus the caption row.
      Assert.Equal(18, loFit.Rows.Count)
      For Each liIndex As Integer In {0, 1, 2}
        loCriterion.SelectedIndex = liIndex
        System.Windows.Forms.Application.DoEvents()
        ' R2 = 1 - SSE / SST over the actual and predicted values shown.
        Dim laActual As Double() = Values(loFit, 1), laPredicted As Double() = Values(loFit, 2)
        Dim lfMean As Double = laActual.Average()
        ' With the mean of the actual values, R² = 1 − Σ(actual − predicted)² / Σ(actual − mean)²
        ' over the 17 batches; the displayed R² must match to one decimal and be at least 0.5.
        Dim lfR2 As Double = 1 - Enumerable.Range(0, 17).Sum(Function(i) (laActual(i) - laPredicted(i)) ^ 2) / laActual.Sum(Function(a) (a - lfMean) ^ 2)
        Assert.InRange(Number(loHost.Find(Of TextBox)("txtR2").Text), 0.5, 1)
        Assert.Equal(lfR2, Number(loHost.Find(Of TextBox)("txtR2").Text), 1)
      Next
      ' The criterion chosen for the model fit stays chosen when optimizing again.
      loCriterion.SelectedIndex = 1
      System.Windows.Forms.Application.DoEvents()
      Dim lsChosen As String = loCriterion.Text
      ' Running the analysis again rebuilds the page, yet the criterion chosen for the fit must
      ' still be selected.
      Click(loHost.Find(Of Button)("btnAnalyze"))
      Assert.Equal(lsChosen, loHost.Find(Of ComboBox)("cboCriterion").Text)
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 6: Save As and open again; an older file through the import.
  ' =============================================================================================

  <Fact>
  Public Sub SaveAs_ThenOpen_GivesTheSameProject()
    Dim lsFile As String = Path.Combine(Path.GetTempPath(), "OptimizationTests_" & Guid.NewGuid.ToString("N") & ".cmpopt")
    Dim lsMixes As String, lsBatches As String
    Using loHost As New Host(False)
      loHost.Find(Of TextBox)("txtProjectName").Text = "Saved"
      Optimize(loHost)
      ' Column 7 holds the total cost of each optimized mix; joined into one string, the mixes can
      ' be compared after the file is reopened.
      lsMixes = String.Join(";", Values(loHost.Find(Of C1FlexGrid)("grdGravimetric"), 7))
      loHost.Show(Batching)
      ' An order-independent snapshot, since the criteria columns may come back in another order.
      lsBatches = CriterionColumns(loHost.Find(Of C1FlexGrid)("grdResults"))
      Assert.True(loHost.App.Save(lsFile))
      ' Saving clears the changed flag and sets the title to the file name without extension.
      Assert.False(loHost.App.Changed)
      Assert.Equal(Path.GetFileNameWithoutExtension(lsFile), loHost.App.Title)
    End Using
    ' A saved .cmpopt file is a zip archive, unlike the plain-XML older format opened in the next
    ' test.
    Assert.True(C1.C1Zip.C1ZipFile.IsZipFile(lsFile))

    Using loHost As New Host(False, lsFile)
      ' The reopened project shows the general page first, unchanged.
      Assert.Equal("Saved", loHost.Find(Of TextBox)("txtProjectName").Text)
      Assert.False(loHost.App.Changed)
      loHost.Show(Materials)
      Assert.Equal(4, loHost.Find(Of ListView)("lvFactors").Items.Count)
      loHost.Show(TrialBatches)
      Assert.Equal(18, loHost.Find(Of C1FlexGrid)("grdResults").Rows.Count)
      loHost.Show(Batching)
      ' Same criteria columns and values as before the save.
      Assert.Equal(lsBatches, CriterionColumns(loHost.Find(Of C1FlexGrid)("grdResults")))
      loHost.Show(Analysis)
      Assert.Equal(lsMixes, String.Join(";", Values(loHost.Find(Of C1FlexGrid)("grdGravimetric"), 7)))
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ''' <summary>
  ''' A project in the older plain-XML format is built from the template embedded in the application
  ''' assembly, and the Materials page must show it with the cost units of the current version.
  ''' </summary>
  <Fact>
  Public Sub Open_OlderPlainXmlFile_IsImported()
    ' A version 1 project (plain XML) whose cost units list only $/lb and $/kg.
    Dim loDoc As New XmlDocument()
    ' The project template is read from a resource in the application assembly.
    Using loStream As Stream = GetType(Compass.Optimization.Application).Assembly.GetManifestResourceStream("Compass.Optimization.Project.xml")
      loDoc.Load(loStream)
    End Using
    ' Marking the document as version 1 should send Open through the import for older files.
    loDoc.DocumentElement.SetAttribute("Version", "1")
    ' Each input factor's cost units, property 10, are narrowed to the two codes of the older
    ' format, with the first as default.
    For Each loUnits As XmlElement In loDoc.SelectNodes("Project/InputFactors/InputFactor/Property[@ID=10]/Units")
      loUnits.SetAttribute("List", "168,189")
      loUnits.SetAttribute("Default", "168")
    Next
    ' Property 6 of FACTOR1 is the text the factor list shows, so the rename makes the import
    ' visible on the page.
    loDoc.SelectSingleNode("Project/InputFactors/InputFactor[@Key='FACTOR1']/Property[@ID=6]/Value").InnerText = "Old w/c"
    Dim lsOld As String = Path.Combine(Path.GetTempPath(), "OptimizationTests_" & Guid.NewGuid.ToString("N") & ".xml")
    ' Saved as plain XML rather than a zip, which is the older layout.
    loDoc.Save(lsOld)

    Using loHost As New Host(False, lsOld)
      loHost.Show(Materials)
      Assert.Equal("Old w/c", loHost.Find(Of ListView)("lvFactors").Items(0).Text)
      ' Version 2 adds $/ton to the cost units.
      Assert.Equal(New String() {"$/lb", "$/kg", "$/ton"}, loHost.Find(Of ComboBox)("unitCost").Items.Cast(Of Object)().Select(Function(u) u.ToString()).ToArray())
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 7: the printed report.
  ' =============================================================================================

  <Fact>
  Public Sub Print_ReportWithMaterialsCriteriaBatchesAndOptimization()
    ' The report is opened with the desktop's viewer (xdg-open); here a stand-in viewer keeps a copy.
    Dim lsBin As String = NewFolder("OptimizationTests_")
    ' The report is expected as report.pdf in the new folder.
    Dim lsCopy As String = Path.Combine(lsBin, "report.pdf")
    ' The script copies its first argument, the file it is asked to open, to lsCopy.
    File.WriteAllText(Path.Combine(lsBin, "xdg-open"), "#!/bin/sh" & vbLf & "cp ""$1"" """ & lsCopy & """" & vbLf)
    ' The script must be executable to be found and run through PATH.
    Process.Start("chmod", "+x " & Path.Combine(lsBin, "xdg-open")).WaitForExit()
    Dim lsPath As String = Environment.GetEnvironmentVariable("PATH")
    ' The folder goes first in PATH so this xdg-open is found before any system one.
    Environment.SetEnvironmentVariable("PATH", lsBin & ":" & lsPath)
    Try
      Using loHost As New Host(False)
        loHost.Find(Of TextBox)("txtProjectName").Text = "Printed"
        Optimize(loHost)
        Try
          Assert.True(loHost.App.Print())
          ' Polls every 100 ms for up to 20 seconds, because the viewer is started without waiting
          ' for it.
          Dim ldWait As Date = Date.Now.AddSeconds(20)
          While Not File.Exists(lsCopy) AndAlso Date.Now < ldWait
            Threading.Thread.Sleep(100)
          End While
        Catch ex As System.ComponentModel.Win32Exception
          ' Mono here hands no file to a viewer ("Access denied"); the report is written before.
          lsCopy = Directory.GetFiles(Path.GetTempPath(), "Optimization??.pdf").OrderBy(Function(f) File.GetLastWriteTime(f)).Last()
        End Try
        Assert.Empty(loHost.Errors())
      End Using
    Finally
      ' PATH is restored in Finally, so a failed assert still leaves the other tests the original
      ' search path.
      Environment.SetEnvironmentVariable("PATH", lsPath)
    End Try
    ' The file can appear while cp is still writing it, so the text is read after a short pause.
    Threading.Thread.Sleep(500)
    Dim lsText As String = PdfToText(lsCopy)
    ' One heading or text for each report section and the project name typed above.
    For Each lsExpected As String In {"COMPASS Optimization Report", "Printed", "Trial Batches - Materials", "Coarse Aggregate", "Trial Batches - Analysis",
                                      "Mix Optimization - Mix Design Criteria", "Compressive Strength", "Mix Optimization - Batching", "Mix Optimization - Analysis",
                                      "Gravimetric", "Volumetric", "Factors", "Responses", "Model Fit"}
      Assert.Contains(lsExpected, lsText)
    Next
  End Sub

  ' =============================================================================================
  ' Job 8: units and digit grouping.
  ' =============================================================================================

  <Fact>
  Public Sub Units_SwitchBetweenUSAndMetric_AndDigitGrouping()
    ' True opens the project in metric units.
    Using loHost As New Host(True)
      loHost.Show(Materials)
      Assert.Equal("$/kg", loHost.Find(Of ComboBox)("unitCost").Text)
      ' The default cement cost 0.06 $/lb ÷ 0.4536 kg/lb = 0.132 $/kg.
      Assert.Equal(0.132, Number(loHost.Find(Of TextBox)("txtCost").Text), 3)
      loHost.Show(TrialBatches)
      Click(loHost.Find(Of Button)("btnRun"))
      Dim loGrid As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdResults")
      Assert.Equal("Cement (kg/m³)", Cell(loGrid, 0, 2))
      Dim lfCement As Double = Number(Cell(loGrid, 1, 2))
      Dim lsTotal As String = Cell(loGrid, 1, 5)
      ' With digit grouping on, a four-digit total such as 2,400 kg/m³ is shown with a comma
      ' separator.
      Assert.Contains(",", lsTotal)
      Assert.Equal("Total Cost ($/m³)", Cell(loGrid, 0, 6))
      Dim lfCost As Double = Number(Cell(loGrid, 1, 6))

      loHost.App.SetUnitSystem(False)
      ' SetUnitSystem alone leaves the current page as built; ReloadSelection rebuilds it in the
      ' new units.
      loHost.App.ReloadSelection()
      loGrid = loHost.Find(Of C1FlexGrid)("grdResults")
      Assert.Equal("Cement (lb/yd³)", Cell(loGrid, 0, 2))
      ' 1 lb/yd³ = 0.5933 kg/m³, so 356 kg/m³ shows as 600 lb/yd³.
      Assert.Equal(lfCement / 0.5933, Number(Cell(loGrid, 1, 2)), 0)
      ' 1 yd³ = 0.764555 m³, so a cost per m³ times 0.764555 is the cost per yd³.
      Assert.Equal(lfCost * 0.764555, Number(Cell(loGrid, 1, 6)), 2)
      loHost.Show(Materials)
      Assert.Equal("$/lb", loHost.Find(Of ComboBox)("unitCost").Text)
      Assert.Equal(0.06, Number(loHost.Find(Of TextBox)("txtCost").Text), 3)

      loHost.App.SetUnitSystem(True)
      ' Grouping is turned off before the page is shown, so the rebuilt grid drops the separators.
      loHost.App.DigitGrouping = False
      loHost.Show(TrialBatches)
      loGrid = loHost.Find(Of C1FlexGrid)("grdResults")
      ' The same metric total as before, without the comma.
      Assert.Equal(lsTotal.Replace(",", ""), Cell(loGrid, 1, 5))
      ' Grouping is turned back on so the later metric checks see the default formatting.
      loHost.App.DigitGrouping = True
      ' A criterion added in a metric project is metric too; a test batch's strength is typed in MPa.
      AddCriteria(loHost, "rbStrength", Nothing)
      Assert.Equal("Strength for Test Batch (MPa)", loHost.Find(Of Label)("lblTestStrength").Text)
      Dim loSource As ComboBox = loHost.Find(Of ComboBox)("cboSource")
      loSource.SelectedIndex = loSource.Items.Cast(Of Object)().ToList().FindIndex(Function(i) i.ToString() = "Lab and Virtual")
      ' Index 1 is taken to be the batch whose strength row 1 of the batching grid later shows as
      ' 30.
      loHost.Find(Of ComboBox)("cboTestBatch").SelectedIndex = 1
      loHost.Find(Of TextBox)("txtTestStrength").Text = "30"

      ' The desirability page reloads in the other unit system after an edit made in its grid.
      loHost.Show(Desirability)
      Dim loDesirability As C1FlexGrid = loHost.Find(Of C1FlexGrid)("grdDesirability")
      ' Focus is given to the grid before its editor is used.
      loDesirability.Focus()
      ' The cell is edited and committed before the unit switch, and the reloaded page must then
      ' show psi.
      TypeInCell(loDesirability, 1, 1, "28")
      loHost.App.SetUnitSystem(False)
      loHost.App.ReloadSelection()
      System.Windows.Forms.Application.DoEvents()
      Assert.Equal("Value (psi)", Cell(loHost.Find(Of C1FlexGrid)("grdDesirability"), 0, 0))
      ' Back to metric for the batching checks below.
      loHost.App.SetUnitSystem(True)

      ' Batching in metric: the test batch keeps its strength, the cost is the batch's; both convert.
      AddCriteria(loHost, "rbCost", "Cost")
      loHost.Show(Batching)
      Click(loHost.Find(Of Button)("btnRun"))
      loGrid = loHost.Find(Of C1FlexGrid)("grdResults")
      ' The typed test-batch strength replaces the virtual value in row 1, 30 MPa.
      Assert.Equal(30.0, Number(Cell(loGrid, 1, Column(loGrid, "28-day"))))
      ' The cost criterion equals the batch's total cost per m³ read earlier, to two decimals.
      Assert.Equal(lfCost, Number(Cell(loGrid, 1, Column(loGrid, "Cost ($/m³)"))), 2)
      loHost.App.SetUnitSystem(False)
      loHost.App.ReloadSelection()
      loGrid = loHost.Find(Of C1FlexGrid)("grdResults")
      ' 30 MPa × 145.04 psi/MPa ≈ 4351 psi, allowing for rounding either way.
      Assert.InRange(Number(Cell(loGrid, 1, Column(loGrid, "28-day"))), 4340, 4360)
      ' The cost criterion converts with the same 0.764555 factor as the batch cost, compared to
      ' one decimal.
      Assert.Equal(lfCost * 0.764555, Number(Cell(loGrid, 1, Column(loGrid, "Cost ($/yd³)"))), 1)
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' The rules the jobs rest on.
  ' =============================================================================================

  <Fact>
  Public Sub Optimization_RefusedWithoutTrialBatchResults()
    Using loHost As New Host(False)
      AddCriteria(loHost, "rbStrength", Nothing)
      ' No trial batches: nothing to batch, nothing to analyze.
      loHost.Show(Batching)
      ' Without trial batches, batching cannot start.
      Assert.False(loHost.Find(Of Button)("btnRun").Enabled)
      loHost.Show(Analysis)
      Assert.False(loHost.Find(Of Button)("btnAnalyze").Enabled)
      ' Trial batches without their results: still nothing to analyze.
      loHost.Show(TrialBatches)
      ' Trial batches are created, but without batching they have no results.
      Click(loHost.Find(Of Button)("btnRun"))
      loHost.Show(Analysis)
      ' Analysis stays disabled until batching has produced results.
      Assert.False(loHost.Find(Of Button)("btnAnalyze").Enabled)
    End Using
  End Sub

End Class
