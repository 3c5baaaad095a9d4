'''----------------------------------------------------------------------------
''' Project:  Compass
''' Module:   Report
''' 
''' <summary>
''' Report Generation Module
''' </summary>
'''----------------------------------------------------------------------------
Friend Module Report

#Region "Constants"

  'Print Margin Constant
  Private Const mcfMargin As Single = 3 / 4

#End Region  'Constants

#Region "Public Methods"

  '''--------------------------------------------------------------------------
  ''' <summary>
  '''  Creates the project report as a PDF file and opens it
  ''' </summary>
  '''--------------------------------------------------------------------------
  Public Function Print(ByVal aoProject As Project) As Boolean

    'Create a PDF document
    Dim oPDF As New LORDATIX.PDF.PDFDocument(mcfMargin)

    'Get a PDF table to use
    Dim oPDFTable As New LORDATIX.PDF.PDFTable

    'Get a temporary file
    Dim sPDFFile As String

    ' GetTempFile returns whether a temporary path could be obtained and passes that path back
    ' through sPDFFile. The whole report is built, saved and opened only when it returns True.
    ' Otherwise Print returns False and no document is saved.
    If LORDATIX.PDF.PDFDocument.GetTempFile("Optimization", sPDFFile) Then

      'Add a page
      With oPDF
        ' Sections are added in a fixed order: project properties, trial batch materials, trial
        ' batch analysis, mix design criteria, virtual batches and optimization. Each later
        ' section is printed only when the project flag it depends on is set.
        .AddPage()

        'Add title
        .AddParagraph("COMPASS Optimization Report (" & _
          Common.Globals.VersionNumber & ")", LORDATIX.PDF.eStyle.Title)

        'Add Summary
        .MoveDown()
        ' All tables in this method share the single oPDFTable. Its grid is filled, rendered by
        ' AddTable, and then reset before the next table is built.
        .AddParagraph("Project Properties", LORDATIX.PDF.eStyle.Heading1)

        'Set the grid
        With oPDFTable.GridEx
          ' SuspendRedraw and the matching ResumeRedraw bracket every grid build in this module,
          ' so the grid is not redrawn after each cell or column change.
          .SuspendRedraw()
          ' The properties table is given the widest layout of the first page, 7, so the free-text
          ' comments have room in the value column.
          .SetWidth(7)
          .Cols.Count = 2
          .Cols.Fixed = 0

          .Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
          .Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

          .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightTop
          .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftTop

          ' There is one header row plus one row each for user name, project name, project ID and
          ' comments, giving 5 rows.
          .Rows.Count = 4 + 1
          .Rows.Fixed = 1
          .Item(0, 0) = "Property"
          .Item(0, 1) = "Value"

          ' Each property row takes its label from the property's Name and its cell text from
          ' ToString. A renamed property therefore changes the report label without any change
          ' here.
          .Item(1, 0) = aoProject.UserName.Name
          .Item(1, 1) = aoProject.UserName.ToString

          .Item(2, 0) = aoProject.ProjectName.Name
          .Item(2, 1) = aoProject.ProjectName.ToString

          .Item(3, 0) = aoProject.ProjectID.Name
          .Item(3, 1) = aoProject.ProjectID.ToString

          .Item(4, 0) = aoProject.Comments.Name
          .Item(4, 1) = aoProject.Comments.ToString()

          ' Column 0 shrinks to its widest label, and column 1 takes whatever width is left. For
          ' example, if the grid is W wide and column 0 ends at R, column 1 becomes W - R, so the
          ' two columns together fill the table exactly.
          .AutoSizeCol(0)
          .Cols(1).Width = .Width - .Cols(0).Right

          ' Only the comments row is resized, so its height follows the length of its text. The
          ' other rows keep their default height.
          .AutoSizeRow(4)
          .ResumeRedraw()
        End With

        'Add properties
        .MoveDown()
        ' AddTable renders the grid's current contents at the current position. After that the
        ' grid can be reset and reused without changing what was already placed on the page.
        .AddTable(oPDFTable.GridEx)

        .MoveDown()
        .AddParagraph("Trial Batches - Materials", LORDATIX.PDF.eStyle.Heading1)

        ' Each selected input factor gets its own Heading2 paragraph followed by its own small
        ' table.
        For Each oInputFactor As InputFactor In aoProject.InputFactors.SelectedItems
          .MoveDown()
          .AddParagraph(oInputFactor.Name.ToString, LORDATIX.PDF.eStyle.Heading2)

          'Add the table
          oPDFTable.Reset()
          With oPDFTable.GridEx
            .SuspendRedraw()
            ' The per-factor tables are narrower, at width 4, because they hold only a few short
            ' property rows.
            .SetWidth(4)
            .Cols.Count = 3
            .Cols.Fixed = 0

            .Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

            .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

            ' Air content factors get only the header, type and range rows.
            ' Other types also get specific gravity and cost rows.
            If oInputFactor.Type.GetValue = eFactorType.AirContent Then
              .Rows.Count = 3
            Else
              .Rows.Count = 5
            End If
            .Rows.Fixed = 1
            .Item(0, 0) = "Property"
            .Item(0, 1) = "Value"
            .Item(0, 2) = "Unit"

            .Item(1, 0) = "Type"
            .Item(1, 1) = oInputFactor.Type.ToString
            .Item(1, 2) = ""
            .Item(2, 0) = "Range"
            ' A fixed factor shows its single fixed value. Otherwise the range is written as
            ' "minimum to maximum", for example Minimum 10 and Maximum 20 give "10 to 20".
            If oInputFactor.Fixed.GetValue Then
              .Item(2, 1) = oInputFactor.FixedValue.ToString
            Else
              .Item(2, 1) = oInputFactor.Minimum.ToString & _
                " to " & oInputFactor.Maximum.ToString
            End If
            ' The unit cell of the range row depends on the factor type. Types not listed here,
            ' such as the water ratio types, leave that cell unassigned.
            Select Case oInputFactor.Type.GetValue
              Case eFactorType.Aggregate, eFactorType.Fiber
                .Item(2, 2) = oInputFactor.AggregateUnit.DefinitionItem.ToString
              Case eFactorType.Admixture
                .Item(2, 2) = oInputFactor.FixedValue.Unit.ToString
              Case eFactorType.SCM
                .Item(2, 2) = "% Cement Mass Replacement"
              Case eFactorType.AirContent
                .Item(2, 2) = "%"
            End Select

            ' This tests the row count chosen above rather than the factor type again, so the
            ' specific gravity and cost rows are written exactly when space was made for them.
            If .Rows.Count = 5 Then
              .Item(3, 0) = oInputFactor.SpecificGravity.Name
              .Item(3, 1) = oInputFactor.SpecificGravity.ToString
              .Item(3, 2) = ""

              .Item(4, 0) = oInputFactor.Cost.Name
              .Item(4, 1) = oInputFactor.Cost.ToString
              .Item(4, 2) = oInputFactor.Cost.Unit.ToString
            End If

            ' Auto-sizing is limited to columns 0 through 1 with no extra space added.
            .AutoSizeCols(0, 1, 0)

            .ResumeRedraw()
          End With
          .MoveDown()
          .AddTable(oPDFTable.GridEx)
        Next

        'Add analysis
        If aoProject.TrialBatchesCreated.GetValue Then _
         PrintTrialBatchAnalysis(aoProject, oPDF)

        'Create a new page
        If aoProject.Optimization.Criteria.SelectedItems.Length > 0 Then
          ' Mix design criteria always start on a new page, and only when at least one criterion
          ' is selected.
          .AddPage()
          PrintMDC(aoProject, oPDF)
        End If

        'Add batching
        If aoProject.Optimization.VirtualBatchesCreated.GetValue Then
          ' The virtual batches section follows the criteria on the same flow, after a vertical
          ' gap rather than a page break.
          .MoveDown()
          PrintVirtualBatches(aoProject, oPDF)
        End If

        'Add optimization
        If aoProject.Optimization.Optimized.GetValue Then _
         PrintOptimization(aoProject, oPDF)

        'Save the file
        .Save(sPDFFile)

      End With

      'Start the PDF
      Process.Start(sPDFFile)

      'Return success
      Return True
    End If

    'If we got here, exit with failure
    Return False
  End Function

#End Region  'Public Methods

#Region "Private Methods"

  '''------------------------------------------------------------------------
  ''' <summary>
  '''  Prints the MDC components to a report
  ''' </summary>
  '''------------------------------------------------------------------------
  Private Sub PrintMDC(ByVal aoProject As Project, _
                       ByVal aoPDF As LORDATIX.PDF.PDFDocument)

    ' ii counts the criteria already printed. It drives the paging rule below, which puts two
    ' criteria on each page.
    Dim ii As Integer
    ' One chart object serves every criterion. It is reset before each drawing so that no series
    ' carry over from the previous criterion.
    Dim oChart As New LORDATIX.ChartEx
    Dim oPDFTable As New LORDATIX.PDF.PDFTable

    'Loop through each one
    With aoPDF
      ' This heading follows the AddPage call made by Print, so the first criterion appears on
      ' that same page.
      .AddParagraph("Mix Optimization - Mix Design Criteria", LORDATIX.PDF.eStyle.Heading1)

      For Each oCriterion As Criterion In aoProject.Optimization.Criteria.SelectedItems
        ' Trace of the paging rule: ii = 0 and ii = 1 only move down, ii = 2 starts a new page, ii
        ' = 3 moves down, and ii = 4 starts another page. The result is two criteria per page.
        If ii > 0 AndAlso ii Mod 2 = 0 Then
          .AddPage()
        Else
          .MoveDown()
        End If
        ' User-defined criteria are titled with their own name, while built-in criteria use the
        ' type's text. Both titles append the source in parentheses.
        If oCriterion.Type.GetValue = eCriterionType.UserDefined Then
          .AddParagraph(oCriterion.UserDefinedName.ToString & " (" & _
                        oCriterion.Source.ToString & ")", LORDATIX.PDF.eStyle.Heading2)
        Else
          .AddParagraph(oCriterion.Type.ToString & " (" & _
                        oCriterion.Source.ToString & ")", LORDATIX.PDF.eStyle.Heading2)
        End If

        'Create a table for the desirability function values
        oPDFTable.Reset()
        With oPDFTable.GridEx
          .SuspendRedraw()
          .SetWidth(3)
          .Cols.Count = 2
          .Cols.Fixed = 0

          .Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
          .Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

          .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
          .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

          ' There is one header row plus one row per desirability point, so 3 points give 4 rows.
          .Rows.Count = 1 + oCriterion.DesirabilityNumPoints.GetValue
          .Rows.Fixed = 1

          ' The unit is appended to the Value header only when the X values carry units.
          If oCriterion.DesirabilityX.HasUnits Then
            .Item(0, 0) = "Value " & oCriterion.DesirabilityX.Unit.ToString(True)
          Else
            .Item(0, 0) = "Value"
          End If
          .Item(0, 1) = "Desirability"

          For kk As Integer = 1 To oCriterion.DesirabilityNumPoints.GetValue
            ' Grid row kk shows array element kk - 1, because row 0 is the header. For example,
            ' row 1 shows element 0.
            .Item(kk, 0) = oCriterion.DesirabilityX.ToString(kk - 1)
            .Item(kk, 1) = oCriterion.DesirabilityY.ToString(kk - 1)
          Next kk

          .AutoSizeCols()

          .ResumeRedraw()
        End With
        .MoveDown()
        .AddTable(oPDFTable.GridEx)

        'Add the table
        oPDFTable.Reset()
        With oPDFTable.GridEx
          .SuspendRedraw()
          .SetWidth(4)
          .Cols.Count = 3
          .Cols.Fixed = 0

          .Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
          .Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
          .Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

          .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
          .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
          .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

          ' Only the header row is created here. The rows below are appended with AddItem, and
          ' each tab in the string moves the text into the next column.
          .Rows.Count = 1
          .Rows.Fixed = 1
          .Item(0, 0) = "Property"
          .Item(0, 1) = "Value"
          .Item(0, 2) = "Unit"

          ' The weight row has only a name and a value, so its Unit cell stays empty.
          .AddItem(oCriterion.Weight.Name & vbTab & oCriterion.Weight.ToString)

          If oCriterion.CriterionType = eCriterionType.Slump Then
            .AddItem(oCriterion.SlumpMaxAggSize.Name & vbTab & _
              oCriterion.SlumpMaxAggSize.ToString)

          ElseIf oCriterion.CriterionType = eCriterionType.Strength Then
            .AddItem(oCriterion.StrengthType.Name & vbTab & _
              oCriterion.StrengthType.ToString)
            .AddItem(oCriterion.StrengthAge.Name & vbTab & _
              oCriterion.StrengthAge.ToString & vbTab & "days")
            ' Strength test rows appear only once trial batches exist. The test value row is added
            ' only when a test batch ID greater than 0 is set.
            If aoProject.TrialBatchesCreated.GetValue Then
              .AddItem(oCriterion.StrengthTestBatchID.Name & vbTab & _
                oCriterion.StrengthTestBatchID.ToString)
              If oCriterion.StrengthTestBatchID.GetValue > 0 Then
                .AddItem(oCriterion.StrengthTestValue.Name & vbTab & _
                  oCriterion.StrengthTestValue.ToString & vbTab & _
                  oCriterion.StrengthTestValue.Unit.ToString)
              End If
            End If

          End If

          .AutoSizeCols()

          .ResumeRedraw()
        End With

        'Move right
        .Move(216, 0)
        ' This property table is placed beside the desirability table, offset to the right by the
        ' Move just above. The matching Move back at the end of the loop returns the position to
        ' the left margin for the next criterion.
        .AddTable(oPDFTable.GridEx)

        'Add the desirability chart
        oChart.Reset()
        ' The chart is sized 4 by 3 and then filled by the criterion's own DrawDesirabilityChart
        ' method.
        oChart.SetSize(4, 3)
        oCriterion.DrawDesirabilityChart(oChart)

        .MoveDown()
        ' The extra downward offset of 12 separates the chart from the tables above it.
        .Move(0, 12)
        .AddChart(oChart, True)

        'Move back
        .Move(-216, 0)

        'Increment
        ii += 1
      Next 'oCriterion
    End With
  End Sub

  '''------------------------------------------------------------------------
  ''' <summary>
  '''  Prints the optimization analysis to a report
  ''' </summary>
  '''------------------------------------------------------------------------
  Private Sub PrintOptimization(ByVal aoProject As Project, _
                                ByVal aoPDF As LORDATIX.PDF.PDFDocument)

    ' bFirst separates the first model fit criterion, which stays on the Model Fit page, from the
    ' later ones, which each start a new page.
    Dim bFirst As Boolean
    Dim iii, jjj As Integer
    ' iStep is the grid row for the current mix. It starts at 1 because row 0 holds the column
    ' captions.
    Dim iStep As Integer = 1
    Dim oChart As New LORDATIX.ChartEx
    Dim oMixComponent As MixComponent
    Dim oBatch As Batch
    Dim oPDFTable As New LORDATIX.PDF.PDFTable

    'Add a page
    aoPDF.AddPage(True)
    aoPDF.AddParagraph("Mix Optimization - Analysis", LORDATIX.PDF.eStyle.Heading1)

    'Create the table
    ' With no qualified mix the headers come from trial batch 0, which has the same components.
    If aoProject.Optimization.Mixes.Length > 0 Then
      oBatch = aoProject.Optimization.Mixes(0)
    Else
      oBatch = aoProject.Batches(0)
    End If

    ' The gravimetric table's columns are Mix ID, Desirability, one column per component, Total
    ' and Total Cost.
    aoPDF.AddParagraph("Gravimetric", LORDATIX.PDF.eStyle.Heading2)
    Dim sUnit As String
    oPDFTable.Reset()
    With oPDFTable.GridEx
      .SuspendRedraw()
      .SetWidth(9.5F)
      .Cols.Count = 2
      ' Column 0, Mix ID, is fixed. Desirability and the component columns are normal cells.
      .Cols.Fixed = 1

      ' There is one row per optimized mix. With no mixes the table has only its header row.
      .Rows.Count = 1 + aoProject.Optimization.Mixes.Length
      .Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightTop
      .Styles.Normal.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

      .Cols(0).Caption = "Mix ID"
      .Cols(1).Caption = "Desirability"

      ' Admixtures are shown by dosage with the dosage unit, air content is skipped, and every
      ' other component is shown by gravimetric amount.
      For Each oMixComponent In oBatch.MixComponents.Items
        If oMixComponent.MixComponentType = eMixComponentType.Admixture Then
          .Cols.Add()
          .Item(0, .LastCol) = _
            oMixComponent.Name.GetValue() & vbCrLf & _
            oMixComponent.Dosage.Unit.ToString(True)
        ElseIf oMixComponent.MixComponentType <> eMixComponentType.AirContent Then
          .Cols.Add()
          .Item(0, .LastCol) = _
            oMixComponent.Name.GetValue() & vbCrLf & _
            oMixComponent.Gravimetric.Unit.ToString(True)
        End If
      Next 'oMixComponent

      ' Total and Total Cost are always the last two columns. The value rows below rely on this
      ' when they write to LastCol - 1 and LastCol.
      .Cols.Add()
      .Item(0, .LastCol) = "Total" & vbCrLf & _
        oBatch.TotalGravimetric.Unit.ToString(True)

      .Cols.Add()
      .Item(0, .LastCol) = "Total Cost" & vbCrLf & _
        oBatch.TotalCost.Unit.ToString(True)

      ' The loop reuses oBatch as its variable, so after it ends oBatch holds the last mix. This
      ' is the batch the volumetric headers below are built from.
      For Each oBatch In aoProject.Optimization.Mixes.Items
        .Item(iStep, 0) = oBatch.BatchID.ToString
        .Item(iStep, 1) = oBatch.Desirability.GetValue

        ' Component values start at column 2, after Mix ID and Desirability. The admixture and air
        ' content filter must match the header loop above, or the values would land under the
        ' wrong captions.
        jjj = 2
        For Each oMixComponent In oBatch.MixComponents.Items
          If oMixComponent.MixComponentType = eMixComponentType.Admixture Then
            .Item(iStep, jjj) = oMixComponent.Dosage.ToString
            jjj += 1
          ElseIf oMixComponent.MixComponentType <> eMixComponentType.AirContent Then
            .Item(iStep, jjj) = oMixComponent.Gravimetric.ToString
            jjj += 1
          End If
        Next 'oMixComponent

        .Item(iStep, .LastCol - 1) = oBatch.TotalGravimetric.ToString
        .Item(iStep, .LastCol) = oBatch.TotalCost.ToString
        iStep += 1
      Next 'oBatch

      ' All columns are auto-sized. The header row is then resized because its captions span two
      ' lines, split by vbCrLf.
      .AutoSizeCols(0, .LastCol, 0)
      .AutoSizeRow(0)

      .ResumeRedraw()
    End With

    aoPDF.MoveDown()
    aoPDF.AddTable(oPDFTable.GridEx)

    aoPDF.MoveDown()
    aoPDF.AddParagraph("Volumetric", LORDATIX.PDF.eStyle.Heading2)
    oPDFTable.Reset()
    With oPDFTable.GridEx
      .SuspendRedraw()
      .SetWidth(9.5F)
      .Cols.Count = 2
      .Cols.Fixed = 1

      ' The volumetric table uses the same row layout as the gravimetric one: one header row plus
      ' one row per mix.
      .Rows.Count = 1 + aoProject.Optimization.Mixes.Length
      .Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
      .Styles.Normal.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

      .Cols(0).Caption = "Mix ID"
      .Cols(1).Caption = "Desirability"

      ' Volumetric columns exclude admixtures but include air content, the reverse of the
      ' gravimetric air rule. The captions come from the batch oBatch was left on: the last mix,
      ' or trial batch 0 when there are no mixes.
      For Each oMixComponent In oBatch.MixComponents.Items
        If oMixComponent.MixComponentType <> eMixComponentType.Admixture Then
          .Cols.Add()
          .Cols(.LastCol).Caption = oMixComponent.Name.GetValue & " (%)"
        End If
      Next 'oMixComponent

      ' iStep is reset because the gravimetric loop left it one past the last mix row.
      iStep = 1
      For Each oBatch In aoProject.Optimization.Mixes.Items
        .Item(iStep, 0) = oBatch.BatchID.ToString
        .Item(iStep, 1) = oBatch.Desirability.ToString

        jjj = 2
        For Each oMixComponent In oBatch.MixComponents.Items
          If oMixComponent.MixComponentType <> eMixComponentType.Admixture Then
            .Item(iStep, jjj) = oMixComponent.Volumetric.ToString
            jjj += 1
          End If
        Next 'oMixComponent
        iStep += 1
      Next 'oBatch

      .AutoSizeCols()

      .ResumeRedraw()
    End With

    aoPDF.MoveDown()
    aoPDF.AddTable(oPDFTable.GridEx)

    aoPDF.MoveDown()
    aoPDF.AddParagraph("Factors", LORDATIX.PDF.eStyle.Heading2)
    oPDFTable.Reset()
    With oPDFTable.GridEx
      .SuspendRedraw()
      .SetWidth(9.5F)

      .Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightTop

      ' The factors table has one row per mix and one column per selected input factor, after the
      ' fixed Mix ID column.
      .Rows.Count = aoProject.Optimization.Mixes.Length + 1
      .Cols.Count = 1 + aoProject.InputFactors.SelectedItems.Length
      .Cols.Fixed = 1

      .Cols(0).Caption = "Mix ID"

      For iii = 1 To aoProject.Optimization.Mixes.Length
        .Item(iii, 0) = aoProject.Optimization.Mixes(iii - 1).BatchID.ToString
      Next 'iii

      ' The outer loop walks the factor columns and the inner loop walks the mix rows. Each
      ' column's header caption is rewritten on every row with the same text.
      For jjj = 1 To .Cols.Count - 1
        For iii = 1 To .Rows.Count - 1
          sUnit = ""
          ' The unit shown in the caption depends on the factor type. The water ratio types get an
          ' empty unit, so the caption shows the name alone.
          Select Case aoProject.InputFactors.SelectedItems(jjj - 1).Type.GetValue
            Case eFactorType.Admixture
              sUnit = aoProject.InputFactors.SelectedItems(jjj - 1).DosageUnit.ToString
            Case eFactorType.Aggregate, eFactorType.Fiber
              sUnit = aoProject.InputFactors.SelectedItems(jjj - 1).AggregateUnit.ToString
            Case eFactorType.SCM
              sUnit = "Percent Cement Mass Replacement"
            Case eFactorType.WaterCementRatio, eFactorType.WaterCementitousRatio
              sUnit = ""
          End Select
          ' When a unit exists it goes on a second caption line in parentheses, for example a name
          ' followed by "(Percent Cement Mass Replacement)".
          If sUnit.Length > 0 Then
            .Item(0, jjj) = _
              aoProject.InputFactors.SelectedItems(jjj - 1).Name.ToString & _
              vbCrLf & "(" & sUnit & ")"
          Else
            .Item(0, jjj) = _
              aoProject.InputFactors.SelectedItems(jjj - 1).Name.ToString

          End If

          ' Output factor jjj - 1 of each mix is placed under selected input factor jjj - 1. Both
          ' lists must therefore be in the same order.
          .Item(iii, jjj) = _
            aoProject.Optimization.Mixes(iii - 1).OutputFactors.Item(jjj - 1).Value.ToString
        Next 'iii
      Next 'jjj

      .AutoSizeCols()
      .AutoSizeRow(0)

      .ResumeRedraw()
    End With

    aoPDF.MoveDown()
    aoPDF.AddTable(oPDFTable.GridEx)

    aoPDF.MoveDown()
    aoPDF.AddParagraph("Responses", LORDATIX.PDF.eStyle.Heading2)

    oPDFTable.Reset()
    With oPDFTable.GridEx
      .SuspendRedraw()
      .SetWidth(9.5F)

      .Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

      .Rows.Count = 1 + aoProject.Optimization.Mixes.Length
      ' The responses table has one row per mix and one column per selected criterion, after the
      ' Batch ID column.
      .Cols.Count = 1 + aoProject.Optimization.Criteria.SelectedItems.Length
      .Cols.Fixed = 0

      .Cols(0).Caption = "Batch ID"

      For iii = 1 To aoProject.Optimization.Mixes.Length
        .Item(iii, 0) = aoProject.Optimization.Mixes(iii - 1).BatchID.ToString
      Next 'iii

      jjj = 1
      For Each oCriterion As Criterion In aoProject.Optimization.Criteria.SelectedItems
        ' The caption is the criterion's text, with the unit of its batch results appended when it
        ' has one.
        .Cols(jjj).Caption = oCriterion.ToString
        If oCriterion.BatchResults.HasUnits Then
          .Cols(jjj).Caption = .Cols(jjj).Caption & " " & _
            oCriterion.BatchResults.Unit.ToString(True)
        End If
        ' Element iii of the criterion's optimized array goes into row 1 + iii, so the array is
        ' expected to follow the same mix order as the Batch ID column.
        For iii = 0 To oCriterion.Optimized.GetArraySize - 1
          .Item(1 + iii, jjj) = oCriterion.Optimized.ToString(iii)
        Next 'iii
        jjj += 1
      Next 'oCriterion

      .AutoSizeCols()
      .ResumeRedraw()
    End With

    aoPDF.MoveDown()
    aoPDF.AddTable(oPDFTable.GridEx)

    'Draw the model fit
    bFirst = True
    ' Model fit always begins on a new page under its own heading.
    aoPDF.AddPage(True)
    aoPDF.AddParagraph("Model Fit", LORDATIX.PDF.eStyle.Heading2)
    For Each oCriterion As Criterion In aoProject.Optimization.Criteria.SelectedItems

      ' The first criterion follows the Model Fit heading on the same page. Every later criterion
      ' starts a new page.
      If bFirst Then
        aoPDF.MoveDown()
      Else
        aoPDF.AddPage(True)
      End If
      aoPDF.AddParagraph(oCriterion.ToString, LORDATIX.PDF.eStyle.Heading3)

      aoPDF.MoveDown()
      ' R squared and standard error are printed as headings above that criterion's fit table.
      aoPDF.AddParagraph(oCriterion.ModelFitR2.Name & " is " & _
                         oCriterion.ModelFitR2.ToString, LORDATIX.PDF.eStyle.Heading4)

      aoPDF.MoveDown()
      aoPDF.AddParagraph(oCriterion.ModelFitStandardError.Name & " is " & _
                         oCriterion.ModelFitStandardError.ToString, LORDATIX.PDF.eStyle.Heading4)

      'Create and add a table for the model fit
      oPDFTable.Reset()
      With oPDFTable.GridEx
        .SuspendRedraw()
        .SetWidth(4)
        .Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightTop
        .Styles.Normal.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
        ' The fit table lists the trial batches, not the optimized mixes. It has one row per batch
        ' plus the header row.
        .Rows.Count = 1 + aoProject.Batches.Length
        .Cols.Count = 3
        .Cols.Fixed = 0
        .Cols(0).Caption = "Mix ID"
        If oCriterion.ModelFitActual.HasUnits Then
          .Cols(1).Caption = "Actual" & vbCrLf & oCriterion.ModelFitActual.Unit.ToString(True)
          .Cols(2).Caption = "Predicted" & vbCrLf & oCriterion.ModelFitPredicted.Unit.ToString(True)
        Else
          .Cols(1).Caption = "Actual"
          .Cols(2).Caption = "Predicted"
        End If

        ' Row jjj pairs trial batch jjj - 1 with element jjj - 1 of the actual and predicted
        ' arrays.
        For jjj = 1 To aoProject.Batches.Length
          .Item(jjj, 0) = aoProject.Batches(jjj - 1).BatchID.ToString
          .Item(jjj, 1) = oCriterion.ModelFitActual.ToString(jjj - 1)
          .Item(jjj, 2) = oCriterion.ModelFitPredicted.ToString(jjj - 1)
        Next 'jjj

        .AutoSizeRow(0)
        .AutoSizeCols()
        .ResumeRedraw()
      End With

      'Add the table
      aoPDF.MoveDown()
      aoPDF.AddTable(oPDFTable.GridEx)

      'Draw the model fit chart
      oChart.Reset()
      ' The chart is sized 6 by 5.5 and drawn by the criterion itself.
      oChart.SetSize(6, 5.5)
      oCriterion.DrawModelFitChart(oChart)
      ' The horizontal move places the chart beside the fit table rather than below it.
      aoPDF.Move(252, 0)
      aoPDF.AddChart(oChart, True)

      ' After the first pass every remaining criterion takes the new-page branch above.
      bFirst = False
    Next 'oCriterion

  End Sub

  '''------------------------------------------------------------------------
  ''' <summary>
  '''  Prints the trial batch analysis to a report
  ''' </summary>
  '''------------------------------------------------------------------------
  Private Sub PrintTrialBatchAnalysis(ByVal aoProject As Project, _
                                      ByVal aoPDF As LORDATIX.PDF.PDFDocument)

    Dim iii, jjj As Integer
    Dim oBatch As Batch
    Dim oMixComponent As MixComponent
    Dim oPDFTable As New LORDATIX.PDF.PDFTable

    'Create the table
    oPDFTable.Reset()
    ' Trial batch 0 supplies the column layout and units for the gravimetric table, so at least
    ' one batch must exist.
    oBatch = _
      CType(aoProject.Batches(0), Batch)

    'Add a page
    aoPDF.AddPage(True)
    aoPDF.AddParagraph("Trial Batches - Analysis", LORDATIX.PDF.eStyle.Heading1)

    aoPDF.MoveDown()
    aoPDF.AddParagraph("Gravimetric", LORDATIX.PDF.eStyle.Heading2)

    With oPDFTable.GridEx
      .SuspendRedraw()
      .SetWidth(9.5F)

      ' The grid starts with only the Batch ID column. One column is then added per shown
      ' component, and two more for the totals.
      .Cols.Count = 1
      .Cols.Fixed = 1

      .Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
      .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

      .Rows.Count = aoProject.Batches.Length + 1
      .Rows.Fixed = 1
      .Item(0, 0) = "Batch ID"
      ' Batch ID is typed as Integer and filled with raw values from GetValue rather than
      ' formatted text.
      .Cols(0).DataType = GetType(Integer)
      jjj = 1
      For Each oMixComponent In oBatch.MixComponents.Items
        'Add the column
        If oMixComponent.MixComponentType = eMixComponentType.Admixture Then
          .Cols.Add()
          .Cols(.LastCol).Caption = oMixComponent.Name.GetValue & " " & _
            oMixComponent.Dosage.Unit.ToString(True)
          .Cols(.LastCol).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
        ElseIf oMixComponent.MixComponentType <> eMixComponentType.AirContent Then
          .Cols.Add()
          .Cols(.LastCol).Caption = oMixComponent.Name.GetValue & " " & _
            oMixComponent.Gravimetric.Unit.ToString(True)
          .Cols(.LastCol).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
        End If
      Next 'oMixComponent
      .Cols.Add()
      .Cols(.LastCol).Caption = "Total " & _
        oBatch.TotalGravimetric.Unit.ToString(True)
      .Cols(.LastCol).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

      .Cols.Add()
      .Cols(.LastCol).Caption = "Total Cost " & _
        oBatch.TotalCost.Unit.ToString(True)
      .Cols(.LastCol).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

      jjj = 1
      ' There is one row per trial batch. iii tracks the next component column and restarts at 1
      ' for each batch.
      For Each oBatch In aoProject.Batches.Items
        .Item(jjj, 0) = oBatch.BatchID.GetValue
        iii = 1

        For Each oMixComponent In oBatch.MixComponents.Items
          If oMixComponent.MixComponentType = eMixComponentType.Admixture Then
            .Item(jjj, iii) = oMixComponent.Dosage.ToString
            iii += 1
          ElseIf oMixComponent.MixComponentType <> eMixComponentType.AirContent Then
            .Item(jjj, iii) = oMixComponent.Gravimetric.ToString
            iii += 1
          End If
        Next 'oMixComponent

        ' The totals go into the last two columns. Cols.Count - 2 and Cols.Count - 1 match the two
        ' columns added after the component loop.
        .Item(jjj, .Cols.Count - 2) = oBatch.TotalGravimetric.ToString
        .Item(jjj, .Cols.Count - 1) = oBatch.TotalCost.ToString

        jjj += 1
      Next 'oBatch

      .AutoSizeCols()

      .ResumeRedraw()
    End With

    aoPDF.MoveDown()
    aoPDF.AddTable(oPDFTable.GridEx)

    ' The volumetric table starts on a new page. The same grid is rebuilt in place, and setting
    ' Cols.Count back to 1 drops the gravimetric columns.
    aoPDF.AddPage(True)
    aoPDF.AddParagraph("Volumetric", LORDATIX.PDF.eStyle.Heading2)
    With oPDFTable.GridEx
      .SuspendRedraw()
      .SetWidth(9.5F)

      .Cols.Count = 1
      .Cols.Fixed = 1

      .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
      .Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

      .Rows.Count = aoProject.Batches.Length + 1
      .Rows.Fixed = 1
      .Item(0, 0) = "Batch ID"
      .Cols(0).DataType = GetType(Integer)
      iii = 1

      ' oBatch now holds the last trial batch from the data loop above, and its components give
      ' the volumetric captions.
      For Each oMixComponent In oBatch.MixComponents.Items
        'Add the column
        If oMixComponent.MixComponentType <> eMixComponentType.Admixture Then
          .Cols.Add()
          ' Because columns are only added in order, iii always equals the column just added.
          .Cols(iii).Caption = oMixComponent.Name.GetValue & " (%)"
          .Cols(iii).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
          .Cols(iii).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
          iii += 1
        End If
      Next 'oMixComponent

      jjj = 1
      ' Component filtering must match the header loop, or the values would shift under the wrong
      ' component names.
      For Each oBatch In aoProject.Batches.Items
        .Item(jjj, 0) = oBatch.BatchID.GetValue
        iii = 1
        For Each oMixComponent In oBatch.MixComponents.Items
          If oMixComponent.MixComponentType <> eMixComponentType.Admixture Then
            .Item(jjj, iii) = oMixComponent.Volumetric.ToString
            iii += 1
          End If
        Next 'oMixComponent
        jjj += 1
      Next 'oBatch

      .AutoSizeCols()

      .ResumeRedraw()
    End With

    aoPDF.MoveDown()
    aoPDF.AddTable(oPDFTable.GridEx)

  End Sub

  '''------------------------------------------------------------------------
  ''' <summary>
  '''  Prints the virtual batches table to a report
  ''' </summary>
  '''------------------------------------------------------------------------
  Private Sub PrintVirtualBatches(ByVal aoProject As Project, _
                                  ByVal aoPDF As LORDATIX.PDF.PDFDocument)

    Dim iii, iColumn As Integer
    Dim iStep As Integer = 1
    Dim oBatch As Batch
    Dim oChart As New LORDATIX.ChartEx
    Dim oPDFTable As New LORDATIX.PDF.PDFTable

    'Create the table
    oPDFTable.Reset()
    oBatch = _
      CType(aoProject.Batches(0), Batch)

    'Add a page and heading
    aoPDF.AddPage(True)
    aoPDF.AddParagraph("Mix Optimization - Batching", LORDATIX.PDF.eStyle.Heading1)

    With oPDFTable.GridEx
      .SuspendRedraw()
      .SetWidth(9.5F)

      ' The batching table has one row per trial batch plus the header row, and one column per
      ' selected criterion.
      .Rows.Count = aoProject.Batches.Length + 1
      .Cols.Count = 1 + aoProject.Optimization.Criteria.SelectedItems.Length
      .Cols.Fixed = 1

      .Cols(0).Caption = "Batch ID"

      For iii = 1 To aoProject.Batches.Length
        ' Batch IDs are written as raw values from GetValue, as in the trial batch tables.
        .Item(iii, 0) = aoProject.Batches(iii - 1).BatchID.GetValue
      Next 'iii

      For Each oCriterion As Criterion In aoProject.Optimization.Criteria.SelectedItems

        ' iStep is the column for the current criterion and starts at 1, after Batch ID.
        .Cols(iStep).Caption = oCriterion.ToString
        If oCriterion.BatchResults.HasUnits Then
          .Cols(iStep).Caption = .Cols(iStep).Caption & " " & _
            oCriterion.BatchResults.Unit.ToString(True)
          .Cols(iStep).Width = 150
        End If
        For iii = 0 To oCriterion.BatchResults.GetArraySize - 1
          ' Result iii goes into row 1 + iii, matching the batch order used in column 0.
          .Item(1 + iii, iStep) = oCriterion.BatchResults.ToString(iii, True)
        Next 'iii
        iStep += 1
      Next 'oCriterion
      ' Alignment is applied only after every criterion column exists, so the added columns are
      ' covered too.
      For iColumn = 0 To .Cols.Count - 1
        .Cols(iColumn).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
        .Cols(iColumn).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
      Next

      .AutoSizeCols()

      .ResumeRedraw()
    End With

    aoPDF.MoveDown()
    aoPDF.AddTable(oPDFTable.GridEx)

    'Create a chart for each output
    aoPDF.AddPage()
    ' The chart is reset once here and sized once for all criteria. Each criterion then draws its
    ' results into the same object before it is placed.
    oChart.Reset()
    oChart.SetSize(7, 3)

    For Each oCriterion As Criterion In aoProject.Optimization.Criteria.SelectedItems

      oCriterion.DrawResultsChart(oChart)
      ' Each chart is moved down by 12 before it is added, and MoveDown afterwards leaves room
      ' before the next criterion's chart.
      aoPDF.Move(0, 12)
      aoPDF.AddChart(oChart, True)

      aoPDF.MoveDown()
    Next 'oCriterion

  End Sub

#End Region  'Private Methods

End Module 'Report
