' Builds a multi-page PDF proportioning report for one project, saves it to a temporary file and
' opens it with the system's default handler. Print reuses one grid table for every section. For
' each section it resets the grid, suspends redraw, sets the width, columns and alignment, writes
' a fixed header row, appends tab-delimited rows from the project, autosizes, resumes redraw and
' then copies the grid into the PDF flow. Volume charts for the analysis sections are drawn into
' one reusable chart and embedded as bitmaps. The initial and refined analysis blocks appear only
' when the project's matching analyzed flags are set.
Option Explicit On
Option Strict Off

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.C1Zip
Imports System.Windows.Forms
Imports LORDATIX
Imports LORDATIX.PDF
Imports LORDATIX.Utility
Imports Compass.Common

''' <summary>
''' Holds only the report builder, so Print can be called without creating an instance; it keeps no
''' state between calls.
''' </summary>
Module Report

#Region " Methods - Public "
  ''' <summary>
  ''' Writes the whole report for aoProject and returns True once the PDF has been saved and
  ''' launched. Returns False, without building anything, when no temporary file path can be
  ''' obtained. The project's analysis results are only read here, never recalculated, so the caller
  ''' must run any analysis before printing.
  ''' </summary>
  Function Print(ByVal aoProject As Project) As Boolean

    ' One document, one grid holder and one chart are created per call and reused for every
    ' section; Reset calls between sections stop settings from the previous table carrying over.
    Dim oPDF As New PDFDocument(0.75F)
    Dim oTable As New PDFTable
    Dim oChart As New ChartEx
    Dim oImage As Image
    Dim psFullPath As String

    ' GetTempFile fills psFullPath by reference and reports success; the report is built only when
    ' it succeeds, because the same path is used at the end for saving and launching.
    If PDFDocument.GetTempFile("Proportioning", psFullPath) Then
      oPDF.AddPage(False)
      ' The title includes the application's version number, so reports made by different builds
      ' can be told apart.
      oPDF.AddParagraph("COMPASS Proportioning Report (" & Common.Globals.VersionNumber & ")", eStyle.Heading1)
      ' MoveDown advances the PDF's write position; each table and paragraph is placed after the
      ' previous one, so the order of these calls sets the layout.
      oPDF.MoveDown()
      oPDF.AddParagraph("Project Properties", eStyle.Heading2)

      ' SuspendRedraw pairs with ResumeRedraw at the end of each block so the grid does not
      ' re-layout after every cell change; all sizing happens once the content is complete.
      With oTable.GridEx
        .SuspendRedraw()
        .SetWidth(7.0F)
        .Cols.Count = 2
        ' With no fixed columns, only row 0 is treated as a header, so TextAlignFixed applies only
        ' to the header cells and TextAlign to the data cells.
        .Cols.Fixed = 0
        .Cols(0).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(1).TextAlignFixed = TextAlignEnum.LeftCenter
        .Cols(0).TextAlign = TextAlignEnum.RightTop
        .Cols(1).TextAlign = TextAlignEnum.LeftTop
        ' Seven rows is one header row plus six property rows; the SetCell calls below must fill
        ' exactly rows 1 to 6.
        .Rows.Count = 7
        .Rows.Fixed = 1

        .SetCell(0, 0, "Property")
        .SetCell(0, 1, "Value")
        ' Each property row shows the property's own display name and its formatted value, so
        ' labels follow whatever the Project object reports.
        .SetCell(1, 0, aoProject.UserName.Name)
        .SetCell(1, 1, aoProject.UserName.ToString)
        .SetCell(2, 0, aoProject.ProjectName.Name)
        .SetCell(2, 1, aoProject.ProjectName.ToString)
        .SetCell(3, 0, aoProject.ProjectID.Name)
        .SetCell(3, 1, aoProject.ProjectID.ToString)
        .SetCell(4, 0, aoProject.MixType.Name)
        .SetCell(4, 1, aoProject.MixType.ToString)
        .SetCell(5, 0, aoProject.MixID.Name)
        .SetCell(5, 1, aoProject.MixID.ToString)
        .SetCell(6, 0, aoProject.Comments.Name)
        .SetCell(6, 1, aoProject.Comments.ToString)
        .AutoSizeCol(0)
        ' After column 0 is fitted to its labels, column 1 takes the rest of the grid width: the
        ' grid width minus the right edge of column 0. For example, if the label column ends at
        ' 1.5 of 7.0 units, the value column becomes 5.5 wide and the table spans the full width.
        .Cols(1).Width = (.Width - .Cols(0).Right)
        ' Only the comments row is auto-sized in height, since it is the one free-text value
        ' likely to exceed a single line.
        .AutoSizeRow(6)
        .ResumeRedraw()
      End With

      oPDF.MoveDown()
      oPDF.AddTable(oTable.GridEx)
      oPDF.MoveDown()
      oPDF.AddParagraph("Mix Design Criteria", eStyle.Heading2)
      ' Reset clears the previous grid so the next table starts from empty columns, rows and
      ' alignment.
      oTable.Reset()
      With oTable.GridEx
        .SuspendRedraw()
        .SetWidth(7.0F)
        .Cols.Count = 3
        .Cols.Fixed = 0
        .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
        .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(2).TextAlignFixed = TextAlignEnum.LeftCenter
        .Cols(0).TextAlign = TextAlignEnum.LeftCenter
        .Cols(1).TextAlign = TextAlignEnum.RightCenter
        .Cols(2).TextAlign = TextAlignEnum.LeftCenter
        ' The grid starts with just the header row; data rows are appended with AddItem, so the
        ' row count grows with the conditions below.
        .Rows.Count = 1
        .Rows.Fixed = 1

        .SetCell(0, 0, "Property")
        .SetCell(0, 1, "Value")
        .SetCell(0, 2, "Unit")

        ' AddItem splits the string on tab characters into consecutive columns. The slump row
        ' takes its name and unit from Slump but its value from SlumpDefinitionItem.
        .AddItem(aoProject.Slump.Name & vbTab & _
                 aoProject.SlumpDefinitionItem.ToString & vbTab & _
                 aoProject.Slump.Unit.ToString)

        ' When compressive strength is estimated, two rows are listed (average strength and its
        ' deviation); otherwise a single user-defined strength row is listed. The table therefore
        ' has either 6 or 5 rows including the header, depending on the air branch as well.
        If aoProject.EstimateCompStrength.GetValue Then
          .AddItem(aoProject.AverageStrength.Name & vbTab & _
                   aoProject.AverageStrength.ToString & vbTab & _
                   aoProject.AverageStrength.Unit.ToString)
          .AddItem(aoProject.AverageStrengthDeviation.Name & vbTab & _
                   aoProject.AverageStrengthDeviation.ToString & vbTab & _
                   aoProject.AverageStrengthDeviation.Unit.ToString)
        Else
          .AddItem(aoProject.UserDefinedCompStrength.Name & vbTab & _
                   aoProject.UserDefinedCompStrength.ToString & vbTab & _
                   aoProject.UserDefinedCompStrength.Unit.ToString)
        End If

        ' A trailing tab with nothing after it leaves the Unit column empty for values that have
        ' no unit.
        .AddItem(aoProject.EntrainedAir.Name & vbTab & _
                 aoProject.EntrainedAir.ToString & vbTab)

        ' An estimated air content is reported by its exposure setting, which has no unit. A
        ' user-defined air content is reported as a value with its unit.
        If aoProject.EstimateAir.GetValue Then
          .AddItem(aoProject.AirExposure.Name & vbTab & _
                   aoProject.AirExposure.ToString & vbTab)
        Else
          .AddItem(aoProject.UserDefinedAir.Name & vbTab & _
                   aoProject.UserDefinedAir.ToString & vbTab & _
                   aoProject.UserDefinedAir.Unit.ToString)
        End If

        ' AutoSizeCols fits every column to its widest entry instead of stretching the table to
        ' the full width as the first table does.
        .AutoSizeCols()
        .ResumeRedraw()
      End With

      oPDF.MoveDown()
      oPDF.AddTable(oTable.GridEx)
      oPDF.MoveDown()
      oPDF.AddParagraph("Aggregates", eStyle.Heading2)
      oTable.Reset()

      With oTable.GridEx
        .SuspendRedraw()
        .SetWidth(7.0F)
        .Cols.Count = 3
        .Cols.Fixed = 0
        .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
        .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(2).TextAlignFixed = TextAlignEnum.LeftCenter
        .Cols(0).TextAlign = TextAlignEnum.LeftCenter
        .Cols(1).TextAlign = TextAlignEnum.RightCenter
        .Cols(2).TextAlign = TextAlignEnum.LeftCenter
        .Rows.Count = 1
        .Rows.Fixed = 1

        .SetCell(0, 0, "Property")
        .SetCell(0, 1, "Value")
        .SetCell(0, 2, "Unit")

        ' These rows mix coarse and fine aggregate properties in one list; the name column is
        ' fitted below, while the other columns keep their default widths.
        .AddItem(aoProject.CustomBlending.Name & vbTab & _
                 aoProject.CustomBlending.ToString & vbTab)

        .AddItem(aoProject.CoarseAggregate.MaximumSize.Name & vbTab & _
                 aoProject.CoarseAggregate.MaximumSize.ToString & vbTab)
        .AddItem(aoProject.CoarseAggregate.UnitWeightSSD.Name & vbTab & _
                 aoProject.CoarseAggregate.UnitWeightSSD.ToString & vbTab & _
                 aoProject.CoarseAggregate.UnitWeightSSD.Unit.ToString)
        .AddItem(aoProject.FineAggregate.FinenessModulus.Name & vbTab & _
                 aoProject.FineAggregate.FinenessModulus.ToString & vbTab)
        .AutoSizeCol(0)
        .ResumeRedraw()
      End With

      oPDF.MoveDown()
      oPDF.AddTable(oTable.GridEx)
      ' Move(0, 12) adds extra vertical space on top of MoveDown; the per-aggregate table that
      ' follows has no heading of its own and sits under the Aggregates section.
      oPDF.Move(0, 12)
      oTable.Reset()

      With oTable.GridEx
        .SuspendRedraw()
        .SetWidth(7.0F)
        ' Four columns: aggregate name, then specific gravity, moisture and absorption, all
        ' right-aligned so numbers line up.
        .Cols.Count = 4
        .Cols.Fixed = 0
        .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
        .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(2).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(3).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(0).TextAlign = TextAlignEnum.LeftCenter
        .Cols(1).TextAlign = TextAlignEnum.RightCenter
        .Cols(2).TextAlign = TextAlignEnum.RightCenter
        .Cols(3).TextAlign = TextAlignEnum.RightCenter
        .Rows.Count = 1
        .Rows.Fixed = 1

        .SetCell(0, 0, "Aggregate")
        .SetCell(0, 1, "Specific Gravity (SSD)")
        .SetCell(0, 2, "Moisture Content (%)")
        .SetCell(0, 3, "Absorption (%)")

        ' Coarse and fine aggregates are always listed; the third and fourth depend on the
        ' project's aggregate count.
        .AddItem(aoProject.CoarseAggregate.Name.ToString & vbTab & _
                 aoProject.CoarseAggregate.SpecificGravity.ToString & vbTab & _
                 aoProject.CoarseAggregate.MoistureContent.ToString & vbTab & _
                 aoProject.CoarseAggregate.Absorption.ToString)

        .AddItem(aoProject.FineAggregate.Name.ToString & vbTab & _
                 aoProject.FineAggregate.SpecificGravity.ToString & vbTab & _
                 aoProject.FineAggregate.MoistureContent.ToString & vbTab & _
                 aoProject.FineAggregate.Absorption.ToString)

        ' Rows are added in order, so with an aggregate count of 3 the table has header, coarse,
        ' fine and Aggregate3; with 4 it also has Aggregate4. Counts of 2 or less list only coarse
        ' and fine.
        If aoProject.AggregateCount.GetValue > 2 Then
          .AddItem(aoProject.Aggregate3.Name.ToString & vbTab & _
                   aoProject.Aggregate3.SpecificGravity.ToString & vbTab & _
                   aoProject.Aggregate3.MoistureContent.ToString & vbTab & _
                   aoProject.Aggregate3.Absorption.ToString)

        End If

        If aoProject.AggregateCount.GetValue > 3 Then
          .AddItem(aoProject.Aggregate4.Name.ToString & vbTab & _
                   aoProject.Aggregate4.SpecificGravity.ToString & vbTab & _
                   aoProject.Aggregate4.MoistureContent.ToString & vbTab & _
                   aoProject.Aggregate4.Absorption.ToString)
        End If

        .AutoSizeCols()
        .ResumeRedraw()
      End With

      oPDF.MoveDown()
      oPDF.AddTable(oTable.GridEx)
      oPDF.MoveDown()
      ' The cementitious section always shows cement specific gravity; supplementary materials
      ' follow as sub-sections only when enabled.
      oPDF.AddParagraph("Cementitious", eStyle.Heading2)
      oTable.Reset()

      With oTable.GridEx
        .SuspendRedraw()
        .SetWidth(7.0F)
        .Cols.Count = 2
        .Cols.Fixed = 0
        .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
        .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(0).TextAlign = TextAlignEnum.LeftCenter
        .Cols(1).TextAlign = TextAlignEnum.RightCenter
        .Rows.Count = 1
        .Rows.Fixed = 1

        .SetCell(0, 0, "Property")
        .SetCell(0, 1, "Value")
        ' A two-column table, so only name and value are joined with a tab.
        .AddItem(aoProject.CementSpecificGravity.Name & vbTab & _
                 aoProject.CementSpecificGravity.ToString)
        .AutoSizeCol(0)
        .ResumeRedraw()
      End With

      oPDF.MoveDown()
      oPDF.AddTable(oTable.GridEx)

      ' The first supplementary material gets its own Heading3 sub-section, titled with its name,
      ' only when its Enabled flag is set; when disabled nothing is written for it.
      If aoProject.SCM1.Enabled.GetValue Then
        oPDF.MoveDown()
        oPDF.AddParagraph(aoProject.SCM1.Name.ToString, eStyle.Heading3)
        oTable.Reset()

        With oTable.GridEx
          .SuspendRedraw()
          .SetWidth(7.0F)
          .Cols.Count = 3
          .Cols.Fixed = 0
          .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
          .Cols(2).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(0).TextAlign = TextAlignEnum.LeftCenter
          .Cols(1).TextAlign = TextAlignEnum.RightCenter
          .Cols(2).TextAlign = TextAlignEnum.LeftCenter
          .Rows.Count = 1
          .Rows.Fixed = 1

          .SetCell(0, 0, "Property")
          .SetCell(0, 1, "Value")
          .SetCell(0, 2, "Unit")

          ' The content unit comes from the material's separate ContentUnit property rather than
          ' from the Content value itself.
          .AddItem(aoProject.SCM1.Content.Name & vbTab & _
                   aoProject.SCM1.Content.ToString & vbTab & _
                   aoProject.SCM1.ContentUnit.ToString)

          ' Specific gravity has no unit, so the trailing tab leaves that cell empty.
          .AddItem(aoProject.SCM1.SpecificGravity.Name & vbTab & _
                   aoProject.SCM1.SpecificGravity.ToString & vbTab)

          .AutoSizeCols()
          .ResumeRedraw()
        End With

        oPDF.MoveDown()
        oPDF.AddTable(oTable.GridEx)
      End If

      ' Same layout as the first material, driven by the second material's own Enabled flag; the
      ' two checks are independent, so either, both or neither may appear.
      If aoProject.SCM2.Enabled.GetValue Then
        oPDF.MoveDown()
        oPDF.AddParagraph(aoProject.SCM2.Name.ToString, eStyle.Heading3)
        oTable.Reset()

        With oTable.GridEx
          .SuspendRedraw()
          .SetWidth(7.0F)
          .Cols.Count = 3
          .Cols.Fixed = 0
          .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
          .Cols(2).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(0).TextAlign = TextAlignEnum.LeftCenter
          .Cols(1).TextAlign = TextAlignEnum.RightCenter
          .Cols(2).TextAlign = TextAlignEnum.LeftCenter
          .Rows.Count = 1
          .Rows.Fixed = 1

          .SetCell(0, 0, "Property")
          .SetCell(0, 1, "Value")
          .SetCell(0, 2, "Unit")

          .AddItem(aoProject.SCM2.Content.Name & vbTab & _
                   aoProject.SCM2.Content.ToString & vbTab & _
                   aoProject.SCM2.ContentUnit.ToString)

          .AddItem(aoProject.SCM2.SpecificGravity.Name & vbTab & _
                   aoProject.SCM2.SpecificGravity.ToString & vbTab)

          .AutoSizeCols()
          .ResumeRedraw()
        End With

        oPDF.MoveDown()
        oPDF.AddTable(oTable.GridEx)
      End If

      ' Add page

      oPDF.AddPage(False)
      ' The Analysis heading is written on the new page even when no analysis has been run, in
      ' which case it stands alone.
      oPDF.AddParagraph("Analysis", eStyle.Heading2)

      ' Everything about the initial analysis, including the water adjustments, is skipped unless
      ' the project has been analyzed.
      If aoProject.Analyzed.GetValue Then
        oPDF.MoveDown()
        oPDF.AddParagraph("Initial Mix Proportions", eStyle.Heading3)
        oPDF.MoveDown()
        oPDF.AddParagraph("Characteristics based on conditions", eStyle.Heading5)
        oTable.Reset()

        With oTable.GridEx
          .SuspendRedraw()
          .SetWidth(7.0F)
          .Cols.Count = 3
          .Cols.Fixed = 0
          .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
          .Cols(2).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(0).TextAlign = TextAlignEnum.LeftCenter
          .Cols(1).TextAlign = TextAlignEnum.RightCenter
          .Cols(2).TextAlign = TextAlignEnum.LeftCenter
          .Rows.Count = 1
          .Rows.Fixed = 1

          .SetCell(0, 0, "Requirement")
          .SetCell(0, 1, "Value")
          .SetCell(0, 2, "Unit")

          ' Each requirement row reads from the initial analysis's Requirements, not from the
          ' project inputs above, so it shows the values the analysis actually worked with.
          .AddItem(aoProject.InitialAnalysis.Requirements.CompressiveStrength.Name & vbTab & _
                   aoProject.InitialAnalysis.Requirements.CompressiveStrength.ToString & vbTab & _
                   aoProject.InitialAnalysis.Requirements.CompressiveStrength.Unit.ToString)

          .AddItem(aoProject.InitialAnalysis.Requirements.Air.Name & vbTab & _
                   aoProject.InitialAnalysis.Requirements.Air.ToString & vbTab & _
                   aoProject.InitialAnalysis.Requirements.Air.Unit.ToString)

          .AddItem(aoProject.InitialAnalysis.Requirements.Slump.Name & vbTab & _
                   aoProject.InitialAnalysis.Requirements.Slump.ToString & vbTab & _
                   aoProject.InitialAnalysis.Requirements.Slump.Unit.ToString)

          ' Aggregate size and both ratio rows have no unit, so their Unit column is left blank.
          .AddItem(aoProject.InitialAnalysis.Requirements.AggregateSize.Name & vbTab & _
                   aoProject.InitialAnalysis.Requirements.AggregateSize.ToString & vbTab)

          .AddItem(aoProject.InitialAnalysis.Requirements.WaterCementRatio.Name & vbTab & _
                   aoProject.InitialAnalysis.Requirements.WaterCementRatio.ToString & vbTab)

          .AddItem(aoProject.InitialAnalysis.Requirements.WaterCementitiousRatio.Name & vbTab & _
                   aoProject.InitialAnalysis.Requirements.WaterCementitiousRatio.ToString & vbTab)

          .AddItem(aoProject.InitialAnalysis.Requirements.Paste.Name & vbTab & _
                   aoProject.InitialAnalysis.Requirements.Paste.ToString & vbTab & _
                   aoProject.InitialAnalysis.Requirements.Paste.Unit.ToString)

          .AddItem(aoProject.InitialAnalysis.Requirements.Mortar.Name & vbTab & _
                   aoProject.InitialAnalysis.Requirements.Mortar.ToString & vbTab & _
                   aoProject.InitialAnalysis.Requirements.Mortar.Unit.ToString)

          .AddItem(aoProject.InitialAnalysis.Requirements.FineCoarseRatio.Name & vbTab & _
                   aoProject.InitialAnalysis.Requirements.FineCoarseRatio.ToString & vbTab)

          .AddItem(aoProject.InitialAnalysis.Requirements.DesignYield.Name & vbTab & _
                   aoProject.InitialAnalysis.Requirements.DesignYield.ToString & vbTab & _
                   aoProject.InitialAnalysis.Requirements.DesignYield.Unit.ToString)

          .AutoSizeCols()
          .ResumeRedraw()
        End With

        oPDF.MoveDown()
        oPDF.AddTable(oTable.GridEx)
        ' The shared chart is reset and sized before the analysis draws into it, so nothing from
        ' an earlier chart remains.
        oChart.Reset()
        oChart.SetSize(4, 2)
        ' DrawVolumeChart fills the chart from the analysis, with access to the whole project; the
        ' chart must be populated before its image is taken.
        aoProject.InitialAnalysis.DrawVolumeChart(oChart, aoProject)
        oPDF.MoveDown()
        oPDF.Move(0, 12)
        ' The chart is converted to a bitmap image because the PDF receives an image, not a live
        ' chart.
        oImage = oChart.GetImage(Imaging.ImageFormat.Bmp)
        oPDF.AddImage(oImage, False)
        oPDF.MoveDown()
        oPDF.Move(0, 12)
        oPDF.AddParagraph("Recommended Mix Proportions (SSD)", eStyle.Heading5)
        oTable.Reset()

        With oTable.GridEx
          .SuspendRedraw()
          .SetWidth(7.0F)
          .Cols.Count = 4
          .Cols.Fixed = 0
          .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
          .Cols(2).TextAlignFixed = TextAlignEnum.RightCenter
          .Cols(3).TextAlignFixed = TextAlignEnum.RightCenter
          .Cols(0).TextAlign = TextAlignEnum.LeftCenter
          .Cols(1).TextAlign = TextAlignEnum.RightCenter
          .Cols(2).TextAlign = TextAlignEnum.RightCenter
          .Cols(3).TextAlign = TextAlignEnum.RightCenter
          .Rows.Count = 1
          .Rows.Fixed = 1

          .SetCell(0, 0, "Mix Component")
          ' The Mass and Volume headers take their unit labels from the Total entry of the
          ' analysis, so the header text follows the project's unit system.
          .SetCell(0, 1, "Mass " & aoProject.InitialAnalysis(ePropMixProportion.Total).Unit.ToString(True))
          .SetCell(0, 2, "Volume " & aoProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.Total).Unit.ToString(True))
          .SetCell(0, 3, "Volume (%)")

          ' Row order here is fixed and matters: header 0, water 1, cement 2, coarse 3, fine 4,
          ' aggregate 3 at 5, aggregate 4 at 6, air 7, first material 8, second material 9, total
          ' 10. The visibility settings below index rows by these positions.
          .AddItem("Water" & vbTab & _
                   aoProject.InitialAnalysis(ePropMixProportion.Water).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.Water).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolumePercent(ePropMixProportion.Water).ToString)

          .AddItem("Cement" & vbTab & _
                   aoProject.InitialAnalysis(ePropMixProportion.Cement).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.Cement).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolumePercent(ePropMixProportion.Cement).ToString)

          .AddItem(aoProject.CoarseAggregate.Name.ToString & vbTab & _
                   aoProject.InitialAnalysis(ePropMixProportion.CoarseAggregate).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.CoarseAggregate).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolumePercent(ePropMixProportion.CoarseAggregate).ToString)

          .AddItem(aoProject.FineAggregate.Name.ToString & vbTab & _
                   aoProject.InitialAnalysis(ePropMixProportion.FineAggregate).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.FineAggregate).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolumePercent(ePropMixProportion.FineAggregate).ToString)

          ' The third and fourth aggregate rows and both supplementary material rows are always
          ' added and later hidden when not in use, unlike the aggregate table above, which omits
          ' them. Keeping every row keeps the row indices stable.
          .AddItem(aoProject.Aggregate3.Name.ToString & vbTab & _
                   aoProject.InitialAnalysis(ePropMixProportion.Aggregate3).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.Aggregate3).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolumePercent(ePropMixProportion.Aggregate3).ToString)

          .AddItem(aoProject.Aggregate4.Name.ToString & vbTab & _
                   aoProject.InitialAnalysis(ePropMixProportion.Aggregate4).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.Aggregate4).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolumePercent(ePropMixProportion.Aggregate4).ToString)

          ' Air has volume but no mass, so its mass cell is the literal text N/A.
          .AddItem("Air" & vbTab & _
                   "N/A" & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.Air).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolumePercent(ePropMixProportion.Air).ToString)

          .AddItem(aoProject.SCM1.Name.ToString & vbTab & _
                   aoProject.InitialAnalysis(ePropMixProportion.SCM1).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.SCM1).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolumePercent(ePropMixProportion.SCM1).ToString)

          .AddItem(aoProject.SCM2.Name.ToString & vbTab & _
                   aoProject.InitialAnalysis(ePropMixProportion.SCM2).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.SCM2).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolumePercent(ePropMixProportion.SCM2).ToString)

          ' The total volume percentage is written as the fixed text 100.0 rather than read from
          ' the analysis.
          .AddItem("Total" & vbTab & _
                   aoProject.InitialAnalysis(ePropMixProportion.Total).ToString & vbTab & _
                   aoProject.InitialAnalysis.ProportionByVolume(ePropMixProportion.Total).ToString & vbTab & _
                   "100.0")

          ' Hiding rows by index depends on the AddItem order above: rows 5 and 6 are the extra
          ' aggregates and rows 8 and 9 the supplementary materials. With an aggregate count of 3
          ' and only the first material enabled, rows 6 and 9 are hidden.
          .Rows(5).Visible = aoProject.AggregateCount.GetValue > 2
          .Rows(6).Visible = aoProject.AggregateCount.GetValue > 3
          .Rows(8).Visible = aoProject.SCM1.Enabled.GetValue
          .Rows(9).Visible = aoProject.SCM2.Enabled.GetValue

          ' Columns are sized after the visibility changes, so autosizing happens with the hidden
          ' rows already set.
          .AutoSizeCols()
          .ResumeRedraw()


        End With

        oPDF.MoveDown()
        oPDF.AddTable(oTable.GridEx)
        oPDF.MoveDown()
        ' The water adjustment values come from the refined analysis object even though they are
        ' listed inside the initial analysis block.
        oPDF.AddParagraph("Water Adjustments (%)", eStyle.Heading2)
        oTable.Reset()

        ' This block only prepares the header; redraw stays suspended until rows are added in the
        ' next block and ResumeRedraw is called after it.
        With oTable.GridEx
          .SuspendRedraw()
          .SetWidth(7.0F)
          .Cols.Count = 2
          .Cols.Fixed = 0
          .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
          .Cols(0).TextAlign = TextAlignEnum.LeftCenter
          .Cols(1).TextAlign = TextAlignEnum.RightCenter
          .Rows.Count = 1
          .Rows.Fixed = 1

          .SetCell(0, 0, "Adjustment")
          .SetCell(0, 1, "Value")
        End With

        ' The With target changes to the water adjustments, so the grid has to be named explicitly
        ' when rows are added.
        With aoProject.RefinedAnalysis.WaterAdjustments


          ' Only adjustments with a nonzero value are listed, so a project with no adjustments
          ' shows only the final cumulative or suggested row.
          If .AggregateShapeTexture.GetValue <> 0 Then
            oTable.GridEx.AddItem(.AggregateShapeTexture.Name & vbTab & _
                                  .AggregateShapeTexture.ToString)
          End If

          If .AggregateGrading.GetValue <> 0 Then
            oTable.GridEx.AddItem(.AggregateGrading.Name & vbTab & _
                                  .AggregateGrading.ToString)
          End If

          If .AirEntrainment.GetValue <> 0 Then
            oTable.GridEx.AddItem(.AirEntrainment.Name & vbTab & _
                                  .AirEntrainment.ToString)
          End If

          ' Each water reducer row needs both its Enabled flag and a nonzero value; an enabled
          ' reducer with a zero adjustment is left out.
          If .NRWaterReducerEnabled.GetValue AndAlso .NRWaterReducer.GetValue <> 0 Then
            oTable.GridEx.AddItem(.NRWaterReducer.Name & vbTab & _
                                  .NRWaterReducer.ToString)
          End If

          If .MRWaterReducerEnabled.GetValue AndAlso .MRWaterReducer.GetValue <> 0 Then
            oTable.GridEx.AddItem(.MRWaterReducer.Name & vbTab & _
                                  .MRWaterReducer.ToString)
          End If

          If .HRWaterReducerEnabled.GetValue AndAlso .HRWaterReducer.GetValue <> 0 Then
            oTable.GridEx.AddItem(.HRWaterReducer.Name & vbTab & _
                                  .HRWaterReducer.ToString)
          End If

          If .SCM.GetValue <> 0 Then
            oTable.GridEx.AddItem(.SCM.Name & vbTab & _
                                  .SCM.ToString)
          End If

          If .OtherFactors.GetValue <> 0 Then
            oTable.GridEx.AddItem(.OtherFactors.Name & vbTab & _
                                  .OtherFactors.ToString)
          End If

          ' Exactly one summary row ends the table: the cumulative adjustment when it has been
          ' selected, otherwise the suggested one.
          If .CumulativeSelected.GetValue Then
            oTable.GridEx.AddItem(.Cumulative.Name & vbTab & _
                                  .Cumulative.ToString)
          Else
            oTable.GridEx.AddItem(.Suggested.Name & vbTab & _
                                  .Suggested.ToString)
          End If

        End With

        ' Autosizing and ResumeRedraw close the suspend started in the header block; leaving them
        ' out would leave the grid with redraw suspended when it is added to the PDF.
        oTable.GridEx.AutoSizeCols()
        oTable.GridEx.ResumeRedraw()

        oPDF.MoveDown()
        oPDF.AddTable(oTable.GridEx)
      End If

    Else
      ' Reached only when no temporary path could be obtained; nothing is saved or opened in that
      ' case.
      Return False
    End If

    ' The refined analysis section is checked separately from the initial one, so it can appear
    ' even when the initial analysis block was skipped; it always starts on a new page.
    If aoProject.AnalyzedRefined.GetValue Then
      oPDF.AddPage(False)
      oPDF.AddParagraph("Refined Analysis", eStyle.Heading2)
      oPDF.MoveDown()
      oPDF.AddParagraph("Mix Adjustments", eStyle.Heading3)
      oTable.Reset()
      With oTable.GridEx
        .SuspendRedraw()
        .SetWidth(7.0F)
        .Cols.Count = 3
        .Cols.Fixed = 0
        .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
        .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(2).TextAlignFixed = TextAlignEnum.LeftCenter
        .Cols(0).TextAlign = TextAlignEnum.LeftCenter
        .Cols(1).TextAlign = TextAlignEnum.RightCenter
        .Cols(2).TextAlign = TextAlignEnum.LeftCenter
        .Rows.Count = 1
        .Rows.Fixed = 1

        .SetCell(0, 0, "Adjustment")
        .SetCell(0, 1, "Value")
        .SetCell(0, 2, "Unit")

        ' Row order matters: header 0, moisture 1, batch size 2, adjustment type 3,
        ' water-cementitious ratio 4, cement 5. The visibility lines below use these indices.
        .AddItem(aoProject.RefinedAnalysis.Moisture.Name & vbTab & _
                 aoProject.RefinedAnalysis.Moisture.ToString & vbTab)

        .AddItem(aoProject.RefinedAnalysis.BatchSize.Name & vbTab & _
                 aoProject.RefinedAnalysis.BatchSize.ToString & vbTab & _
                 aoProject.RefinedAnalysis.BatchSize.Unit.ToString)

        .AddItem(aoProject.RefinedAnalysis.AdjustmentType.Name & vbTab & _
                 aoProject.RefinedAnalysis.AdjustmentType.ToString & vbTab)

        ' Both adjustment rows are always added; only the one matching the chosen adjustment type
        ' stays visible.
        .AddItem(aoProject.RefinedAnalysis.Adjustment(ePropMixAdjustment.WaterCementitiousRatio).Name & vbTab & _
                 aoProject.RefinedAnalysis.Adjustment(ePropMixAdjustment.WaterCementitiousRatio).ToString & vbTab)
        .AddItem(aoProject.RefinedAnalysis.Adjustment(ePropMixAdjustment.Cement).Name & vbTab & _
                 aoProject.RefinedAnalysis.Adjustment(ePropMixAdjustment.Cement).ToString & vbTab & _
                 aoProject.RefinedAnalysis.Adjustment(ePropMixAdjustment.Cement).Unit.ToString)

        ' If the adjustment type is the water-to-cementitious ratio, row 4 shows and row 5 hides;
        ' for a cementitious adjustment it is the other way round. Any other type hides both rows.
        .Rows(4).Visible = aoProject.RefinedAnalysis.AdjustmentType.GetValue = Enumerations.eMixAdjustment.WaterToCementitiousRatio
        .Rows(5).Visible = aoProject.RefinedAnalysis.AdjustmentType.GetValue = Enumerations.eMixAdjustment.Cementitious

        .AutoSizeCols()
        .ResumeRedraw()
      End With

      oPDF.MoveDown()
      oPDF.AddTable(oTable.GridEx)
      oPDF.MoveDown()
      oPDF.Move(0, 12)
      oPDF.AddParagraph("Characteristics based on conditions", eStyle.Heading5)
      oTable.Reset()
      With oTable.GridEx
        .SuspendRedraw()
        .SetWidth(7.0F)
        .Cols.Count = 3
        .Cols.Fixed = 0
        .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
        .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(2).TextAlignFixed = TextAlignEnum.LeftCenter
        .Cols(0).TextAlign = TextAlignEnum.LeftCenter
        .Cols(1).TextAlign = TextAlignEnum.RightCenter
        .Cols(2).TextAlign = TextAlignEnum.LeftCenter
        .Rows.Count = 1
        .Rows.Fixed = 1

        .SetCell(0, 0, "Requirement")
        .SetCell(0, 1, "Value")
        .SetCell(0, 2, "Unit")

        ' These requirements are read from the refined analysis, so they can differ from the
        ' initial analysis table on the previous page.
        .AddItem(aoProject.RefinedAnalysis.Requirements.CompressiveStrength.Name & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.CompressiveStrength.ToString & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.CompressiveStrength.Unit.ToString)

        .AddItem(aoProject.RefinedAnalysis.Requirements.Air.Name & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.Air.ToString & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.Air.Unit.ToString)

        .AddItem(aoProject.RefinedAnalysis.Requirements.Slump.Name & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.Slump.ToString & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.Slump.Unit.ToString)

        .AddItem(aoProject.RefinedAnalysis.Requirements.AggregateSize.Name & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.AggregateSize.ToString & vbTab)

        .AddItem(aoProject.RefinedAnalysis.Requirements.WaterCementRatio.Name & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.WaterCementRatio.ToString & vbTab)

        .AddItem(aoProject.RefinedAnalysis.Requirements.WaterCementitiousRatio.Name & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.WaterCementitiousRatio.ToString & vbTab)

        .AddItem(aoProject.RefinedAnalysis.Requirements.Paste.Name & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.Paste.ToString & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.Paste.Unit.ToString)

        .AddItem(aoProject.RefinedAnalysis.Requirements.Mortar.Name & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.Mortar.ToString & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.Mortar.Unit.ToString)

        .AddItem(aoProject.RefinedAnalysis.Requirements.FineCoarseRatio.Name & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.FineCoarseRatio.ToString & vbTab)

        .AddItem(aoProject.RefinedAnalysis.Requirements.DesignYield.Name & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.DesignYield.ToString & vbTab & _
                 aoProject.RefinedAnalysis.Requirements.DesignYield.Unit.ToString)

        .AutoSizeCols()
        .ResumeRedraw()
      End With

      oPDF.MoveDown()
      oPDF.AddTable(oTable.GridEx)
      oChart.Reset()
      oChart.SetSize(4, 2)
      ' The chart is reset and redrawn from the refined analysis, replacing the initial analysis
      ' chart that was already embedded as an image.
      aoProject.RefinedAnalysis.DrawVolumeChart(oChart, aoProject)
      oPDF.MoveDown()
      oPDF.Move(0, 12)
      oImage = oChart.GetImage(Imaging.ImageFormat.Bmp)
      oPDF.AddImage(oImage, False)
      oPDF.Move(0, 12)
      oPDF.MoveDown()

      ' The heading depends on the Moisture setting of the refined analysis: when it is set, the
      ' proportions are labelled as corrected for aggregate moisture, otherwise as saturated
      ' surface-dry.
      If aoProject.RefinedAnalysis.Moisture.GetValue Then
        oPDF.AddParagraph("Recommended Mix Proportions (Corrected for Aggregate Moisture)", eStyle.Heading5)
      Else
        oPDF.AddParagraph("Recommended Mix Proportions (SSD)", eStyle.Heading5)
      End If

      oTable.Reset()
      With oTable.GridEx
        .SuspendRedraw()
        .SetWidth(7.0F)
        .Cols.Count = 4
        .Cols.Fixed = 0
        .Cols(0).TextAlignFixed = TextAlignEnum.LeftCenter
        .Cols(1).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(2).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(3).TextAlignFixed = TextAlignEnum.RightCenter
        .Cols(0).TextAlign = TextAlignEnum.LeftCenter
        .Cols(1).TextAlign = TextAlignEnum.RightCenter
        .Cols(2).TextAlign = TextAlignEnum.RightCenter
        .Cols(3).TextAlign = TextAlignEnum.RightCenter
        .Rows.Count = 1
        .Rows.Fixed = 1

        .SetCell(0, 0, "Mix Component")
        ' As in the initial table, the unit labels in the Mass and Volume headers come from the
        ' Total entry, here of the refined analysis.
        .SetCell(0, 1, "Mass " & aoProject.RefinedAnalysis(ePropMixProportion.Total).Unit.ToString(True))
        .SetCell(0, 2, "Volume " & aoProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.Total).Unit.ToString(True))
        .SetCell(0, 3, "Volume (%)")

        ' The row order matches the initial proportions table (water, cement, coarse, fine,
        ' aggregate 3, aggregate 4, air, first material, second material, total), which the row
        ' indices below depend on.
        .AddItem("Water" & vbTab & _
                 aoProject.RefinedAnalysis(ePropMixProportion.Water).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.Water).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolumePercent(ePropMixProportion.Water).ToString)

        .AddItem("Cement" & vbTab & _
                 aoProject.RefinedAnalysis(ePropMixProportion.Cement).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.Cement).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolumePercent(ePropMixProportion.Cement).ToString)

        .AddItem(aoProject.CoarseAggregate.Name.ToString & vbTab & _
                 aoProject.RefinedAnalysis(ePropMixProportion.CoarseAggregate).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.CoarseAggregate).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolumePercent(ePropMixProportion.CoarseAggregate).ToString)

        .AddItem(aoProject.FineAggregate.Name.ToString & vbTab & _
                 aoProject.RefinedAnalysis(ePropMixProportion.FineAggregate).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.FineAggregate).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolumePercent(ePropMixProportion.FineAggregate).ToString)

        .AddItem(aoProject.Aggregate3.Name.ToString & vbTab & _
                 aoProject.RefinedAnalysis(ePropMixProportion.Aggregate3).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.Aggregate3).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolumePercent(ePropMixProportion.Aggregate3).ToString)

        .AddItem(aoProject.Aggregate4.Name.ToString & vbTab & _
                 aoProject.RefinedAnalysis(ePropMixProportion.Aggregate4).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.Aggregate4).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolumePercent(ePropMixProportion.Aggregate4).ToString)

        .AddItem("Air" & vbTab & _
                 "N/A" & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.Air).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolumePercent(ePropMixProportion.Air).ToString)

        .AddItem(aoProject.SCM1.Name.ToString & vbTab & _
                 aoProject.RefinedAnalysis(ePropMixProportion.SCM1).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.SCM1).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolumePercent(ePropMixProportion.SCM1).ToString)

        .AddItem(aoProject.SCM2.Name.ToString & vbTab & _
                 aoProject.RefinedAnalysis(ePropMixProportion.SCM2).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.SCM2).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolumePercent(ePropMixProportion.SCM2).ToString)

        .AddItem("Total" & vbTab & _
                 aoProject.RefinedAnalysis(ePropMixProportion.Total).ToString & vbTab & _
                 aoProject.RefinedAnalysis.ProportionByVolume(ePropMixProportion.Total).ToString & vbTab & _
                 "100.0")
        ' Visibility uses the same indices and conditions as the initial table, so the two
        ' proportion tables hide the same components for a given project.
        .Rows(5).Visible = aoProject.AggregateCount.GetValue > 2
        .Rows(6).Visible = aoProject.AggregateCount.GetValue > 3
        .Rows(8).Visible = aoProject.SCM1.Enabled.GetValue
        .Rows(9).Visible = aoProject.SCM2.Enabled.GetValue

        .AutoSizeCols()
        .ResumeRedraw()
      End With

      oPDF.MoveDown()
      oPDF.AddTable(oTable.GridEx)
    End If

    ' The document is written to the temporary path reserved at the start only after all sections
    ' have been added.
    oPDF.Save(psFullPath)
    ' Process.Start on a file path opens it with whatever application the system associates with
    ' PDF files; the report is not printed directly.
    System.Diagnostics.Process.Start(psFullPath)

    ' True means the file was saved and a launch was requested.
    Return True

  End Function

#End Region

End Module
