' Builds a PDF report of a project's performance-criteria inputs in a temporary file and opens it
' for viewing. Print asks GetFile for an unused temp path and then writes a series of headed
' sections, each a table. One PDFTable is reused for all the tables: its GridEx is reset, laid
' out, filled and appended with AddTable for each section in turn. Every table has one fixed
' header row, and each property row mostly shows a project field's Name and ToString, plus its
' Unit for measured quantities. Nothing reaches disk until Save, after which the file is launched
' with its default viewer.
Imports Compass.Common
Imports System.IO
Imports C1.Win.C1FlexGrid

Friend Module Report

#Region "Printing"
  ''' <summary>
  ''' Returns True only when GetFile supplies a path. Otherwise the function ends without a Return,
  ''' so Visual Basic yields the default False and no PDF is built. Exceptions from Save or
  ''' Process.Start are not caught here.
  ''' </summary>
  Public Function Print(ByVal aoProject As Project) As Boolean
    Dim oPDF As New LORDATIX.PDF.PDFDocument(0.75)
    ' This single table object backs every section. Later sections call Reset before reusing it,
    ' so the previous section's rows, columns and sizes do not carry over.
    Dim oPDFTable As New LORDATIX.PDF.PDFTable()
    Dim sFile As String
    If GetFile(sFile) Then
      With oPDF
        .AddPage(False)
        .AddParagraph("COMPASS Performance Criteria Report (" & Compass.Common.Globals.VersionNumber & ")", LORDATIX.PDF.eStyle.Title)
        .MoveDown()
        .AddParagraph("Project Properties", LORDATIX.PDF.eStyle.Heading1)
        Dim oGrid As LORDATIX.GridEx = oPDFTable.GridEx
        With oGrid
          ' SuspendRedraw and ResumeRedraw bracket each layout block so the grid does not repaint
          ' after every cell change. Every With block below keeps this pair balanced.
          .SuspendRedraw()
          .SetWidth(7)
          .Cols.Count = 2
          .Cols.Fixed = 0
          .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(0).TextAlign = TextAlignEnum.LeftTop
          .Cols(1).TextAlign = TextAlignEnum.LeftTop
          ' The row count must equal one header row plus the property rows written below. Adding a
          ' property without raising it makes the new Item index fall outside the grid.
          .Rows.Count = 5
          .Rows.Fixed = 1
          .Item(0, 0) = "Property"
          .Item(0, 1) = "Value"
          .Item(1, 0) = aoProject.UserName.Name
          .Item(1, 1) = aoProject.UserName.ToString
          .Item(2, 0) = aoProject.ProjectName.Name
          .Item(2, 1) = aoProject.ProjectName.ToString
          .Item(3, 0) = aoProject.ProjectID.Name
          .Item(3, 1) = aoProject.ProjectID.ToString
          .Item(4, 0) = aoProject.Comments.Name
          .Item(4, 1) = aoProject.Comments.ToString
          .AutoSizeCol(0)
          ' The last column takes whatever width remains after column 0's right edge, so the table
          ' spans exactly the width given to SetWidth.
          .Cols(1).Width = .Width - .Cols(0).Right
          ' Only the comments row is auto-sized in height, so free text longer than one line grows
          ' the row downward. It relies on the top alignment set for data cells.
          .AutoSizeRow(4)
          .ResumeRedraw()
        End With
        .MoveDown()
        .AddTable(oPDFTable.GridEx)

        .MoveDown()
        .AddParagraph("Pavement Design", LORDATIX.PDF.eStyle.Heading1)
        oPDFTable.Reset()
        oGrid = oPDFTable.GridEx
        With oGrid
          .SuspendRedraw()
          .SetWidth(4)
          .Cols.Count = 3
          .Cols.Fixed = 0
          .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
          .Cols(2).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(0).TextAlign = TextAlignEnum.LeftCenter
          .Cols(1).TextAlign = TextAlignEnum.RightCenter
          .Cols(2).TextAlign = TextAlignEnum.LeftCenter
          .Rows.Count = 10
          .Rows.Fixed = 1
          .Item(0, 0) = "Property"
          .Item(0, 1) = "Value"
          .Item(0, 2) = "Unit"
          .Item(1, 0) = "Project Type"
          ' The project type row is built from the JPCPProject flag rather than a field's Name:
          ' True prints "JPCP", anything else "CRCP". Its unit cell stays empty.
          If aoProject.JPCPProject.GetValue Then
            .Item(1, 1) = "JPCP"
          Else
            .Item(1, 1) = "CRCP"
          End If
          .Item(2, 0) = aoProject.Overlay.Name
          .Item(2, 1) = aoProject.Overlay.ToString
          .Item(3, 0) = aoProject.PatchRepair.Name
          .Item(3, 1) = aoProject.PatchRepair.ToString
          .Item(4, 0) = aoProject.ReinforcementType.Name
          .Item(4, 1) = aoProject.ReinforcementType.ToString
          .Item(5, 0) = aoProject.CoverDepth.Name
          .Item(5, 1) = aoProject.CoverDepth.ToString
          ' Only quantities that carry a unit fill the third column. Choice-type rows such as
          ' Overlay leave it blank.
          .Item(5, 2) = aoProject.CoverDepth.Unit.ToString
          .Item(6, 0) = aoProject.SlabThickness.Name
          .Item(6, 1) = aoProject.SlabThickness.ToString
          .Item(6, 2) = aoProject.SlabThickness.Unit.ToString
          .Item(7, 0) = aoProject.FaceSpacing.Name
          .Item(7, 1) = aoProject.FaceSpacing.ToString
          .Item(7, 2) = aoProject.FaceSpacing.Unit.ToString
          .Item(8, 0) = aoProject.BarSpacing.Name
          .Item(8, 1) = aoProject.BarSpacing.ToString
          .Item(8, 2) = aoProject.BarSpacing.Unit.ToString
          .Item(9, 0) = aoProject.ClearSpacing.Name
          .Item(9, 1) = aoProject.ClearSpacing.ToString
          .Item(9, 2) = aoProject.ClearSpacing.Unit.ToString
          ' Both label and value columns are sized to their content, and the unit column absorbs
          ' the rest of the table width.
          .AutoSizeCol(0)
          .AutoSizeCol(1)
          .Cols(2).Width = .Width - .Cols(1).Right
          .ResumeRedraw()
        End With
        .MoveDown()
        .AddTable(oPDFTable.GridEx)

        .MoveDown()
        .AddParagraph("Construction", LORDATIX.PDF.eStyle.Heading1)
        oPDFTable.Reset()
        oGrid = oPDFTable.GridEx
        With oGrid
          .SuspendRedraw()
          ' This section also clears the grid after Reset, wiping all content and styles before
          ' layout.
          .Clear(ClearFlags.All)
          .SetWidth(5)
          .Cols.Count = 3
          .Cols.Fixed = 0
          .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
          .Cols(2).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(0).TextAlign = TextAlignEnum.LeftCenter
          .Cols(1).TextAlign = TextAlignEnum.RightCenter
          .Cols(2).TextAlign = TextAlignEnum.LeftCenter
          .Rows.Count = 6
          .Rows.Fixed = 1
          .Item(0, 0) = "Property"
          .Item(0, 1) = "Value"
          .Item(0, 2) = "Unit"
          .Item(1, 0) = aoProject.FastTrackPaving.Name
          .Item(1, 1) = aoProject.FastTrackPaving.ToString
          .Item(2, 0) = aoProject.TransportationEquipment.Name
          .Item(2, 1) = aoProject.TransportationEquipment.ToString
          .Item(3, 0) = aoProject.TransportationDuration.Name
          .Item(3, 1) = aoProject.TransportationDuration.ToString
          .Item(3, 2) = aoProject.TransportationDuration.Unit.ToString
          .Item(4, 0) = aoProject.PlacementMethod.Name
          .Item(4, 1) = aoProject.PlacementMethod.ToString
          .Item(5, 0) = aoProject.CuringMethod.Name
          .Item(5, 1) = aoProject.CuringMethod.ToString
          .AutoSizeCol(0)
          .AutoSizeCol(1)
          .Cols(2).Width = .Width - .Cols(1).Right
          .ResumeRedraw()
        End With
        .MoveDown()
        .AddTable(oPDFTable.GridEx)

        .MoveDown()
        .AddParagraph("Environment", LORDATIX.PDF.eStyle.Heading1)
        .MoveDown()
        .AddParagraph("General", LORDATIX.PDF.eStyle.Heading2)
        oPDFTable.Reset()
        oGrid = oPDFTable.GridEx
        With oGrid
          .SuspendRedraw()
          .SetWidth(4)
          .Cols.Count = 2
          .Cols.Fixed = 0
          .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(0).TextAlign = TextAlignEnum.LeftCenter
          .Cols(1).TextAlign = TextAlignEnum.LeftCenter
          ' Four rows hold the header plus three environmental properties.
          .Rows.Count = 4
          .Rows.Fixed = 1
          .Item(0, 0) = "Property"
          .Item(0, 1) = "Value"
          .Item(1, 0) = aoProject.ASRSusceptibility.Name
          .Item(1, 1) = aoProject.ASRSusceptibility.ToString
          .Item(2, 0) = aoProject.AbrasiveEnvironment.Name
          .Item(2, 1) = aoProject.AbrasiveEnvironment.ToString
          .Item(3, 0) = aoProject.SulfateExposure.Name
          .Item(3, 1) = aoProject.SulfateExposure.ToString
          .AutoSizeCol(0)
          .AutoSizeCol(1)
          .Cols(1).Width = .Width - .Cols(0).Right
          .ResumeRedraw()
        End With
        .MoveDown()
        .AddTable(oPDFTable.GridEx)

        .MoveDown()
        .AddParagraph("Exposure Conditions", LORDATIX.PDF.eStyle.Heading3)
        oPDFTable.Reset()
        oGrid = oPDFTable.GridEx
        With oGrid
          .SuspendRedraw()
          .SetWidth(7)
          .Cols.Count = 2
          .Cols.Fixed = 0
          .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(0).TextAlign = TextAlignEnum.LeftCenter
          .Cols(1).TextAlign = TextAlignEnum.LeftCenter
          .Rows.Count = 5
          .Rows.Fixed = 1
          .Item(0, 0) = "Property"
          .Item(0, 1) = "Value"
          .Item(1, 0) = aoProject.ExposureWater.Name
          .Item(1, 1) = aoProject.ExposureWater.ToString
          .Item(2, 0) = aoProject.ExposureFreeze.Name
          .Item(2, 1) = aoProject.ExposureFreeze.ToString
          .Item(3, 0) = aoProject.ExposureDeicers.Name
          .Item(3, 1) = aoProject.ExposureDeicers.ToString
          .Item(4, 0) = aoProject.ExposureSeawater.Name
          .Item(4, 1) = aoProject.ExposureSeawater.ToString
          .AutoSizeCol(0)
          .Cols(1).Width = .Width - .Cols(0).Right
          .ResumeRedraw()
        End With
        .MoveDown()
        .AddTable(oPDFTable.GridEx)

        .MoveDown()
        .AddParagraph("Location", LORDATIX.PDF.eStyle.Heading2)
        oPDFTable.Reset()
        oGrid = oPDFTable.GridEx
        With oGrid
          .SuspendRedraw()
          .SetWidth(4)
          .Cols.Count = 3
          .Cols.Fixed = 0
          .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
          .Cols(2).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(0).TextAlign = TextAlignEnum.LeftCenter
          .Cols(1).TextAlign = TextAlignEnum.RightCenter
          .Cols(2).TextAlign = TextAlignEnum.LeftCenter
          .Rows.Count = 4
          .Rows.Fixed = 1
          .Item(0, 0) = "Property"
          .Item(0, 1) = "Value"
          .Item(0, 2) = "Unit"
          .Item(1, 0) = "Latitude"
          ' Latitude and longitude use the ToString overload taking True, while elevation uses the
          ' plain ToString and gets a unit cell.
          .Item(1, 1) = aoProject.Geography.VirtualStation.Location.Latitude.ToString(True)
          .Item(2, 0) = "Longitude"
          .Item(2, 1) = aoProject.Geography.VirtualStation.Location.Longitude.ToString(True)
          .Item(3, 0) = "Elevation"
          .Item(3, 1) = aoProject.Geography.VirtualStation.Location.Elevation.ToString
          .Item(3, 2) = aoProject.Geography.VirtualStation.Location.Elevation.Unit.ToString
          .AutoSizeCol(0)
          .AutoSizeCol(1)
          .Cols(2).Width = .Width - .Cols(1).Right
          .ResumeRedraw()
        End With
        .MoveDown()
        .AddTable(oPDFTable.GridEx)

        .MoveDown()
        .AddParagraph("Selected Stations", LORDATIX.PDF.eStyle.Heading3)
        oPDFTable.Reset()
        oGrid = oPDFTable.GridEx
        With oGrid
          .SuspendRedraw()
          ' Hides the grid's sort indicator so the sort applied below leaves no glyph in the
          ' printed header.
          .ShowSort = False
          .SetWidth(4)
          .Cols.Count = 2
          .Cols.Fixed = 0
          .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
          .Cols(0).TextAlign = TextAlignEnum.LeftCenter
          .Cols(1).TextAlign = TextAlignEnum.RightCenter
          ' With no selected stations this is just the header row, the loop adds nothing, and an
          ' empty table with headings is still printed.
          .Rows.Count = 1 + aoProject.Geography.Stations.SelectedItems.Length
          .Rows.Fixed = 1
          .Item(0, 0) = "City"
          .Item(0, 1) = "Weight (%)"
          ' Data rows start at index 1 because row 0 is the fixed header.
          Dim i As Integer = 1
          For Each loStation As Compass.Common.WeatherStation In aoProject.Geography.Stations.SelectedItems
            .Item(i, 0) = loStation.City.ToString & ", " & loStation.State.ToString
            .Item(i, 1) = loStation.Weight.ToString
            i += 1
          Next
          ' Orders the station rows by the Weight column, highest first; the fixed header row is
          ' not moved by the sort.
          .Sort(SortFlags.Descending, 1)
          .AutoSizeCol(0)
          .Cols(1).Width = .Width - .Cols(0).Right
          .ResumeRedraw()
        End With
        .MoveDown()
        .AddTable(oPDFTable.GridEx)

        ' Everything added so far is written to the chosen path in one step. The earlier AddTable
        ' and AddParagraph calls only build up the document in memory.
        .Save(sFile)

      End With
      ' Starting a process on a .pdf path opens it in whatever application the system associates
      ' with that extension.
      Diagnostics.Process.Start(sFile)
      Return True
    End If
  End Function
#End Region

#Region "Helper Functions"
  ''' <summary>
  ''' Reports the chosen full path through the ByRef argument and returns True. If no name is free,
  ''' it returns False and leaves asFile untouched.
  ''' </summary>
  Private Function GetFile(ByRef asFile As String) As Boolean
    ' Clears earlier reports from the temp directory first. With Directory.GetFiles each "?"
    ' matches zero or one character, so this covers the "00" to "99" names produced below.
    For Each lsFile As String In IO.Directory.GetFiles(IO.Path.GetTempPath, "Performance Criteria??.pdf")
      ' A failed delete, such as a report still open in a viewer, is ignored. That file stays
      ' behind and its number is simply skipped by the search below.
      Try
        IO.File.Delete(lsFile)
      Catch ex As Exception
      End Try
    Next
    ' The variable holds the bare temp directory until a free name is found, which is what lets
    ' the ".pdf" check below detect failure.
    Dim lsTempFile As String = IO.Path.GetTempPath
    ' Takes the lowest free two-digit suffix. For example, if "Performance Criteria00.pdf" could
    ' not be deleted and 01 is absent, the result is "Performance Criteria01.pdf".
    For i As Integer = 0 To 99
      If IO.File.Exists(Path.Combine(lsTempFile, "Performance Criteria" & i.ToString("00") & ".pdf")) = False Then
        lsTempFile = Path.Combine(lsTempFile, "Performance Criteria" & i.ToString("00") & ".pdf")
        Exit For
      End If
    Next
    ' When all 100 names exist, the variable is still the temp directory path, which does not end
    ' in ".pdf". The function then falls through and returns False.
    If lsTempFile.EndsWith(".pdf") Then
      asFile = lsTempFile
      Return True
    End If
  End Function
#End Region
End Module
