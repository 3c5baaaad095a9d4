' Exercises the proportioning module end to end through its own Windows Forms controls, with no
' form shown. Each test gets a fresh Application bound to a bare Panel, TreeView and temporary
' event log. The helpers show a section through NodeClick, find controls on that page by name and
' set values on them. Results are then read back from the grids of the Initial and Refined
' Analysis pages. Some tests build a second fixture with Using to get an independent instance, for
' metric units or for reopening a saved file.
Imports System.Globalization
Imports System.Reflection
Imports System.Windows.Forms

' The proportioning module's jobs, driven as the main window drives it: a panel and a tree are
' handed over, the project is opened, each page is shown by its tree tag and edited through its
' controls, and the results are read from the pages' grids.
Public Class ProportioningTests
  Implements IDisposable

  ' Tree tags (Application.eSection).
  Private Const General As Integer = 1, MixDesign As Integer = 2, Aggregates As Integer = 4
  Private Const Cementitious As Integer = 5, InitialAnalysis As Integer = 7
  Private Const WaterAdjustments As Integer = 8, RefinedAnalysis As Integer = 9

  ' Rows of the requirement and proportion grids.
  Private Const Strength As Integer = 1, Air As Integer = 2, Slump As Integer = 3
  Private Const WCMRatio As Integer = 6, Paste As Integer = 7, Mortar As Integer = 8, Yield As Integer = 10
  Private Const Water As Integer = 1, Cement As Integer = 2, Coarse As Integer = 3, Fine As Integer = 4
  Private Const Agg3 As Integer = 5, AirVolume As Integer = 7, SCM1 As Integer = 8
  Private Const SCM2 As Integer = 9, Total As Integer = 10
  Private Const MassCol As Integer = 1, VolumeCol As Integer = 2

  ''' <summary>
  ''' Each test instance owns one Application, so state never carries from one test to the next; the
  ''' nested fixtures get their own.
  ''' </summary>
  Private ReadOnly moApp As New Compass.Proportioning.Application
  Private ReadOnly moPanel As New Panel
  Private ReadOnly moTree As New TreeView
  ''' <summary>
  ''' GetTempFileName creates an empty file at once, so Dispose has a real file to delete even if no
  ''' event was logged.
  ''' </summary>
  Private ReadOnly msLog As String = Path.GetTempFileName
  ''' <summary>
  ''' Counts StatusChanged events, one per raise, so a test can check how many edits the host was
  ''' told about.
  ''' </summary>
  Private miStatusChanged As Integer

  Public Sub New()
    moApp.EventLog = New LORDATIX.EventLog(msLog)
    moApp.ContentPanel = moPanel
    moApp.InitTreeView(moTree)
    ' The handler is attached after InitTreeView, so anything raised during setup is not counted.
    AddHandler moApp.StatusChanged, Sub() miStatusChanged += 1
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Unload runs before the log file is deleted, while the EventLog may still be writing to it.
    moApp.Unload()
    File.Delete(msLog)
  End Sub

#Region " Helpers "

  ''' <summary>
  ''' NodeClick replaces the panel's content, so a page returned earlier may no longer be the one on
  ''' screen; callers fetch the page again after showing another section.
  ''' </summary>
  Private Function Page(ByVal aiSection As Integer) As Control
    moApp.NodeClick(aiSection)
    Return moPanel.Controls(0)
  End Function

  Private Shared Function Find(ByVal aoPage As Control, ByVal asName As String) As Object
    ' Searches every descendant and takes the first match; a wrong name throws
    ' IndexOutOfRangeException rather than returning Nothing.
    Return aoPage.Controls.Find(asName, True)(0)
  End Function

  Private Sub Type(ByVal aiSection As Integer, ByVal asBox As String, ByVal asText As String)
    CType(Find(Page(aiSection), asBox), TextBox).Text = asText
  End Sub

  ' A choice made by the user in a drop-down list (SelectionChangeCommitted).
  Private Shared Sub Pick(ByVal aoCombo As ComboBox, ByVal aiIndex As Integer)
    aoCombo.SelectedIndex = aiIndex
    ' Setting SelectedIndex from code does not raise SelectionChangeCommitted, so the protected
    ' raiser is invoked through reflection to run the handlers a user's choice would run.
    GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(aoCombo, New Object() {EventArgs.Empty})
  End Sub

  Private Shared Sub Click(ByVal aoControl As Control)
    ' OnClick is protected, so reflection is used to run the Click handlers exactly as a real
    ' click would.
    GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(aoControl, New Object() {EventArgs.Empty})
  End Sub

  Private Function Text(ByVal aiSection As Integer, ByVal asGrid As String, ByVal aiRow As Integer, ByVal aiCol As Integer) As String
    Dim loGrid As Object = Find(Page(aiSection), asGrid)
    ' The grid is late bound through Object, so Item(row, col) resolves at run time whatever grid
    ' type the page uses.
    Return CStr(loGrid.Item(aiRow, aiCol))
  End Function

  ' A number as a page shows it.
  Private Function Number(ByVal aiSection As Integer, ByVal asGrid As String, ByVal aiRow As Integer, ByVal aiCol As Integer) As Single
    ' NumberStyles.Any with the current culture accepts group separators, so a cell such as 1,880
    ' parses to 1880.
    Return Single.Parse(Text(aiSection, asGrid, aiRow, aiCol), NumberStyles.Any, CultureInfo.CurrentCulture)
  End Function

  Private Function Initial(ByVal aiRow As Integer, Optional ByVal aiCol As Integer = MassCol) As Single
    Return Number(InitialAnalysis, "grdProportions", aiRow, aiCol)
  End Function

  Private Function InitialRequirement(ByVal aiRow As Integer) As Single
    Return Number(InitialAnalysis, "grdRequirements", aiRow, 1)
  End Function

  Private Function Refined(ByVal aiRow As Integer, Optional ByVal aiCol As Integer = MassCol) As Single
    Return Number(RefinedAnalysis, "grdProportions", aiRow, aiCol)
  End Function

  Private Function RefinedRequirement(ByVal aiRow As Integer) As Single
    Return Number(RefinedAnalysis, "grdRequirements", aiRow, 1)
  End Function

  Private Function Slider(ByVal asName As String) As TrackBar
    ' Each adjustment is a composite control; its inner trbSlider TrackBar is what holds the
    ' value, and setting Value runs that control's own change handlers.
    Return CType(CType(Find(Page(WaterAdjustments), asName), Control).Controls.Find("trbSlider", True)(0), TrackBar)
  End Function

  Private Sub EnableSCM(ByVal aiSCM As Integer, ByVal asContent As String)
    Dim loPage As Control = Page(Cementitious)
    ' The SCM is enabled before its content is typed, so the content is entered into an active
    ' SCM.
    CType(Find(loPage, "chkSCM" & aiSCM & "Enabled"), CheckBox).Checked = True
    CType(Find(loPage, "txtSCM" & aiSCM & "Content"), TextBox).Text = asContent
  End Sub

  Private Sub Blend(ByVal ParamArray asShares() As String)
    Dim loGrid As Object = Find(Page(Aggregates), "grdMain")
    For i As Integer = 0 To asShares.Length - 1
      ' Shares go into column 4 one per row, starting at row 1 in the order given.
      loGrid.Item(i + 1, 4) = asShares(i)
    Next
  End Sub

#End Region

#Region " Jobs "

  <Fact>
  Public Sub NewProjectFillsTheGeneralPage()
    Assert.True(moApp.Open(False, "", "Ann"))
    ' The new project's tree has 4 top nodes; nodes 2 and 3 hold 2 and 3 children.
    Assert.Equal(4, moTree.Nodes.Count)
    Assert.Equal(2, moTree.Nodes(2).Nodes.Count)
    Assert.Equal(3, moTree.Nodes(3).Nodes.Count)
    Assert.Equal("", moApp.Title)
    Assert.False(moApp.Changed)

    Dim loPage As Control = Page(General)
    Assert.Equal("Ann", CType(Find(loPage, "txtUserName"), TextBox).Text)
    For Each lsBox As String In New String() {"txtProjectName", "txtProjectID", "txtMixType", "txtMixID", "txtComments"}
      CType(Find(loPage, lsBox), TextBox).Text = lsBox.Substring(3) & " 1"
    Next
    ' Each edit marks the project not saved and tells the host, which retitles its window.
    Assert.True(moApp.Changed)
    ' Five text boxes were edited, so five StatusChanged events are expected.
    Assert.Equal(5, miStatusChanged)

    ' Leaving General and showing it again checks that the entries are kept by the project and not
    ' only by the page's controls.
    Page(MixDesign)
    loPage = Page(General)
    Assert.Equal("ProjectName 1", CType(Find(loPage, "txtProjectName"), TextBox).Text)
    Assert.Equal("MixID 1", CType(Find(loPage, "txtMixID"), TextBox).Text)
    Assert.Equal("Comments 1", CType(Find(loPage, "txtComments"), TextBox).Text)
  End Sub

  <Fact>
  Public Sub MixDesignCriteriaSetAirAndSlump()
    moApp.Open(False)
    ' Air estimated from the exposure, then entered.
    Dim loPage As Control = Page(MixDesign)
    CType(Find(loPage, "ddExposure"), ComboBox).SelectedIndex = 2
    Assert.Equal(6.0F, InitialRequirement(Air))
    ' The page is fetched again because reading the Initial Analysis grid replaced it in the
    ' panel.
    loPage = Page(MixDesign)
    CType(Find(loPage, "rbEstimateAir"), RadioButton).Checked = False
    CType(Find(loPage, "txtUDAirContent"), TextBox).Text = "4.5"
    Assert.Equal(4.5F, InitialRequirement(Air))
    ' 4.5 % of a 27 ft³ yard is 1.215 ft³, shown as 1.22.
    Assert.Equal(1.22F, Initial(AirVolume, VolumeCol))

    ' Slump entry 16 reads as 4 in and raises the water from 301 to 310 lb.
    CType(Find(Page(MixDesign), "udSlump"), DomainUpDown).SelectedIndex = 16
    Assert.Equal("4 in", Text(InitialAnalysis, "grdRequirements", Slump, 1))
    Assert.Equal(310, Initial(Water))
  End Sub

  <Fact>
  Public Sub MaterialsTakeThreeAggregatesAndTwoSCMs()
    moApp.Open(False)
    Dim loCount As ComboBox = CType(Find(Page(Aggregates), "cboAggregateCount"), ComboBox)
    loCount.SelectedIndex = 1
    ' Picking the third count entry turns custom blending on by itself.
    Assert.True(CType(Find(Page(Aggregates), "chkCustomBlending"), CheckBox).Checked)
    Blend("50", "30", "20")
    ' Row 4 of the share column holds the total, 50 + 30 + 20 = 100.
    Assert.Equal(100.0F, Number(Aggregates, "grdMain", 4, 4))

    EnableSCM(1, "20")
    EnableSCM(2, "10")

    ' 802 lb of cementitious: 20 % and 10 % of it are SCM, the rest cement.
    Assert.Equal(160, Initial(SCM1))
    ' 802 × 0.10 = 80.2, shown as 80; cement is 802 − 160.4 − 80.2 = 561.4, shown as 561.
    Assert.Equal(80, Initial(SCM2))
    Assert.Equal(561, Initial(Cement))
    Dim lfAggregate As Single = Initial(Coarse) + Initial(Fine) + Initial(Agg3)
    Assert.Equal(0.5F, Initial(Coarse) / lfAggregate, 2)
    Assert.Equal(0.2F, Initial(Agg3) / lfAggregate, 2)
    ' The volume column still totals 27 ft³, one cubic yard, after the split changes.
    Assert.Equal(27.0F, Initial(Total, VolumeCol))
  End Sub

  <Fact>
  Public Sub InitialProportionsPerCubicYardAndMetre()
    moApp.Open(False)
    ' 4000 psi specified, entrained air, moderate exposure, 3/4 in aggregate, 3 in slump.
    Assert.Equal(5200, InitialRequirement(Strength))
    Assert.Equal(0.38F, InitialRequirement(WCMRatio))
    Assert.Equal(5.0F, InitialRequirement(Air))
    Assert.Equal(301, Initial(Water))
    Assert.Equal(802, Initial(Cement))
    Assert.Equal(1880, Initial(Coarse))
    ' The last argument is the number of decimal places compared, so each sum is checked only to
    ' the precision stated.
    Assert.Equal(Initial(Water) + Initial(Cement) + Initial(Coarse) + Initial(Fine), Initial(Total), 0)
    Assert.Equal(Initial(Total), InitialRequirement(Yield))
    Assert.Equal(27.0F, Initial(Total, VolumeCol))
    Assert.Equal(InitialRequirement(Paste) + Initial(AirVolume, VolumeCol) + Initial(Fine, VolumeCol), InitialRequirement(Mortar), 1)
    ' The chart is late bound; series 8 is expected to be the water slice and to match column 3 of
    ' the water row.
    Dim loWaterSlice As Object = Find(Page(InitialAnalysis), "chartVolume").ChartGroups.Group0.ChartData.SeriesList(8)
    Assert.Equal("Water", loWaterSlice.Label)
    Assert.Equal(Initial(Water, 3), CSng(loWaterSlice.Y(0)), 1)

    Using loMetric As New ProportioningTests
      loMetric.moApp.Open(True)
      ' Metric cement is 802 × 0.5933 ≈ 475.8, shown as 476, and the total volume is one cubic
      ' metre.
      Assert.Equal(476, loMetric.Initial(Cement))
      Assert.Equal(1.0F, loMetric.Initial(Total, VolumeCol), 3)
      Assert.Equal(loMetric.InitialRequirement(Paste) + loMetric.Initial(AirVolume, VolumeCol) + loMetric.Initial(Fine, VolumeCol), loMetric.InitialRequirement(Mortar), 2)
    End Using
  End Sub

  <Fact>
  Public Sub WaterAdjustmentsAndRefinedProportions()
    moApp.Open(False)
    Slider("ucAdjAggregateShape").Value = 5
    Assert.Equal(316, Refined(Water))
    ' Aggregate shape at 5 raises the water 5 %, 301 × 1.05 = 316.05, shown as 316.
    Assert.Equal(842, Refined(Cement))

    ' A high-range water reducer at its strongest, and other factors: -35 % cumulative, -30 % suggested.
    Click(CType(Find(Page(WaterAdjustments), "chkHRWaterReducing"), Control))
    Slider("ucAdjHRWaterReducing").Value = -30
    Slider("ucAdjOther").Value = -10
    Assert.Equal(-35.0F, Single.Parse(CType(Find(Page(WaterAdjustments), "txtCumulative"), TextBox).Text, CultureInfo.CurrentCulture))
    ' Cumulative −35 % is +5 shape, −30 reducer, −10 other; 301 × 0.65 = 195.65, shown as 196.
    Assert.Equal(196, Refined(Water))
    CType(Find(Page(WaterAdjustments), "rbCumulative"), RadioButton).Checked = False
    ' With the cumulative choice cleared the suggested −30 % applies: 301 × 0.70 = 210.7, shown as
    ' 211.
    Assert.Equal(211, Refined(Water))

    ' Moisture moves free water from the batch water to the aggregates; the total stays.
    Dim lfTotal As Single = Refined(Total)
    Dim lfCoarse As Single = Refined(Coarse)
    CType(Find(Page(RefinedAnalysis), "chkMoisture"), CheckBox).Checked = True
    ' Coarse mass must land within 1 lb of the previous value scaled by 102 / 100.5.
    Assert.InRange(Refined(Coarse), lfCoarse * 102 / 100.5F - 1, lfCoarse * 102 / 100.5F + 1)
    Assert.Equal(lfTotal, Refined(Total), 0)

    Type(RefinedAnalysis, "txtBatchSize", "2")
    ' A batch of 2 doubles the volume column to 54 ft³, while the Total mass stays as before.
    Assert.Equal(54.0F, Refined(Total, VolumeCol))
    Assert.Equal(lfTotal, Refined(Total), 0)
    Assert.Equal(RefinedRequirement(Paste) + Refined(AirVolume, VolumeCol) + Refined(Fine, VolumeCol), RefinedRequirement(Mortar), 1)

    ' The mix adjusted to a chosen w/cm, then to a chosen cement content.
    Pick(CType(Find(Page(RefinedAnalysis), "cboAdjustment"), ComboBox), 1)
    Type(RefinedAnalysis, "txtWCRatio", "0.5")
    Assert.Equal(0.5F, RefinedRequirement(WCMRatio))
    ' 211 lb of batch water before the moisture correction.
    Assert.Equal(422, Refined(Cement))
    Pick(CType(Find(Page(RefinedAnalysis), "cboAdjustment"), ComboBox), 2)
    Type(RefinedAnalysis, "txtCement", "600")
    Assert.Equal(600, Refined(Cement))
  End Sub

  <Fact>
  Public Sub SaveAsAndOpenAgainGiveTheSameResults()
    ' The saved title is this file name without folder or extension.
    Dim lsFile As String = Path.Combine(Path.GetTempPath, "Proportioning test.cmppro")
    moApp.Open(False, "", "Ann")
    Type(General, "txtProjectName", "Deck")
    ' Entry 2 of the count gives four aggregates, hence four shares below.
    CType(Find(Page(Aggregates), "cboAggregateCount"), ComboBox).SelectedIndex = 2
    Blend("40", "30", "20", "10")
    EnableSCM(1, "15")
    Slider("ucAdjAggregateGrading").Value = 4
    Type(RefinedAnalysis, "txtBatchSize", "3")
    CType(Find(Page(RefinedAnalysis), "chkMoisture"), CheckBox).Checked = True
    ' Both grids are captured before saving, so the reopened copy is compared with what the user
    ' saw.
    Dim lasInitial As String() = Grid(InitialAnalysis), lasRefined As String() = Grid(RefinedAnalysis)

    Assert.True(moApp.Save(lsFile))
    Assert.Equal("Proportioning test", moApp.Title)
    Assert.False(moApp.Changed)

    Using loApp As New ProportioningTests
      Assert.True(loApp.moApp.Open(False, lsFile))
      Assert.Equal(lsFile, loApp.moApp.File)
      Assert.Equal("Deck", CType(Find(loApp.Page(General), "txtProjectName"), TextBox).Text)
      Assert.Equal(lasInitial, loApp.Grid(InitialAnalysis))
      Assert.Equal(lasRefined, loApp.Grid(RefinedAnalysis))
      Assert.True(CType(Find(loApp.Page(RefinedAnalysis), "chkMoisture"), CheckBox).Checked)
      Assert.False(loApp.moApp.Changed)
    End Using
    File.Delete(lsFile)
  End Sub

  ''' <summary>
  ''' Reads rows 0 to 10, columns 0 to 3 of the proportions and column 1 of the requirements, 55
  ''' strings per page, row by row.
  ''' </summary>
  Private Function Grid(ByVal aiSection As Integer) As String()
    Dim loResult As New List(Of String)
    For r As Integer = 0 To 10
      For c As Integer = 0 To 3
        loResult.Add(Text(aiSection, "grdProportions", r, c))
      Next
      loResult.Add(Text(aiSection, "grdRequirements", r, 1))
    Next
    Return loResult.ToArray
  End Function

  <Fact>
  Public Sub PrintWritesTheReport()
    moApp.Open(False)
    EnableSCM(1, "20")
    ' The file name the report is expected to be written to in the temporary folder.
    Dim lsPath As String = Path.Combine(Path.GetTempPath, "Proportioning00.pdf")
    ' The report is handed to the desktop's opener, which Mono finds only where one is installed.
    Dim loError As Exception = Record.Exception(Sub() Assert.True(moApp.Print()))
    ' A Win32Exception from launching the viewer is accepted; any other exception fails with its
    ' text as the message.
    Assert.True(loError Is Nothing OrElse TypeOf loError Is System.ComponentModel.Win32Exception, If(loError Is Nothing, "", loError.ToString()))
    Assert.True(File.Exists(lsPath))
    ' A PDF starts with the bytes %PDF, and the size check rules out a near-empty report.
    Assert.Equal("%PDF", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(lsPath), 0, 4))
    Assert.True(New FileInfo(lsPath).Length > 5000)
  End Sub

  <Fact>
  Public Sub UnitSwitchConvertsTheSameMix()
    moApp.Open(False)
    EnableSCM(1, "20")
    Page(InitialAnalysis)
    Dim lfCement As Single = Initial(Cement), lfRefinedCement As Single = Refined(Cement)
    Dim lsTotal As String = Text(InitialAnalysis, "grdProportions", Total, MassCol)

    moApp.SetUnitSystem(True)
    ' ReloadSelection redraws the page on screen so it shows the new units.
    moApp.ReloadSelection()
    Assert.Equal("kg/m³", Text(InitialAnalysis, "grdRequirements", Yield, 2))
    ' 0.5933 converts lb/yd³ to kg/m³, compared to whole units.
    Assert.Equal(lfCement * 0.5933F, Initial(Cement), 0)
    Assert.Equal(lfRefinedCement * 0.5933F, Refined(Cement), 0)
    ' 5200 psi × 0.006895 ≈ 35.85 MPa, shown as 35.9.
    Assert.Equal(35.9F, InitialRequirement(Strength))
    Assert.Equal(1.0F, Initial(Total, VolumeCol), 3)

    moApp.SetUnitSystem(False)
    ' Exact equality after switching back means the switch over and back leaves the shown values
    ' as they were.
    Assert.Equal(lfCement, Initial(Cement))
    Assert.Equal(lfRefinedCement, Refined(Cement))

    Assert.Equal(lsTotal, Text(InitialAnalysis, "grdProportions", Total, MassCol))
    ' The total mass is well above 1000 lb, so grouping puts a separator in it.
    Assert.Contains(CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, lsTotal)
    moApp.DigitGrouping = False
    Assert.Equal(lsTotal.Replace(CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, ""), Text(InitialAnalysis, "grdProportions", Total, MassCol))
  End Sub

#End Region

#Region " Rules "

  ' Required strength: f'c + 1000 below 3000 psi, + 1200 up to 5000, 1.1 f'c + 700 above; from an
  ' average strength f and deviation s, the larger of f + 2.33 s - 500 and f + 1.34 s.
  <Theory>
  <InlineData(False, "2999", "0", 3999)>
  <InlineData(False, "3000", "0", 4200)>
  <InlineData(False, "5000", "0", 6200)>
  <InlineData(False, "6000", "0", 7300)>
  <InlineData(True, "4000", "300", 4402)>
  <InlineData(True, "4000", "600", 4898)>
  Public Sub RequiredStrength(ByVal abEstimate As Boolean, ByVal asStrength As String, ByVal asDeviation As String, ByVal aiRequired As Integer)
    moApp.Open(False)
    Dim loPage As Control = Page(MixDesign)
    ' Required strength is taken from an average strength and deviation only when estimation is
    ' on; otherwise the specified strength is used with a zero deviation.
    CType(Find(loPage, "rbEstimateStrength"), RadioButton).Checked = abEstimate
    CType(Find(loPage, If(abEstimate, "txtAverageStrength", "txtCompressiveStrength")), TextBox).Text = asStrength
    CType(Find(loPage, "txtAverageStrengthDeviation"), TextBox).Text = asDeviation
    ' For example 4000 and 300: 4000 + 699 − 500 = 4199 and 4000 + 402 = 4402, so 4402.
    Assert.Equal(aiRequired, InitialRequirement(Strength))
  End Sub

  ' Water at both ends of the aggregate size table, and a slump under 1 in taken as 1 in; w/cm at
  ' both ends of the strength range, with and without entrained air.
  <Fact>
  Public Sub WaterAndRatioLookupsAtTheTableEdges()
    moApp.Open(False)
    Dim loSize As ComboBox = CType(Find(Page(Aggregates), "cboCoarseSize"), ComboBox)
    ' Size entries 7 and 0 lie at the two ends of the list, giving 199 and 335 lb of water.
    loSize.SelectedIndex = 7
    Assert.Equal(199, Initial(Water))
    ' The combo is found again because reading the grid replaced the page.
    loSize = CType(Find(Page(Aggregates), "cboCoarseSize"), ComboBox)
    loSize.SelectedIndex = 0
    Assert.Equal(335, Initial(Water))
    Dim loSlump As DomainUpDown = CType(Find(Page(MixDesign), "udSlump"), DomainUpDown)
    loSlump.SelectedIndex = 2
    Assert.Equal(300, Initial(Water))
    loSlump = CType(Find(Page(MixDesign), "udSlump"), DomainUpDown)
    loSlump.SelectedIndex = 4
    ' Slump entries 2 and 4 both give 300 lb.
    Assert.Equal(300, Initial(Water))

    CType(Find(Page(MixDesign), "chkEntrainedAir"), CheckBox).Checked = False
    ' Without entrained air the water rises to 345 lb and the ratio to 0.46.
    Assert.Equal(345, Initial(Water))
    Assert.Equal(0.46F, InitialRequirement(WCMRatio))
    Type(MixDesign, "txtCompressiveStrength", "2999")
    Assert.Equal(0.57F, InitialRequirement(WCMRatio))
    Type(MixDesign, "txtCompressiveStrength", "6000")
    Assert.Equal(0.32F, InitialRequirement(WCMRatio))
    CType(Find(Page(MixDesign), "chkEntrainedAir"), CheckBox).Checked = True
    ' Turning air back on at 6000 psi lowers the ratio from 0.32 to 0.27.
    Assert.Equal(0.27F, InitialRequirement(WCMRatio))
  End Sub

  ' SCM content in lb/yd³, kg/m³, % of cementitious mass and % of cementitious volume
  ' (SG 3.15 cement, 2.5 SCM) against 802 lb of cementitious.
  <Theory>
  <InlineData(0, "100", 100)>
  <InlineData(1, "100", 169)>
  <InlineData(2, "25", 201)>
  <InlineData(3, "25", 168)>
  Public Sub SCMContentInEachUnit(ByVal aiUnit As Integer, ByVal asContent As String, ByVal aiMass As Integer)
    moApp.Open(False)
    EnableSCM(1, asContent)
    ' The unit is committed after the content is typed, so the same number is read in the new
    ' unit.
    Pick(CType(Find(Page(Cementitious), "cboSCMContentUnit"), ComboBox), aiUnit)
    ' 100 kg/m³ / 0.5933 ≈ 168.6; 25 % of 802 is 200.5, shown as 201; 25 % by volume is 802 ×
    ' 0.625 / (0.625 + 2.3625) ≈ 167.8, shown as 168.
    Assert.Equal(aiMass, Initial(SCM1))
    ' Each mass is rounded on its own, so their sum may differ by one from 802.
    Assert.InRange(Initial(SCM1) + Initial(Cement), 801, 803)
  End Sub

  ' A content in kg/m³ is converted once to lb/yd³ when switching to US units: its unit follows.
  <Fact>
  Public Sub SCMMassContentConvertedOnceToUSUnits()
    moApp.Open(True)
    EnableSCM(1, "100")
    Pick(CType(Find(Page(Cementitious), "cboSCMContentUnit"), ComboBox), 1)
    moApp.SetUnitSystem(False)
    Dim loPage As Control = Page(Cementitious)
    ' The number is rewritten in lb/yd³ and its label follows, so the next switch does not convert
    ' it again.
    Assert.Equal("168.6", CType(Find(loPage, "txtSCM1Content"), TextBox).Text)
    Assert.Equal("lb/yd³", CType(Find(loPage, "lblSCM1ContentUnit"), Label).Text)
    Assert.Equal(169, Initial(SCM1))
  End Sub

  ' Blend shares that add to 90 % still fill the volume left by paste and air; they set only the
  ' split of the aggregate mass (here in metric, one cubic metre).
  <Fact>
  Public Sub BlendNotSummingTo100FillsTheVolume()
    moApp.Open(True)
    CType(Find(Page(Aggregates), "chkCustomBlending"), CheckBox).Checked = True
    Blend("60", "30")
    ' Row 3 holds the share total for the two aggregates, 60 + 30 = 90.
    Assert.Equal(90.0F, Number(Aggregates, "grdMain", 3, 4))
    Assert.Equal(1.0F, Initial(Total, VolumeCol), 3)
    ' Coarse to fine mass follows the shares, 60 / 30 = 2.
    Assert.Equal(2.0F, Initial(Coarse) / Initial(Fine), 2)
  End Sub

#End Region

End Class
