' DataTests.vb: the data jobs of Compass.Common (knowledge base, references, material categories,
' weather stations and climate estimate) run through Common's own code, reading the Data folder the
' build puts beside the test assembly (SQLite files opened through the OleDb stand-in in stubs/OleDb,
' the station picker stubs/native/TGF_WSP.c).
Imports System.Diagnostics
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Compass.Common

Public Class DataTests

  Public Sub New()
    TestData.UseProgramData()
  End Sub

  ' KnowledgeBase.Entries loads every entry, each section taken from the parent when its flag says so.
  <Fact>
  Public Sub KnowledgeBase_Entries_LoadWithInheritedSections()
    Dim loEntries As KBEntries = KnowledgeBase.Entries
    Assert.Equal(38, loEntries.Count)

    Dim lo10 As KBEntry = loEntries("10")
    Assert.Equal("Strength for low-volume pavements", lo10.Title)
    Assert.Equal(2, lo10.TestMethods.Length)
    Assert.Equal(1, lo10.TestMethods.Count(Function(t) t.Alternative))
    Assert.Contains("ASTM C39", lo10.TestMethods.First(Function(t) Not t.Alternative).ToString)

    ' 20 has its own recommendations and takes its test methods from 10.
    Dim lo20 As KBEntry = loEntries("20")
    Assert.Equal(lo10.TestMethods.Select(Function(t) t.ToString), lo20.TestMethods.Select(Function(t) t.ToString))
    Assert.Contains("4,000 psi", lo20.Recommendations(0).ToString)
    Assert.Equal(2, lo20.ProjectLevel.Value)

    ' 56 takes applications, effect, level, property, conditions and references from 52.
    Dim lo52 As KBEntry = loEntries("52"), lo56 As KBEntry = loEntries("56")
    Assert.Contains(eKBApplication.MaterialsSelection, lo56.Applications)
    Assert.Equal(lo52.References, lo56.References)
    Assert.Equal(126, lo56.KBProperty.ID)
    Assert.Equal(0, lo56.ProjectLevel.Value)
    Assert.Contains("slag cement", lo56.Recommendations(0).ToString)
    Assert.True(lo56.HasMaterial(34))

    ' A test method without a defined test keeps its own text; conditions carry their names.
    Assert.Contains(loEntries("11").TestMethods, Function(t) t.Alternative AndAlso t.ToString.StartsWith("Vibrating-slope"))
    Assert.Equal("Slipform placement", loEntries("11").Conditions(0).ToString)
  End Sub

  ' The start page's tip: always a materials-selection entry with text and references.
  <Fact>
  Public Sub KnowledgeBase_RandomEntry_IsMaterialsSelection()
    For i As Integer = 1 To 25
      Dim loEntry As KBEntry = KnowledgeBase.RandomEntry
      Assert.Contains(eKBApplication.MaterialsSelection, loEntry.Applications)
      Assert.True(loEntry.Recommendations.Length + loEntry.Observations.Length > 0)
      Assert.NotEmpty(loEntry.References)
    Next
  End Sub

  ' A key that is not in the knowledge base finds nothing; an application with no entries gives an empty list.
  <Fact>
  Public Sub KnowledgeBase_UnknownKey_FindsNothing()
    Assert.Null(KnowledgeBase.Entries("9999"))
    Assert.Empty(KnowledgeBase.Entries.Items(eKBApplication.Gradation))
    Assert.Equal(28, KnowledgeBase.Entries.Items(eKBApplication.Performance).Length)
  End Sub

  <Fact>
  Public Sub References_ToText_And_ToRichText_RenderAReference()
    Const lsExpected As String = """Integrated Materials and Construction Practices for Concrete Pavement: A State-of-the-Practice Manual."", USA, Federal Highway Administration, 2006 (https://www.fhwa.dot.gov/pavement/concrete/)."
    Assert.Equal(lsExpected, References.ToText(1))
    Assert.Equal("""Guide to Evaluation of Sulfate Attack on Concrete."".", References.ToText(7))
    Using loBox As New RichTextBox()
      References.ToRichText(loBox, 1)
      Assert.Equal(lsExpected, loBox.Text)
    End Using
  End Sub

  <Fact>
  Public Sub References_ToPDF_WritesTheReference()
    Dim loPDF As New LORDATIX.PDF.PDFDocument(0.75F)
    loPDF.AddPage()
    References.ToPDF(8, loPDF)
    Dim lsText As String = PdfText(loPDF)
    Assert.Contains("8 - Alkali-Silica Reactivity Field Identification Handbook", lsText)
    Assert.Contains("Transportation Research Board, 2003.", lsText)
  End Sub

  <Fact>
  Public Sub KBEntry_ToPDF_WritesTheEntry()
    Dim loPDF As New LORDATIX.PDF.PDFDocument(0.75F)
    loPDF.AddPage()
    KnowledgeBase.Entries("21").ToPDF(loPDF)
    Dim lsText As String = PdfText(loPDF)
    Assert.Contains("Air-void system for freeze-thaw durability", lsText)
    Assert.Contains("Target 6 percent total air", lsText)
    Assert.Contains("ASTM C231", lsText)
    Assert.Contains("ASTM C457", lsText)
    Assert.Contains("Guide to Durable Concrete", lsText)
  End Sub

  ' KBMaterialCategories (Friend constructor, no caller in the program) lists the category-2 groups of
  ' a category-1 category with their materials, from Data/knobs.mdb.
  <Fact>
  Public Sub KBMaterialCategories_ListsTheCategoriesOfALevel1Category()
    Dim loCategories As KBMaterialCategories = CType(Activator.CreateInstance(GetType(KBMaterialCategories),
      BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing,
      New Object() {eKBMaterialCategory1.Admixture}, Nothing), KBMaterialCategories)
    Assert.Equal("Admixtures", loCategories.Name)
    Assert.Equal(2, loCategories.Count)
    Dim loChemical As KBMaterialCategory = loCategories(eKBMaterialCategory2.ChemicalAdmixtures)
    Assert.Equal("Chemical admixtures", loChemical.Name)
    Assert.Equal(5, loChemical.Materials.Length)
    Assert.Equal("Set-accelerating admixture", loChemical(41).Name)
    Assert.Equal(5, loCategories(eKBMaterialCategory2.AirEntrainingAdmixtures).Materials.Length)
  End Sub

  ' Geography: stations from WeatherStations.mdb, SelectLocation through the native picker, and the
  ' climate estimate as the weighted sum of the selected stations' series (the same when repeated).
  <Fact>
  Public Sub Geography_SelectLocation_And_EstimateClimate()
    Dim loGeo As New Geography(NewGeographyNode())
    Assert.Equal(11, loGeo.Stations.Count)
    Dim loDenver As WeatherStation = loGeo.Stations("03017")
    Assert.Equal("Denver", loDenver.City.GetValue)
    Assert.Equal(5434.0F, loDenver.Location.Elevation.GetValue(LORDATIX.Units.eUnit.foot), 1)
    Assert.Equal(-104, loDenver.Location.Longitude.Degrees.GetValue)

    ' Central Kansas: between Denver, Minneapolis, Chicago, Houston.
    Assert.True(loGeo.SelectLocation(38.5, -98.0))
    Dim loSelected() As WeatherStation = loGeo.Stations.SelectedItems
    Assert.InRange(loSelected.Length, 2, 10)
    Near(100.0, loSelected.Sum(Function(s) CDbl(s.Weight.GetValue)), 0.001)
    Dim lfElevation As Double = loSelected.Sum(Function(s) s.Weight.GetValue / 100.0 * s.Location.Elevation.GetValue(LORDATIX.Units.eUnit.foot))
    Near(lfElevation, loGeo.VirtualStation.Location.Elevation.GetValue(LORDATIX.Units.eUnit.foot), 1.0)
    Assert.True(loSelected.All(Function(s) s.AirTemperature.GetValues.Length = 8784))

    Dim lfHourly() As Single = CType(loGeo.VirtualStation.AirTemperature.GetValues.Clone, Single())
    Dim lfDailyHigh() As Single = CType(loGeo.VirtualStation.DailyHighTemperature.GetValues.Clone, Single())
    For Each liHour As Integer In New Integer() {0, 12, 4000, 8783}
      Dim lfSum As Double = loSelected.Sum(Function(s) s.Weight.GetValue / 100.0 * s.AirTemperature.GetValue(liHour))
      Near(lfSum, lfHourly(liHour), 0.01)
    Next
    For Each liDay As Integer In New Integer() {0, 180, 365}
      Dim lfSum As Double = loSelected.Sum(Function(s) s.Weight.GetValue / 100.0 * s.DailyHighTemperature.GetValue(liDay))
      Near(lfSum, lfDailyHigh(liDay), 0.01)
      Dim lfHum As Double = loSelected.Sum(Function(s) s.Weight.GetValue / 100.0 * s.DailyAverageHumidity.GetValue(liDay))
      Near(lfHum, loGeo.VirtualStation.DailyAverageHumidity.GetValue(liDay), 0.01)
    Next
    ' Summer is warmer than winter at this site.
    Assert.True(lfDailyHigh(190) > lfDailyHigh(15) + 20)

    ' A second estimate gives the same series.
    loGeo.EstimateClimate(eClimateData.All)
    Assert.Equal(lfHourly, loGeo.VirtualStation.AirTemperature.GetValues)
    Assert.Equal(lfDailyHigh, loGeo.VirtualStation.DailyHighTemperature.GetValues)

    ' Other sites pick other stations, and the climate differs.
    Assert.True(loGeo.SelectLocation(26.0, -80.5))
    Assert.Contains(loGeo.Stations.SelectedItems, Function(s) s.Key = "12839")
    Assert.True(loGeo.VirtualStation.DailyHighTemperature.GetValue(15) > lfDailyHigh(15) + 20)
  End Sub

  Private Shared Sub Near(ByVal afExpected As Double, ByVal afActual As Double, ByVal afTolerance As Double)
    Assert.InRange(afActual, afExpected - afTolerance, afExpected + afTolerance)
  End Sub

  ''' <summary>A Geography node for a new project: the virtual station is a copy of Common's blank
  ''' station template, and no station is selected yet.</summary>
  Private Shared Function NewGeographyNode() As Xml.XmlNode
    Dim loBlank As New Xml.XmlDocument
    Using loStream As IO.Stream = GetType(Geography).Assembly.GetManifestResourceStream("Compass.Common.Blank.xml")
      loBlank.Load(loStream)
    End Using
    Dim loDoc As New Xml.XmlDocument
    loDoc.LoadXml("<Geography><VirtualStation/><SelectedStations/></Geography>")
    Dim loVirtual As Xml.XmlNode = loDoc.DocumentElement.SelectSingleNode("VirtualStation")
    For Each loChild As Xml.XmlNode In loBlank.SelectSingleNode("Blank/WeatherStation").ChildNodes
      loVirtual.AppendChild(loDoc.ImportNode(loChild, True))
    Next
    Return loDoc.DocumentElement
  End Function

  ''' <summary>Saves the document and reads its text back through pdftotext.</summary>
  Private Shared Function PdfText(ByVal aoPDF As LORDATIX.PDF.PDFDocument) As String
    Dim lsFile As String = IO.Path.Combine(IO.Path.GetTempPath, "CompassDataTest" & Guid.NewGuid.ToString("N") & ".pdf")
    aoPDF.Save(lsFile)
    Try
      Return System.Text.RegularExpressions.Regex.Replace(PdfToText(lsFile, "-raw "), "\s+", " ")
    Finally
      IO.File.Delete(lsFile)
    End Try
  End Function

End Class
