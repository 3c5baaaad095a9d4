' MixExpertTests.vb: the jobs of the Mix Expert module (007) run through its Application the way
' frmMain drives it (EventLog, ContentPanel, InitTreeView, Open, NodeClick, Save, Print,
' SetUnitSystem, DigitGrouping), with a person's edits made on the pages' own controls. The station
' picker is the native stand-in stubs/native/TGF_WSP.c; the knowledge base is 005's knobs.sql.
Imports System.Diagnostics
Imports System.Drawing
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Compass.Common

''' <summary>
''' Each test builds its own Host inside a Using block, so the module is unloaded and the window
''' closed even when an assertion fails part way. Tests that reopen a saved project (Job 7)
''' therefore do it in a second Host.
''' </summary>
Public Class MixExpertTests

  Public Sub New()
    ' xUnit creates a new instance of the class for every fact, so UseProgramData runs once before
    ' each test rather than once for the whole class.
    UseProgramData()
  End Sub

  ' ---------------------------------------------------------------------------------------------
  ' The host: a window with the navigation tree and the content panel, as frmMain lays them out.
  ' ---------------------------------------------------------------------------------------------
  Private NotInheritable Class Host
    Implements IDisposable

    ''' <summary>
    ''' The module under test. Every page, the tree and the project are reached through this one
    ''' Application, as the main window would reach them.
    ''' </summary>
    Public ReadOnly App As New Compass.PerformanceCriteria.Application()
    Public ReadOnly Form As New Form()
    Public ReadOnly Tree As New TreeView()
    Public ReadOnly Panel As New Panel()
    ''' <summary>
    ''' Each Host gets its own log, so Errors() sees only what went wrong during this test.
    ''' </summary>
    Public ReadOnly Log As LORDATIX.EventLog
    ''' <summary>The texts of the message boxes the program showed (each answered with OK).</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread's message loop. It therefore still fires while
    ''' a modal dialog runs its own loop, which lets AnswerMessageBoxes close a box that would
    ''' otherwise block the test forever.
    ''' </summary>
    Private ReadOnly moTimer As New Timer With {.Interval = 100}

    Public Sub New(ByVal abMetric As Boolean, Optional ByVal asFile As String = "")
      ' The log file name carries a fresh GUID in the temp folder, so tests running one after
      ' another never read each other's entries.
      Log = New LORDATIX.EventLog(Path.Combine(Path.GetTempPath(), "MixExpertTests_" & Guid.NewGuid.ToString("N") & ".xml"))
      Form.Size = New Size(1100, 900)
      Tree.Dock = DockStyle.Left
      Panel.Dock = DockStyle.Fill
      ' Docking is laid out from the back of the z-order, and Controls.Add puts each new control
      ' at the back. Adding Panel before Tree makes the tree claim the left edge first and the
      ' panel fill what remains.
      Form.Controls.Add(Panel)
      Form.Controls.Add(Tree)
      ' The form is shown and the timer started before Open is called, so any message box raised
      ' while opening is answered and recorded rather than left waiting.
      Form.Show()
      AddHandler moTimer.Tick, AddressOf AnswerMessageBoxes
      moTimer.Start()
      App.EventLog = Log
      App.ContentPanel = Panel
      App.InitTreeView(Tree)
      ' If Open fails, the assertion message lists the logged errors followed by the texts of any
      ' boxes that were answered. The next line then requires that a successful open showed no box
      ' at all.
      Assert.True(App.Open(abMetric, asFile, "Tester"), String.Join(vbLf, Errors().Concat(Messages)))
      Assert.Empty(Messages)
    End Sub

    Private Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
      ' Every modal form that is open at this tick is recorded and given DialogResult.OK. Setting
      ' that result on a modal form ends its dialog loop.
      For Each loForm As Form In System.Windows.Forms.Application.OpenForms
        If loForm.Modal Then
          Messages.Add(DialogText(loForm))
          loForm.DialogResult = DialogResult.OK
        End If
      Next
    End Sub

    ''' <summary>Clicks the tree node with this text.</summary>
    Public Sub Show(ByVal asText As String)
      ' The tree node's Tag is what the module expects in NodeClick. DoEvents then lets the newly
      ' shown page finish its queued layout and events before the test reads its controls.
      App.NodeClick(Node(asText).Tag)
      System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Function Node(ByVal asText As String) As TreeNode
      ' The search is depth-first and pre-order, so a text that appears twice resolves to the
      ' first node in tree order. First throws InvalidOperationException when no node has the
      ' text.
      Return AllNodes(Tree.Nodes).First(Function(n) n.Text = asText)
    End Function

    Private Shared Function AllNodes(ByVal aoNodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
      ' Each node is followed by all of its descendants, recursing through the whole tree, so
      ' child pages such as Location under Environment are found too.
      Return aoNodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    Public Function Find(Of T As Control)(ByVal asName As String) As T
      ' The search is by control Name and goes through every level of the content panel. Only the
      ' currently shown page is searched, so the caller must Show the right page first.
      Dim laFound As Control() = Panel.Controls.Find(asName, True)
      Assert.NotEmpty(laFound)
      ' When several controls share the name, the first match wins. A control of another type
      ' fails the CType with InvalidCastException rather than returning Nothing.
      Return CType(laFound(0), T)
    End Function

    ''' <summary>The open project (the module keeps it in Application.moProject).</summary>
    Public ReadOnly Property Project() As Object
      Get
        ' Read by reflection because the field is not public. The object is returned as-is, so
        ' tests reach into it again with Member.
        Return Member(App, "moProject")
      End Get
    End Property

    Public ReadOnly Property VirtualStation() As WeatherStation
      Get
        ' VirtualStation is the weighted combination of stations whose daily series the climate
        ' tests compare against the day panels.
        Return CType(Member(Project, "Geography"), Geography).VirtualStation
      End Get
    End Property

    Public Function Errors() As String()
      ' Each entry is reduced to its Message and Detail joined by a space. Tests assert this array
      ' is empty as their final check that nothing was logged as an error.
      Return Log.Entries(False).Select(Function(e) e.Message & " " & e.Detail).ToArray()
    End Function

    ''' <summary>Types a site into the Location page and presses Set Location.</summary>
    Public Sub SetLocation(ByVal asLatitude As String, ByVal asLongitude As String)
      ' Location must be the shown page, because Find only searches the current page for these
      ' controls.
      Show("Location")
      Find(Of TextBox)("txtLatitude").Text = asLatitude
      Find(Of TextBox)("txtLongitude").Text = asLongitude
      ' The typed coordinates are applied only through the button's click. Setting the text boxes
      ' alone does not move the site.
      Click(Find(Of Button)("btnSetLocation"))
    End Sub

    ''' <summary>Picks a construction date on the Climate page.</summary>
    Public Sub SetDate(ByVal adDate As Date)
      Show("Climate")
      ' Setting Value raises the picker's change event, and DoEvents lets the page rebuild its day
      ' panels before Days() reads them.
      Find(Of DateTimePicker)("dtpDate").Value = adDate
      System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>The climate page's day panels, in date order.</summary>
    Public Function Days() As Control()
      ' The panel's Controls collection order is not relied on. Sorting by Top yields the days as
      ' they are stacked on screen, first day first.
      Return Find(Of Panel)("pnlDays").Controls.Cast(Of Control)().OrderBy(Function(c) c.Top).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
      ' The timer is stopped first so it cannot tick while the module is unloading. The module is
      ' unloaded before the form that holds its tree and panel is closed.
      moTimer.Stop()
      App.Unload()
      Form.Close()
      Form.Dispose()
    End Sub
  End Class

  ' ---------------------------------------------------------------------------------------------
  ' Helpers: the clicks and choices of a person, and a look into the module's own objects.
  ' ---------------------------------------------------------------------------------------------

  ''' <summary>Chooses the drop-down item with this text.</summary>
  Private Shared Sub Choose(ByVal aoCombo As ComboBox, ByVal asText As String)
    ' Items are matched by their ToString text, so a combo holding objects works as long as its
    ' display text equals asText. First throws InvalidOperationException when no item matches.
    Dim loItem As Object = aoCombo.Items.Cast(Of Object)().First(Function(i) i.ToString() = asText)
    ' Assigning SelectedItem raises the same selection events a user's pick would. DoEvents lets
    ' the page's handlers run before the test continues.
    aoCombo.SelectedItem = loItem
    System.Windows.Forms.Application.DoEvents()
  End Sub

  ''' <summary>A field or property of the module's own (Friend) objects.</summary>
  Private Shared Function Member(ByVal aoObject As Object, ByVal asName As String) As Object
    Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    ' Fields are tried before properties, and both instance public and non-public members are
    ' accepted.
    Dim loField As FieldInfo = aoObject.GetType().GetField(asName, Flags)
    If loField IsNot Nothing Then Return loField.GetValue(aoObject)
    ' Type.EmptyTypes restricts the lookup to a property without parameters, so an indexer of the
    ' same name is never chosen. If neither a field nor such a property exists, GetProperty
    ' returns Nothing and GetValue fails with NullReferenceException.
    Return aoObject.GetType().GetProperty(asName, Flags, Nothing, Nothing, Type.EmptyTypes, Nothing).GetValue(aoObject, Nothing)
  End Function

  ''' <summary>The condition list the analysis matches knowledge-base entries against.</summary>
  Private Shared Function Conditions(ByVal aoHost As Host) As Integer()
    Dim loAnalysis As Object = Member(aoHost.Project, "Analysis")
    ' The analysis builds its condition list through a non-public method, so the test calls it by
    ' reflection with the open project, just as the analysis does.
    Dim loMethod As MethodInfo = loAnalysis.GetType().GetMethod("CreateConditionsList", BindingFlags.Instance Or BindingFlags.NonPublic)
    ' The returned array is read element by element as Integer. The tests then compare it with
    ' eKBConditions values cast with CInt.
    Return CType(loMethod.Invoke(loAnalysis, New Object() {aoHost.Project}), Array).Cast(Of Integer)().ToArray()
  End Function

  ''' <summary>The texts shown in a control and the controls inside it, top to bottom.</summary>
  Private Shared Function Texts(ByVal aoControl As Control) As String()
    Dim loList As New List(Of String)
    ' Children are sorted by Top at each level, and the recursion emits a child's own text before
    ' its descendants. The resulting order follows the screen from top to bottom, one nesting
    ' level at a time.
    For Each loChild As Control In aoControl.Controls.Cast(Of Control)().OrderBy(Function(c) c.Top)
      ' Only visible TextBoxBase controls contribute, which includes rich text boxes. Labels,
      ' links and hidden boxes are skipped, so the texts are the ones the pages show in their text
      ' areas.
      If TypeOf loChild Is TextBoxBase AndAlso loChild.Visible Then loList.Add(loChild.Text)
      loList.AddRange(Texts(loChild))
    Next
    Return loList.ToArray()
  End Function

  ''' <summary>The titles of the entry panels (ucMSEntry) in one column of the Materials Advice page.</summary>
  Private Shared Function EntryTitles(ByVal aoHost As Host, ByVal asPanel As String) As String()
    ' Only direct children of the named column are considered, and each entry is recognised by its
    ' type name. The title is the first txtTitle inside the entry, so an entry without one throws
    ' IndexOutOfRangeException.
    Return aoHost.Find(Of Panel)(asPanel).Controls.Cast(Of Control)().Where(Function(c) c.GetType().Name = "ucMSEntry").Select(Function(c) c.Controls.Find("txtTitle", True)(0).Text).ToArray()
  End Function

  ''' <summary>The visible property buttons of the Performance Criteria page.</summary>
  Private Shared Function Buttons(ByVal aoHost As Host) As String()
    ' Hidden buttons are dropped and the rest keep their toolbar order. This order is what the
    ' tests compare with literal arrays, such as {"Segregation", "Cracking"}.
    Return aoHost.Find(Of ToolBar)("tbProperties").Buttons.Cast(Of ToolBarButton)().Where(Function(b) b.Visible).Select(Function(b) b.Text).ToArray()
  End Function

  Private Shared Sub PressButton(ByVal aoHost As Host, ByVal asText As String)
    Dim loBar As ToolBar = aoHost.Find(Of ToolBar)("tbProperties")
    Dim loButton As ToolBarButton = loBar.Buttons.Cast(Of ToolBarButton)().First(Function(b) b.Text = asText)
    ' Pushed is set before the click is raised, so a handler that reads which button is pushed
    ' finds this one.
    loButton.Pushed = True
    Raise(loBar, "OnButtonClick", New ToolBarButtonClickEventArgs(loButton))
  End Sub

  Private Shared Function NewFile(ByVal asName As String) As String
    ' Each call gets a new folder from NewFolder, so a file from one test, or two files in one
    ' test, never collide.
    Return Path.Combine(NewFolder("MixExpertTests_"), asName)
  End Function

  ' =============================================================================================
  ' Job 1: a new Mix Expert project, its tree and its general page.
  ' =============================================================================================

  <Fact>
  Public Sub NewProject_TreeAndGeneralPage()
    ' Host(False) opens a new project in US units with no file.
    Using loHost As New Host(False)
      ' Only the top-level nodes are compared here, in their tree order. The next line checks the
      ' three pages nested under Environment.
      Assert.Equal({"General Information", "Job Specific Info", "Environment", "Performance Criteria", "Available Materials", "Materials Advice"},
                   loHost.Tree.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
      Assert.Equal({"Location", "Climate", "Exposure"}, loHost.Node("Environment").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
      ' A project that has never been saved has an empty title. Job 7 shows that saving gives it
      ' the file's base name.
      Assert.Equal("", loHost.App.Title)

      loHost.Show("General Information")
      Assert.Equal("Tester", loHost.Find(Of TextBox)("txtUserName").Text)
      ' Opening a new project, and merely viewing the General page, must not mark it changed.
      ' Typing into the page's boxes does mark it, as the assertion after the edits shows.
      Assert.False(loHost.App.Changed)
      loHost.Find(Of TextBox)("txtProjectName").Text = "Route 66 Reconstruction"
      loHost.Find(Of TextBox)("txtProjectID").Text = "R66-07"
      loHost.Find(Of TextBox)("txtComments").Text = "Slipform paving"
      Assert.True(loHost.App.Changed)

      ' Leaving for another page and coming back rebuilds the General page from the project. The
      ' equalities below therefore prove that the typed text was stored, not merely left in the
      ' controls.
      loHost.Show("Job Specific Info")
      loHost.Show("General Information")
      Assert.Equal("Route 66 Reconstruction", loHost.Find(Of TextBox)("txtProjectName").Text)
      Assert.Equal("R66-07", loHost.Find(Of TextBox)("txtProjectID").Text)
      Assert.Equal("Slipform paving", loHost.Find(Of TextBox)("txtComments").Text)
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 2: job specific information and exposure.
  ' =============================================================================================

  <Fact>
  Public Sub JobSpecificInfoAndExposure_AreStoredInTheProject()
    ' The file is named before the Host exists because it is read back after the Using block, once
    ' the module has been unloaded.
    Dim lsFile As String = NewFile("Job.cmppfc")
    Using loHost As New Host(False)
      loHost.Show("Job Specific Info")
      ' These are the defaults of a new project: new construction, Low importance and Slipform
      ' placement. Job 5 and the conditions test rely on the same defaults.
      Assert.True(loHost.Find(Of RadioButton)("rbNewConstruction").Checked)
      Assert.Equal("Low", loHost.Find(Of ComboBox)("cboImportance").Text)
      Assert.Equal("Slipform", loHost.Find(Of ComboBox)("cboPlacement").Text)
      loHost.Find(Of RadioButton)("rbOverlay").Checked = True
      Choose(loHost.Find(Of ComboBox)("cboImportance"), "High")
      Choose(loHost.Find(Of ComboBox)("cboPlacement"), "Fixed Form")
      loHost.Find(Of CheckBox)("chkReinforcement").Checked = True
      loHost.Find(Of CheckBox)("chkFastTrack").Checked = True

      loHost.Show("Exposure")
      loHost.Find(Of CheckBox)("chkAbrasive").Checked = True
      loHost.Find(Of CheckBox)("chkFreezeThaw").Checked = True
      loHost.Find(Of CheckBox)("chkSaltWater").Checked = True
      Choose(loHost.Find(Of ComboBox)("cboSulfateExposure"), "Moderate")
      ' Save returns True on success. The XML check below runs against the file it wrote.
      Assert.True(loHost.App.Save(lsFile))
      Assert.Empty(loHost.Errors())
    End Using

    Dim loDoc As XmlDocument = SavedXml(lsFile)
    ' Each property is looked up by its numeric ID attribute in Project/Properties. A missing ID
    ' yields Nothing from SelectSingleNode, so InnerText throws and the test fails at that line.
    Dim lsValue = Function(aiID As Integer) loDoc.SelectSingleNode("Project/Properties/Property[@ID=" & aiID & "]/Value").InnerText
    Assert.Equal("True", lsValue(8))      ' overlay
    ' The overlay and new-construction radio buttons are stored as two separate booleans, so
    ' choosing overlay must also write False for new construction.
    Assert.Equal("False", lsValue(40))    ' new construction
    Assert.Equal("3", lsValue(38))        ' importance High
    ' Combo choices are stored as knowledge-base condition codes, not as their display text. Fixed
    ' Form is saved as 76 and Moderate sulfate as 164.
    Assert.Equal("76", lsValue(19))       ' fixed-form placement (knowledge-base condition 76)
    Assert.Equal("78", lsValue(10))       ' reinforced
    Assert.Equal("True", lsValue(16))     ' early opening
    Assert.Equal("True", lsValue(21))     ' abrasive
    Assert.Equal("True", lsValue(25))     ' freeze-thaw
    Assert.Equal("True", lsValue(27))     ' salt water
    Assert.Equal("164", lsValue(23))      ' moderate sulfate (condition 164)
  End Sub

  ' =============================================================================================
  ' Job 3: the location, typed or clicked on the map, and its weighted stations.
  ' =============================================================================================

  <Fact>
  Public Sub Location_TypedOrClicked_SelectsAndWeightsTheNearestStations()
    Using loHost As New Host(False)
      ' Typing and clicking are checked against the same site, so the stations selected for it,
      ' with Denver first, are known before the map click.
      loHost.SetLocation("39.8", "-104.7")
      Dim loGrid As C1.Win.C1FlexGrid.C1FlexGrid = loHost.Find(Of C1.Win.C1FlexGrid.C1FlexGrid)("grdStations")
      ' Row 0 of the grid is the header, so data rows are 1 to Rows.Count - 1. Hidden rows are
      ' dropped, and only the visible ones count as selected stations.
      Dim laRows = Enumerable.Range(1, loGrid.Rows.Count - 1).Where(Function(r) loGrid.Rows(r).Visible).ToArray()
      Assert.NotEmpty(laRows)
      Assert.Equal("Denver, CO", CStr(loGrid(laRows(0), 0)))
      ' Column 1 holds the station weights, and the visible rows must already be sorted from
      ' heaviest to lightest. The first row is therefore the nearest, heaviest station.
      Assert.True(laRows.Select(Function(r) CDbl(loGrid(r, 1))).SequenceEqual(laRows.Select(Function(r) CDbl(loGrid(r, 1))).OrderByDescending(Function(w) w)))
      ' The range 1000 to 6000 accepts any plausible elevation in feet for this site. The label
      ' check confirms the unit.
      Assert.InRange(Number(loHost.Find(Of TextBox)("txtElevation").Text), 1000.0, 6000.0)
      ' The ampersand is removed because it only marks the label's access key and does not show as
      ' text.
      Assert.Equal("Elevation (ft)", loHost.Find(Of Label)("lblElevation").Text.Replace("&", ""))

      Dim loMap As Dundas.Maps.WinControl.MapControl = loHost.Find(Of Dundas.Maps.WinControl.MapControl)("mapMain")
      ' A station's selection shows as the category of its map symbol, looked up by the symbol
      ' name.
      Assert.Equal("Selected", loMap.Symbols.GetByName("03017").Category)
      Assert.Equal("Unselected", loMap.Symbols.GetByName("12839").Category)
      Dim loSite = loMap.Symbols.GetByName("user")
      ' The site symbol stores longitude as X and latitude as Y. Both are compared to three
      ' decimals.
      Assert.Equal(-104.7, CDbl(loSite.X), 3)
      Assert.Equal(39.8, CDbl(loSite.Y), 3)

      ' A click on the map over Atlanta moves the site there.
      Dim loOrigin = loMap.PixelsToGeographic(New PointF(0, 0))
      Dim loFar = loMap.PixelsToGeographic(New PointF(100, 100))
      ' Two pixel-to-geographic conversions give an origin and a scale, and the target pixel is
      ' found by linear interpolation over 100 pixels. For example, if X runs from -125 at pixel 0
      ' to -115 at pixel 100, then -84.4 maps to (40.6 / 10) * 100 = 406.
      Dim liX As Integer = CInt((-84.4 - loOrigin.X) / (loFar.X - loOrigin.X) * 100)
      Dim liY As Integer = CInt((33.7 - loOrigin.Y) / (loFar.Y - loOrigin.Y) * 100)
      ' A mouse-up on the map is what places the site. Raising only OnMouseUp is enough to move it
      ' and refill the latitude and longitude boxes.
      Raise(loMap, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, liX, liY, 0))
      ' Precision 0 compares after rounding to whole degrees, which allows for the pixel rounding
      ' of the computed click.
      Assert.Equal(33.7, Number(loHost.Find(Of TextBox)("txtLatitude").Text), 0)
      Assert.Equal(-84.4, Number(loHost.Find(Of TextBox)("txtLongitude").Text), 0)
      laRows = Enumerable.Range(1, loGrid.Rows.Count - 1).Where(Function(r) loGrid.Rows(r).Visible).ToArray()
      Assert.Equal("Atlanta, GA", CStr(loGrid(laRows(0), 0)))
      Assert.Equal("Selected", loMap.Symbols.GetByName("13874").Category)
      ' Zoomed in, the land lies under the zoom panel; a click on the panel's track picks nothing.
      loMap.Viewport.Zoom = 200
      ' This point is meant to fall on the zoom panel's track at a zoom of 200. The unchanged
      ' latitude on the next line proves that the click did not place the site.
      Raise(loMap, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, CInt(loMap.Width * 0.01 + 16), CInt(loMap.Height * 0.32 + 80), 0))
      Assert.Equal(33.7, Number(loHost.Find(Of TextBox)("txtLatitude").Text), 0)
      ' The moves of the site mark the project as changed.
      Assert.True(loHost.App.Changed)
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 4: the climate of the four construction days, edited in the boxes or on the gauge.
  ' =============================================================================================

  <Fact>
  Public Sub Climate_FourDaysFromTheWeightedStations_EditedInBoxesAndGauge()
    Using loHost As New Host(False)
      ' The climate days come from the stations weighted for this site, so the location must be
      ' set before the date.
      loHost.SetLocation("39.8", "-104.7")
      loHost.SetDate(New Date(2007, 7, 4))
      Dim laDays As Control() = loHost.Days()
      ' A date always yields four day panels, and the loop below checks all four.
      Assert.Equal(4, laDays.Length)
      ' 4 July 2007 is day 185 of the station series (counted as in a leap year, from 0).
      For i As Integer = 0 To 3
        ' Days 185 to 188 are the four consecutive days from 4 July. In a leap-year count from 0,
        ' the months January to June total 182 days, and 182 + 3 = 185.
        Dim liDay As Integer = 185 + i
        ' The first visible text of each panel is its date in the long date format, which is why
        ' the panels are read in Top order.
        Assert.Contains(New Date(2007, 7, 4 + i).ToString("D"), Texts(laDays(i))(0))
        ' Every box must show exactly the string the station series itself formats for that day.
        ' This ties the page's formatting to the model's.
        Assert.Equal(loHost.VirtualStation.DailyHighTemperature.ToString(liDay), laDays(i).Controls.Find("txtHighTemp", True)(0).Text)
        Assert.Equal(loHost.VirtualStation.DailyLowTemperature.ToString(liDay), laDays(i).Controls.Find("txtLowTemp", True)(0).Text)
        Assert.Equal(loHost.VirtualStation.DailyAverageHumidity.ToString(liDay), laDays(i).Controls.Find("txtHumidity", True)(0).Text)
        Assert.Equal(loHost.VirtualStation.DailyAverageWindSpeed.ToString(liDay), laDays(i).Controls.Find("txtWindSpeed", True)(0).Text)
      Next
      ' The 70 to 100 range is a plausible July high in °F. It also checks that day 185 is the
      ' summer day the index is meant to be.
      Assert.InRange(loHost.VirtualStation.DailyHighTemperature.GetValue(185), 70.0F, 100.0F)

      ' Typed: the second day's high.
      laDays(1).Controls.Find("txtHighTemp", True)(0).Text = "97"
      Assert.Equal(97.0F, loHost.VirtualStation.DailyHighTemperature.GetValue(186))
      Dim loGauge As Dundas.Gauges.WinControl.GaugeContainer = CType(laDays(1).Controls.Find("gcTemperatures", True)(0), Dundas.Gauges.WinControl.GaugeContainer)
      ' Pointer 1 of the panel's first linear gauge shows the high temperature. It must follow the
      ' typed 97 at once.
      Assert.Equal(97.0, loGauge.LinearGauges(0).Pointers(1).Value)

      ' Dragged: the third day's low pointer.
      loGauge = CType(laDays(2).Controls.Find("gcTemperatures", True)(0), Dundas.Gauges.WinControl.GaugeContainer)
      Dim loLow = loGauge.LinearGauges(0).Pointers("ptrLow")
      Dim ldBefore As Double = loLow.Value
      ' The pointer is where the gauge is painted in the designer's DodgerBlue.
      Dim loSpots As New List(Of Point)
      Using loBitmap As New Bitmap(loGauge.Width, loGauge.Height)
        loGauge.DrawToBitmap(loBitmap, New Rectangle(Point.Empty, loGauge.Size))
        For x As Integer = 0 To loBitmap.Width - 1
          For y As Integer = 0 To loBitmap.Height - 1
            If loBitmap.GetPixel(x, y).ToArgb() = Color.DodgerBlue.ToArgb() Then loSpots.Add(New Point(x, y))
          Next
        Next
      End Using
      Assert.NotEmpty(loSpots)
      Dim loAt As New Point(CInt(loSpots.Average(Function(p) p.X)), CInt(loSpots.Average(Function(p) p.Y)))
      Raise(loGauge, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, loAt.X, loAt.Y, 0))
      ' The drag moves 40 pixels to the left. The test expects a lower value afterwards, so on
      ' this gauge leftward means colder.
      Raise(loGauge, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, loAt.X - 40, loAt.Y, 0))
      Raise(loGauge, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, loAt.X - 40, loAt.Y, 0))
      Assert.True(loLow.Value < ldBefore)
      ' The dragged value lands in day 187, the third panel's day. The panel's box is then
      ' reformatted from the series, so the gauge, the model and the text all agree.
      Assert.Equal(CSng(loLow.Value), loHost.VirtualStation.DailyLowTemperature.GetValue(187))
      Assert.Equal(loHost.VirtualStation.DailyLowTemperature.ToString(187), laDays(2).Controls.Find("txtLowTemp", True)(0).Text)
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 5: the performance criteria for the project's level and conditions.
  ' =============================================================================================

  <Fact>
  Public Sub PerformanceCriteria_EntriesForTheProject_WithTestMethodsRecommendationsAndReferences()
    Using loHost As New Host(False)
      loHost.SetLocation("39.8", "-104.7")
      ' The May date is set before showing Performance Criteria, because the date sets the climate
      ' and the climate can change which entries match.
      loHost.SetDate(New Date(2007, 5, 10))
      loHost.Show("Performance Criteria")
      ' Low importance, slipform: the strength and the slipform-workability entries.
      Assert.Equal({"Segregation", "Cracking"}, Buttons(loHost))
      Dim laTests As String() = Texts(loHost.Find(Of Control)("ucTestMethods"))
      Assert.Contains(laTests, Function(t) t.StartsWith("Recommended Test Methods"))
      Assert.Contains(laTests, Function(t) t.Contains("ASTM C39") AndAlso t.Contains("at least 3,500 psi"))
      Assert.Contains(Texts(loHost.Find(Of Control)("ucOtherMethods")), Function(t) t.Contains("ASTM C78") AndAlso t.Contains("550 psi"))
      Assert.Contains(Texts(loHost.Find(Of Control)("ucRecommendations")), Function(t) t.Contains("curing compound"))
      ' The first text of the references panel is skipped because it is the panel's heading. At
      ' least one reference must follow it.
      Assert.NotEmpty(Texts(loHost.Find(Of Control)("ucReferences")).Skip(1))
      Dim loProperty As Control = loHost.Find(Of Control)("ucProperty1")
      Assert.Equal("Cracking", loProperty.Controls.Find("lnkProperty", True)(0).Text)
      ' In a narrower window the definition, shown by clicking the property, wraps to two lines
      ' and its box grows to hold them.
      loHost.Form.Width = 600
      Raise(loProperty.Controls.Find("lnkProperty", True)(0), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
      Dim loDefinition As Control = loProperty.Controls.Find("txtDefinition", True)(0)
      Assert.True(loDefinition.Visible)
      ' Two font heights is the least a box can be when it holds two lines. The box's actual
      ' height is reported if the check fails.
      Assert.True(loDefinition.Height >= 2 * loDefinition.Font.Height, loDefinition.Height.ToString)

      ' Pressing another property button swaps the test-method panels to that property's entries.
      PressButton(loHost, "Segregation")
      Assert.Contains(Texts(loHost.Find(Of Control)("ucTestMethods")), Function(t) t.Contains("ASTM C143") AndAlso t.Contains("1 to 2 in."))
      Assert.Contains(Texts(loHost.Find(Of Control)("ucOtherMethods")), Function(t) t.Contains("Vibrating-slope"))

      ' Read More opens the IMCP document at the property's page with the viewer registered for it.
      Dim lsArgs As String = NewFile("args.txt")
      Dim lsViewer As String = NewFile("acrord32")
      ' The fake viewer is a shell script that writes its own arguments to args.txt. The test can
      ' then read exactly what the module passed to the registered viewer.
      File.WriteAllText(lsViewer, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & lsArgs & """" & vbLf)
      ' The script is made executable with chmod, since the process start will only run an
      ' executable file.
      Process.Start("chmod", "+x """ & lsViewer & """").WaitForExit()
      Const Key As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\AcroRd32.exe"
      ' The module finds the viewer through this App Paths key under HKLM. The key is created
      ' here, and the Finally block deletes it even if the click throws.
      Using loKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Key)
        loKey.SetValue("", lsViewer)
      End Using
      Try
        Raise(loProperty.Controls.Find("lnkMore", True)(0), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        Dim ldWait As Date = Date.Now.AddSeconds(10)
        ' Polls every 100 ms for up to 10 seconds, because the viewer is started as a separate
        ' process and writes the file in its own time.
        While Not File.Exists(lsArgs) AndAlso Date.Now < ldWait
          Threading.Thread.Sleep(100)
        End While
      Finally
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKey(Key)
      End Try
      ' The pause gives the script time to finish writing once the file exists. The shell
      ' redirection creates the file before the text is in it.
      Threading.Thread.Sleep(200)
      Dim lsCall As String = File.ReadAllText(lsArgs)
      ' The arguments must open the document at the property's page in a new window.
      Assert.Contains("/n /A page=136", lsCall)
      Assert.Contains("IMCP Dec2006.pdf", lsCall)
      ' A missing viewer or document would surface as a message box. No box may have been answered
      ' during this test.
      Assert.Empty(loHost.Messages)
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 6: the available materials and the materials advice they give.
  ' =============================================================================================

  <Fact>
  Public Sub MaterialsAdvice_FollowsTheMaterialsChosen()
    Using loHost As New Host(False)
      loHost.SetLocation("39.8", "-104.7")
      loHost.SetDate(New Date(2007, 5, 10))
      loHost.Show("Materials Advice")
      ' Potable water: the mixing-water entry is both advice and caution; the Class F entry is a
      ' caution about SCMs; the crushed stone chosen is the one the aggregate-type entry names.
      Assert.Equal("Water - 2", loHost.Find(Of RadioButton)("rbWater").Text)
      Assert.Equal("SCM - 1", loHost.Find(Of RadioButton)("rbSCM").Text)
      Assert.Equal("Aggregate - 1", loHost.Find(Of RadioButton)("rbAggregate").Text)
      Assert.Equal("Recommended Materials", Texts(loHost.Find(Of Panel)("pnlRecommendations"))(0))
      Assert.Equal("Materials to use with caution", Texts(loHost.Find(Of Panel)("pnlWarnings"))(0))
      ' Each category's count is the number of entries its page shows.
      For Each lsCategory As String In {"rbWater", "rbCement", "rbAggregate", "rbSCM", "rbAdmixtures"}
        loHost.Find(Of RadioButton)(lsCategory).Checked = True
        Assert.EndsWith(" - " & (EntryTitles(loHost, "pnlRecommendations").Length + EntryTitles(loHost, "pnlWarnings").Length), loHost.Find(Of RadioButton)(lsCategory).Text)
      Next
      ' The aggregate-type and cement-type entries are shown as entry panels under their property.
      loHost.Find(Of RadioButton)("rbAggregate").Checked = True
      ' Crushed stone is shown as a caution, with the property name as the panel's second text,
      ' just after the heading.
      Assert.Equal({"Crushed stone coarse aggregate for flexural strength"}, EntryTitles(loHost, "pnlWarnings"))
      Dim laCaution As String() = Texts(loHost.Find(Of Panel)("pnlWarnings"))
      Assert.Equal("Aggregate type", laCaution(1))
      Assert.Contains(laCaution, Function(t) t.Contains("needs more paste"))
      Assert.Empty(EntryTitles(loHost, "pnlRecommendations"))
      loHost.Find(Of RadioButton)("rbCement").Checked = True
      Assert.Equal({"Type III cement for early opening to traffic"}, EntryTitles(loHost, "pnlRecommendations"))
      Assert.Contains(Texts(loHost.Find(Of Panel)("pnlRecommendations")), Function(t) t.Contains("within one to three days"))
      Assert.Empty(EntryTitles(loHost, "pnlWarnings"))

      ' Changing the available materials must rebuild the advice, so each choice below moves an
      ' entry between columns or adds new ones.
      loHost.Show("Available Materials")
      Choose(loHost.Find(Of ComboBox)("cboWater"), "Non-Potable")
      Choose(loHost.Find(Of ComboBox)("cboCement"), "Type III")
      Choose(loHost.Find(Of ComboBox)("cboCoarseType"), "Natural Gravel")
      Choose(loHost.Find(Of ComboBox)("cboCoarseShape"), "Rounded")
      loHost.Show("Materials Advice")
      ' Non-potable water leaves only the caution; gravel gets the hardness and crushed-stone
      ' advice and, rounded, the bond caution; Type III cement chosen turns its entry to a caution.
      Assert.Equal("Water - 1", loHost.Find(Of RadioButton)("rbWater").Text)
      Assert.Equal("Aggregate - 3", loHost.Find(Of RadioButton)("rbAggregate").Text)
      loHost.Find(Of RadioButton)("rbCement").Checked = True
      ' Once Type III is chosen, its entry leaves the recommendations and becomes a caution.
      Assert.Equal({"Type III cement for early opening to traffic"}, EntryTitles(loHost, "pnlWarnings"))
      Assert.Contains(Texts(loHost.Find(Of Panel)("pnlWarnings")), Function(t) t.Contains("early-age cracking"))
      Assert.Empty(EntryTitles(loHost, "pnlRecommendations"))
      loHost.Find(Of RadioButton)("rbAggregate").Checked = True
      Assert.Equal({"Crushed stone coarse aggregate for flexural strength", "Hard coarse aggregate for abrasion resistance"}, EntryTitles(loHost, "pnlRecommendations"))
      Assert.Equal({"Smooth rounded gravel and bond"}, EntryTitles(loHost, "pnlWarnings"))
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 7: Save As and open again.
  ' =============================================================================================

  <Fact>
  Public Sub SaveAs_ThenOpen_KeepsLocationStationsAndResults()
    ' Denver.cmppfc is the file both Hosts use. The expected values are captured in the first Host
    ' and compared in the second.
    Dim lsFile As String = NewFile("Denver.cmppfc")
    Dim lsLatitude, lsElevation As String
    Dim laStations As String()
    Dim laButtons, laClimate, laAdvice As String()
    Dim laCategories As String() = {"rbWater", "rbCement", "rbAggregate", "rbSCM", "rbAdmixtures"}
    Using loHost As New Host(False)
      loHost.SetLocation("39.8", "-104.7")
      lsLatitude = loHost.Find(Of TextBox)("txtLatitude").Text
      lsElevation = loHost.Find(Of TextBox)("txtElevation").Text
      Dim loGrid As C1.Win.C1FlexGrid.C1FlexGrid = loHost.Find(Of C1.Win.C1FlexGrid.C1FlexGrid)("grdStations")
      ' Each visible station is captured as "name=weight", so a reopened project must restore both
      ' the selection and the weights.
      laStations = Enumerable.Range(1, loGrid.Rows.Count - 1).Where(Function(r) loGrid.Rows(r).Visible).Select(Function(r) CStr(loGrid(r, 0)) & "=" & CStr(loGrid(r, 1))).ToArray()
      loHost.Show("Performance Criteria")
      laButtons = Buttons(loHost)
      ' Climate values edited by hand, typed or dragged, and the materials advice.
      loHost.SetDate(New Date(2007, 7, 4))
      Dim laDays As Control() = loHost.Days()
      laDays(0).Controls.Find("txtHighTemp", True)(0).Text = "101"
      laDays(1).Controls.Find("txtHumidity", True)(0).Text = "12"
      laDays(2).Controls.Find("txtWindSpeed", True)(0).Text = "30"
      ' Raising the gauge's position-change event with ptrLow and 33 sets the fourth day's low as
      ' a drag would. The earlier lines cover the typed edits.
      Raise(laDays(3).Controls.Find("gcTemperatures", True)(0), "OnPointerPositionChange", New Dundas.Gauges.WinControl.PointerPositionChangeArg("ptrLow", 33))
      ' The Climate page is shown again before capturing, so the captured texts are those rebuilt
      ' from the project, the same way they are read after the reopen.
      loHost.Show("Climate")
      laClimate = loHost.Days().SelectMany(Function(d) Texts(d)).ToArray()
      loHost.Show("Materials Advice")
      laAdvice = laCategories.Select(Function(n) loHost.Find(Of RadioButton)(n).Text).ToArray()
      Assert.Contains("Water - 2", laAdvice)
      Assert.True(loHost.App.Save(lsFile))
      ' After Save the title becomes the file's base name, and the project is no longer marked
      ' changed.
      Assert.Equal("Denver", loHost.App.Title)
      Assert.False(loHost.App.Changed)
    End Using

    ' Passing the file path makes Open load the saved project instead of creating a new one.
    Using loHost As New Host(False, lsFile)
      Assert.Equal(lsFile, loHost.App.File)
      loHost.Show("Location")
      Assert.Equal(lsLatitude, loHost.Find(Of TextBox)("txtLatitude").Text)
      Assert.Equal(lsElevation, loHost.Find(Of TextBox)("txtElevation").Text)
      Dim loGrid As C1.Win.C1FlexGrid.C1FlexGrid = loHost.Find(Of C1.Win.C1FlexGrid.C1FlexGrid)("grdStations")
      Assert.Equal(laStations, Enumerable.Range(1, loGrid.Rows.Count - 1).Where(Function(r) loGrid.Rows(r).Visible).Select(Function(r) CStr(loGrid(r, 0)) & "=" & CStr(loGrid(r, 1))).ToArray())
      loHost.Show("Performance Criteria")
      Assert.Equal(laButtons, Buttons(loHost))
      loHost.Show("Climate")
      ' The climate texts are compared in full, panel by panel and top to bottom. This proves that
      ' the hand edits, rather than freshly computed station values, were saved and restored.
      Assert.Equal(laClimate, loHost.Days().SelectMany(Function(d) Texts(d)).ToArray())
      loHost.Show("Materials Advice")
      Assert.Equal(laAdvice, laCategories.Select(Function(n) loHost.Find(Of RadioButton)(n).Text).ToArray())
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' Job 8: the printed report.
  ' =============================================================================================

  <Fact>
  Public Sub Print_ReportOfProjectDesignConstructionEnvironmentAndStations()
    Dim lsCopy As String = Nothing
    Using loHost As New Host(False)
      loHost.Show("General Information")
      loHost.Find(Of TextBox)("txtProjectName").Text = "Printed Pavement"
      loHost.SetLocation("39.8", "-104.7")
      ' The start time is backed off by one second so a PDF written in the same second still
      ' passes the timestamp filter.
      Dim ldStart As Date = Date.Now.AddSeconds(-1)
      ' The report is saved to a temporary PDF and handed to the shell to open. Mono's shell
      ' execute only runs executable files, so there the last step throws "Access denied".
      Try
        ' A Win32Exception from opening the PDF is swallowed, so the test still goes on to check
        ' the saved PDF.
        Assert.True(loHost.App.Print())
      Catch ex As System.ComponentModel.Win32Exception
      End Try
      ' The two ? wildcards match exactly two characters after the base name. Single requires
      ' exactly one such PDF written since the start and throws on none or several.
      lsCopy = Directory.GetFiles(Path.GetTempPath(), "Performance Criteria??.pdf").Where(Function(f) File.GetLastWriteTime(f) >= ldStart).Single()
      Assert.Empty(loHost.Errors())
    End Using
    ' lsCopy is declared outside the Using block, so the PDF is read after the module has been
    ' unloaded.
    Dim lsText As String = PdfToText(lsCopy)
    For Each lsExpected As String In {"COMPASS Performance Criteria Report", "Project Properties", "Printed Pavement", "Tester", "Pavement Design", "Slab Thickness", "Construction", "Transportation Duration", "Environment", "Exposure Conditions", "Location", "Elevation", "Selected Stations", "Denver, CO"}
      Assert.Contains(lsExpected, lsText)
    Next
  End Sub

  ' =============================================================================================
  ' Job 9: units.
  ' =============================================================================================

  <Fact>
  Public Sub Units_SwitchBetweenUSAndMetric()
    ' Host(True) opens the project in metric units. The site and climate are then checked with
    ' metric labels and ranges.
    Using loHost As New Host(True)
      loHost.SetLocation("39.8", "-104.7")
      Assert.Equal("Elevation (m)", loHost.Find(Of Label)("lblElevation").Text.Replace("&", ""))
      ' The 300 to 1800 range is the feet range of Job 3 converted to metres, roughly 1000 ×
      ' 0.3048 and 6000 × 0.3048.
      Assert.InRange(Number(loHost.Find(Of TextBox)("txtElevation").Text), 300.0, 1800.0)
      loHost.SetDate(New Date(2007, 7, 4))
      Dim loDay As Control = loHost.Days()(0)
      Assert.Equal("High Temp (°C)", loDay.Controls.Find("lblHighTemp", True)(0).Text)
      Dim lfCelsius As Double = Number(loDay.Controls.Find("txtHighTemp", True)(0).Text)

      ' Switching the unit system alone does not rebuild the shown page. ReloadSelection recreates
      ' it, so the day panel must be fetched again on the next line.
      loHost.App.SetUnitSystem(False)
      loHost.App.ReloadSelection()
      loDay = loHost.Days()(0)
      Assert.Equal("High Temp (°F)", loDay.Controls.Find("lblHighTemp", True)(0).Text)
      ' °F = °C × 9/5 + 32, compared after rounding to whole degrees. For example, 30 °C must show
      ' as 86 °F.
      Assert.Equal(lfCelsius * 9 / 5 + 32, Number(loDay.Controls.Find("txtHighTemp", True)(0).Text), 0)

      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ' =============================================================================================
  ' The rules the jobs rest on.
  ' =============================================================================================

  <Fact>
  Public Sub Conditions_FromSlabThicknessAndTransportTime()
    Using loHost As New Host(False)
      loHost.SetLocation("39.8", "-104.7")
      ' The conditions are driven by setting the project's values directly, not through the pages.
      ' SlabThickness is set in inches and TransportationDuration as a whole number.
      Dim loSlab As TGSingle = CType(Member(loHost.Project, "SlabThickness"), TGSingle)
      Dim loTransport As TGInt32 = CType(Member(loHost.Project, "TransportationDuration"), TGInt32)
      ' Each case sits at a band edge. 3.9 in and 44 fall below; 4.0, 8.0, 45 and 90 fall in the
      ' middle bands, so both ends are inclusive; 8.1 and 91 fall above.
      For Each loCase In {Tuple.Create(3.9F, 44, eKBConditions.SlabThicknessUnder4, eKBConditions.TransportationDurationUnder45),
                          Tuple.Create(4.0F, 45, eKBConditions.SlabThickness4To8, eKBConditions.TransportationDuration45To90),
                          Tuple.Create(8.0F, 90, eKBConditions.SlabThickness4To8, eKBConditions.TransportationDuration45To90),
                          Tuple.Create(8.1F, 91, eKBConditions.SlabThicknessOver8, eKBConditions.TransportationDurationOver90)}
        loSlab.SetValue(loCase.Item1, LORDATIX.Units.eUnit.Inch)
        loTransport.SetValue(loCase.Item2)
        Dim laConditions As Integer() = Conditions(loHost)
        ' Exactly one code from 118 to 120 and exactly one from 141 to 143 must be present. The
        ' value at an edge therefore selects one band and never two.
        Assert.Equal(1, laConditions.Count(Function(c) c >= 118 AndAlso c <= 120))
        Assert.Contains(CInt(loCase.Item3), laConditions)
        Assert.Equal(1, laConditions.Count(Function(c) c >= 141 AndAlso c <= 143))
        Assert.Contains(CInt(loCase.Item4), laConditions)
      Next
      ' Always there: standard placement, the stored placement and sulfate codes, set time.
      Assert.Contains(CInt(eKBConditions.StandardPlacement), Conditions(loHost))
      Assert.Contains(CInt(eKBConditions.PlacementSlipForm), Conditions(loHost))
      Assert.Contains(CInt(eKBConditions.NegligibleSulfate), Conditions(loHost))
    End Using
  End Sub

  ''' <summary>
  ''' Checks the cold and hot weather conditions, driven first by the season and then by a gauge
  ''' edit.
  ''' </summary>
  <Fact>
  Public Sub ColdAndHotWeather_FromTheClimate()
    Using loHost As New Host(False)
      ' Minneapolis is chosen for a cold winter.
      loHost.SetLocation("44.9", "-93.2")
      ' Minneapolis over New Year: cold on all four days (the last two in the next year).
      loHost.SetDate(New Date(2007, 12, 30))
      Assert.Equal(4, loHost.Days().Length)
      Assert.Contains(CInt(eKBConditions.ColdWeather), Conditions(loHost))
      Assert.DoesNotContain(CInt(eKBConditions.HotWeather), Conditions(loHost))
      ' The first day's hourly wave from 8:00 AM runs straight from 15 °F at hour 0 to the day's
      ' high, 29 °F, at hour 8, so hour 4 lies halfway.
      Dim loAnalysis As Object = Member(loHost.Project, "Analysis")
      Dim loWave As MethodInfo = loAnalysis.GetType().GetMethod("CreateTemperatureWave", BindingFlags.Instance Or BindingFlags.NonPublic)
      ' 24 × 364 + 8 is hour 8 of day 364, which is 30 December in a leap-year count from 0. The
      ' 29 passed is the day's high in °F.
      Dim laWave As Single() = CType(loWave.Invoke(loAnalysis, New Object() {loHost.VirtualStation.AirTemperature.GetValues, 24 * 364 + 8, 29.0F, 9.0F}), Single())
      Assert.Equal(New Single() {15, 29}, {laWave(0), laWave(8)})
      ' Halfway between 15 at hour 0 and 29 at hour 8 is (15 + 29) / 2 = 22 at hour 4. This shows
      ' the wave rises linearly.
      Assert.Equal(22.0, laWave(4), 3)
      loHost.Show("Performance Criteria")
      ' The cold-weather entry's recommendation appears once the condition is in the list.
      Assert.Contains(Texts(loHost.Find(Of Control)("ucRecommendations")), Function(t) t.Contains("above 50 °F"))

      ' A mild May has neither; a first day dragged to 100 °F on the gauge is hot weather.
      loHost.SetDate(New Date(2008, 5, 10))
      Dim laConditions As Integer() = Conditions(loHost)
      Assert.DoesNotContain(CInt(eKBConditions.ColdWeather), laConditions)
      Assert.DoesNotContain(CInt(eKBConditions.HotWeather), laConditions)
      loHost.Show("Performance Criteria")
      Assert.DoesNotContain(Texts(loHost.Find(Of Control)("ucRecommendations")), Function(t) t.Contains("below 95 °F"))
      loHost.Show("Climate")
      Dim loGauge As Control = loHost.Days()(0).Controls.Find("gcTemperatures", True)(0)
      ' Raising the first day's ptrHigh to 100 edits the climate as a drag would, and that alone
      ' adds the hot-weather condition.
      Raise(loGauge, "OnPointerPositionChange", New Dundas.Gauges.WinControl.PointerPositionChangeArg("ptrHigh", 100))
      Assert.Contains(CInt(eKBConditions.HotWeather), Conditions(loHost))
      loHost.Show("Performance Criteria")
      Assert.Contains(Texts(loHost.Find(Of Control)("ucRecommendations")), Function(t) t.Contains("below 95 °F"))
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

  ''' <summary>
  ''' Checks that an entry appears only when both the importance level and every condition it needs
  ''' are present.
  ''' </summary>
  <Fact>
  Public Sub Entries_MatchOnlyTheirLevelAndConditions()
    Using loHost As New Host(False)
      loHost.SetLocation("39.8", "-104.7")
      loHost.SetDate(New Date(2007, 5, 10))
      loHost.Show("Job Specific Info")
      ' Medium importance swaps the set of buttons: Segregation goes and Density comes.
      Choose(loHost.Find(Of ComboBox)("cboImportance"), "Medium")
      loHost.Show("Performance Criteria")
      ' The freeze-thaw air-void entry needs freeze-thaw exposure; without it, it must not match.
      Assert.DoesNotContain("Weathering", Buttons(loHost))
      Assert.DoesNotContain("Segregation", Buttons(loHost))
      Assert.Contains("Density", Buttons(loHost))
      loHost.Show("Exposure")
      ' Turning on freeze-thaw exposure is the only change, so Weathering appearing shows that the
      ' entry waited for that condition alone.
      loHost.Find(Of CheckBox)("chkFreezeThaw").Checked = True
      loHost.Show("Performance Criteria")
      Assert.Contains("Weathering", Buttons(loHost))
      Assert.Empty(loHost.Errors())
    End Using
  End Sub

End Class
