' Drives concrete mix optimization for a project. It loads criteria, properties and earlier
' optimized mixes from XML, computes per-batch criterion results by virtual batching, and calls
' the native pccmixopt routine to fit models and produce optimized mixes. Optimize packs the
' project's selected input factors, trial batches and selected criteria into fixed-size structure
' arrays. It then copies the model fit back onto each criterion and rebuilds moMixes from the
' returned batches. RunVirtualBatching fills each criterion's BatchResults in project batch order,
' and Optimize later reads them by that same index. The Project property must be set before
' Optimize, RunVirtualBatching or ClearVirtualBatches runs, because each of them reads moProject.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Xml
Imports LORDATIX.Units
Imports Compass.Common

Friend NotInheritable Class Optimization

    ''' <summary>
    ''' This is the limit on optimized mixes. It is also the length of the factor array, each
    ''' batch's FactorValues, each desirability curve's points and each LackOfFitTest array.
    ''' </summary>
    Private Const ciNumMixes As Integer = 10

    Private moProperties As Compass.Common.Properties
    Private moCriteria As Criteria
    Private moMixes As New Mixes(ciNumMixes)
    Private moProject As Project

    ''' <summary>
    ''' Native optimizer entry point. The first two arguments carry the trial batch count and the
    ''' selected criterion count. iNumMixes comes back holding the number of optimized mixes, and
    ''' the arrays marked Out are copied back after the call. A nonzero FortranEvent.Number carries
    ''' an error description.
    ''' </summary>
    Private Declare Function pccmixopt Lib "BRAVAREN_PCCMixOpt.dll" (ByVal aiNumTrialBatches As Integer, ByVal aiNumCriteria As Integer, ByRef aiNumMixes As Integer, <[In]()> ByVal aoAnalysisFactors() As AnalysisFactor, <[In]()> ByVal aoTrialBatches() As AnalysisBatch, <[In]()> ByVal aoDesirabilityCurves() As DesirabilityCurve, <[In]()> ByVal aoModelOptions() As ModelOptions, <[In]()> <Out()> ByVal aoModelFitting() As ModelFitting, <[In]()> <Out()> ByVal aoTrialBatchCaseStats() As CaseStatistics, <[In]()> <Out()> ByVal aoAnalysisBatches() As AnalysisBatch, <[In]()> <Out()> ByVal aoOptimizedMixesCaseStats() As CaseStatistics, ByRef aoFortranEvent As FortranEvent) As Integer

    ''' <summary>
    ''' The integer value of each member is what indexes moProperties. Optimized is 5, and
    ''' ModelFitCriterion, CurrentMix and VirtualBatchesCreated follow as 6, 7 and 8 in declaration
    ''' order.
    ''' </summary>
    Private Enum eProperty
        Optimized = 5
        ModelFitCriterion
        CurrentMix
        VirtualBatchesCreated
    End Enum

    Private ReadOnly Property Item(ByVal ID As eProperty) As IProperty
        Get
            Return moProperties(CInt(ID))
        End Get
    End Property

    Friend ReadOnly Property Optimized() As Compass.Common.TGBoolean
        Get
            Return DirectCast(Item(eProperty.Optimized), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property VirtualBatchesCreated() As Compass.Common.TGBoolean
        Get
            Return DirectCast(Item(eProperty.VirtualBatchesCreated), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property ModelFitCriterion() As TGString
        Get
            Return DirectCast(Item(eProperty.ModelFitCriterion), TGString)
        End Get
    End Property

    Friend ReadOnly Property CurrentMix() As TGInt32
        Get
            Return DirectCast(Item(eProperty.CurrentMix), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property Criteria() As Criteria
        Get
            Return moCriteria
        End Get
    End Property

    Friend WriteOnly Property Project() As Project
        Set(ByVal aoProject As Project)
            moProject = aoProject
        End Set
    End Property

    Friend ReadOnly Property Mixes() As Mixes
        Get
            Return moMixes
        End Get
    End Property

    ''' <summary>
    ''' Expects Criteria/Criterion, Properties/Property and a Mixes child under aoNode. Save writes
    ''' to these same child names.
    ''' </summary>
    Friend Sub New(ByVal aoNode As XmlNode)

        moCriteria = New Compass.Optimization.Criteria(aoNode.SelectNodes("Criteria/Criterion"))
        moProperties = New Compass.Common.Properties(aoNode.SelectNodes("Properties/Property"))
        moMixes.Load(aoNode.SelectSingleNode("Mixes"))

    End Sub

    ''' <summary>
    ''' Pushes the setting to the property list, to every criterion including unselected ones, and
    ''' to each stored mix.
    ''' </summary>
    Friend WriteOnly Property DigitGrouping() As Boolean
        Set(ByVal abSet As Boolean)

            Dim oCriterion As Criterion
            Dim oBatch As Batch

            moProperties.DigitGrouping = abSet

            For Each oCriterion In moCriteria.Values
                oCriterion.DigitGrouping = abSet
            Next oCriterion

            For Each oBatch In moMixes.Items
                oBatch.DigitGrouping = abSet
            Next oBatch

        End Set
    End Property

    ''' <summary>
    ''' Resets the Optimized flag, drops all mixes and marks the shared status as changed. The model
    ''' fit values on the criteria are left as they are.
    ''' </summary>
    Friend Sub ClearMixes()

        Optimized.SetValue(False)
        moMixes.Clear()
        goStatus.Changed = True

    End Sub

    ''' <summary>
    ''' Clears only the plotted criterion and the virtual batch flag. The BatchResults already
    ''' computed on each criterion stay in place.
    ''' </summary>
    Friend Sub ClearVirtualBatches()

        moProject.CriterionToPlot.SetValue("")
        VirtualBatchesCreated.SetValue(False)
        goStatus.Changed = True

    End Sub

    ''' <summary>
    ''' Returns True only after the native call reports success and every result has been copied.
    ''' Otherwise it logs any native event and falls through to the default False. The old mixes are
    ''' cleared first, so a failed run leaves moMixes empty.
    ''' </summary>
    Friend Function Optimize() As Boolean

        Dim oAnalysisFactors() As AnalysisFactor
        Dim oAnalysisBatches(ciNumMixes - 1) As AnalysisBatch
        Dim oDesirabilityCurves(4) As DesirabilityCurve
        Dim oCriterion As Criterion
        Dim oAnalysisBatchTrial() As AnalysisBatch
        Dim oModelFitting() As ModelFitting
        Dim oModelOptions() As ModelOptions
        Dim iFactorIndex As Integer
        Dim iNumMixes As Integer
        Dim oFortranCasesOptimized() As CaseStatistics
        Dim oFortranEvent As FortranEvent
        Dim i, j, iRet As Integer
        Dim lFactorType As eFactorType
        Dim oInputFactor As InputFactor
        Dim oExcessBatch As Batch
        Dim oMixComponent As MixComponent
        Dim oOutputFactor As OutputFactor
        Dim oBatch As Compass.Optimization.Batch
        Dim oUnit As Unit
        Dim oMixComponents As MixComponents
        Dim oExcessCriterion As Criterion
        Dim lTotalCost As Single
        Dim lWeight As Single

        moMixes.Clear()

        ' Every array member of the native structures is allocated before the call, so none is
        ' Nothing when marshaled. Each batch can hold 11 components, 10 factor values and 5
        ' criterion values.
        For i = 0 To ciNumMixes - 1
            ReDim oAnalysisBatches(i).ConstituentType(10)
            ReDim oAnalysisBatches(i).FactorValues(ciNumMixes - 1)
            ReDim oAnalysisBatches(i).Gravimetric(10)
            ReDim oAnalysisBatches(i).Volumetric(10)
            ReDim oAnalysisBatches(i).CriterionValues(4)
            ReDim oAnalysisBatches(i).Desirability(4)
        Next i

        i = 0
        ' There is room for ten selected input factors. An eleventh would raise an index error in
        ' the loop below.
        ReDim oAnalysisFactors(ciNumMixes - 1)

        For Each oInputFactor In moProject.InputFactors.SelectedItems
            oUnit = CType(oInputFactor.Cost, IPropertyUnits).DefaultMetricUnit
            lFactorType = CType(oInputFactor.Type.GetValue, eFactorType)
            oAnalysisFactors(i).Type = lFactorType
            oAnalysisFactors(i).Cost = oInputFactor.Cost.GetValue(oUnit)
            oAnalysisFactors(i).SpecificGravity = oInputFactor.SpecificGravity.GetValue
            ' The native routine receives 1 for a fixed factor and 2 for a free one.
            If oInputFactor.Fixed.GetValue Then
                oAnalysisFactors(i).Fixed = 1
            Else
                oAnalysisFactors(i).Fixed = 2
            End If

            ' Admixture limits are read in the default metric gravimetric dosage unit. Other
            ' factor types pass whatever GetValue returns by default. Cost always uses the cost
            ' property's default metric unit.
            Select Case lFactorType
                Case eFactorType.Admixture
                    oUnit = UnitConversion.Unit(eUnit.GravimetricDosageDefaultMetric)
                    oAnalysisFactors(i).FixedValue = oInputFactor.FixedValue.GetValue(oUnit)
                    oAnalysisFactors(i).Maximum = oInputFactor.Maximum.GetValue(oUnit)
                    oAnalysisFactors(i).Minimum = oInputFactor.Minimum.GetValue(oUnit)
                Case Else
                    oAnalysisFactors(i).FixedValue = oInputFactor.FixedValue.GetValue
                    oAnalysisFactors(i).Maximum = oInputFactor.Maximum.GetValue
                    oAnalysisFactors(i).Minimum = oInputFactor.Minimum.GetValue
            End Select
            ' Only aggregate and fiber factors fill AggregateUnit. Other types leave it at its
            ' default.
            If lFactorType = eFactorType.Aggregate Or lFactorType = eFactorType.Fiber Then
                oAnalysisFactors(i).AggregateUnit = oInputFactor.AggregateUnit.GetValue
            End If
            i += 1
        Next oInputFactor

        'TIme to get Excess Batch Information
        ReDim oAnalysisBatchTrial(31)
        ' There are thirty-two trial batch slots. moProject.Batches.Length is passed as the count,
        ' so a project with more batches would index past this array.
        For j = 0 To 31
            ReDim oAnalysisBatchTrial(j).ConstituentType(10)
            ReDim oAnalysisBatchTrial(j).FactorValues(ciNumMixes - 1)
            ReDim oAnalysisBatchTrial(j).Gravimetric(10)
            ReDim oAnalysisBatchTrial(j).Volumetric(10)
            ReDim oAnalysisBatchTrial(j).CriterionValues(4)
            ReDim oAnalysisBatchTrial(j).Desirability(4)
        Next j
        i = 0

        ' i serves both as the trial slot and as the index into each criterion's BatchResults.
        ' Those results must therefore follow project batch order, which is how RunVirtualBatching
        ' writes them.
        For Each oExcessBatch In moProject.Batches.Items
            With oAnalysisBatchTrial(i)
                ' MixID is set inside the component loop, so a batch with no components keeps
                ' MixID 0.
                For j = 0 To oExcessBatch.MixComponents.Length - 1
                    .MixID = oExcessBatch.BatchID.GetValue
                    .ConstituentType(j) = oExcessBatch.MixComponents.Items(j).Type.GetValue
                    ' Volumetric values are held as percentages and passed as fractions, e.g. 25
                    ' becomes 0.25. The export below multiplies by 100 to undo this.
                    .Volumetric(j) = oExcessBatch.MixComponents.Items(j).Volumetric.GetValue * 0.01!
                    If oExcessBatch.MixComponents.Items(j).Type.GetValue = eMixComponentType.Admixture Then
                        .Gravimetric(j) = oExcessBatch.MixComponents.Items(j).Dosage.GetValue(eUnit.GravimetricDosageExcessBatchingAlt1)
                    Else
                        .Gravimetric(j) = oExcessBatch.MixComponents.Items(j).Gravimetric.GetValue(eUnit.Gravimetric)
                    End If
                Next j
                ' Output factor j of each batch is paired by position with selected input factor
                ' j. Admixtures are read in the same default metric dosage unit used for their
                ' limits above.
                For j = 0 To Me.moProject.InputFactors.SelectedItems.GetUpperBound(0)
                    If Me.moProject.InputFactors.SelectedItems(j).Type.GetValue = eFactorType.Admixture Then
                        .FactorValues(j) = oExcessBatch.OutputFactors.Item(j).Value.GetValue(eUnit.GravimetricDosageDefaultMetric)
                    Else
                        .FactorValues(j) = oExcessBatch.OutputFactors.Item(j).Value.GetValue
                    End If
                Next j
                For j = 0 To Me.Criteria.SelectedItems.GetUpperBound(0)
                    .CriterionValues(j) = Me.Criteria.SelectedItems(j).BatchResults.GetValue(i)
                Next j
            End With
            i += 1
        Next oExcessBatch

        ' Each curve holds up to ten points. A sixth criterion, or a curve with more than ten
        ' points, would overrun these arrays.
        For j = 0 To 4
            ReDim oDesirabilityCurves(j).Values(ciNumMixes - 1)
            ReDim oDesirabilityCurves(j).Desirability(ciNumMixes - 1)
        Next j
        i = 0
        ' Curve i follows the order of SelectedItems. The same order is used for CriterionValues
        ' and when results are read back.
        For Each oExcessCriterion In moCriteria.SelectedItems
            oDesirabilityCurves(i).NumPoints = oExcessCriterion.DesirabilityNumPoints.GetValue
            oDesirabilityCurves(i).Importance = oExcessCriterion.Weight.GetValue
            For j = 0 To oExcessCriterion.DesirabilityNumPoints.GetValue - 1
                oDesirabilityCurves(i).Values(j) = oExcessCriterion.DesirabilityX.GetValue(j)
                oDesirabilityCurves(i).Desirability(j) = oExcessCriterion.DesirabilityY.GetValue(j)
            Next j
            i = i + 1
        Next

        ' These are output buffers for the model fit of each of up to five criteria, sized before
        ' the call so the native routine has arrays to write into.
        ReDim oModelFitting(4)
        For i = 0 To 4
            With oModelFitting(i)
                ReDim .Term1(65)
                ReDim .Term2(65)
                ReDim .ActivatedTerms(65)
                ReDim .FittedCoeff(65)
                ReDim .FittedCoeffStats((5 * 66) - 1)
                ReDim .RegressorStats((5 * 52) - 1)
                ReDim .AnalysisVariances(14)
                ReDim .LackOfFitTest(ciNumMixes - 1)
            End With
        Next i

        ' Every criterion uses an untransformed response, and the model selection is left to the
        ' routine.
        ReDim oModelOptions(4)
        For i = 0 To 4
            With oModelOptions(i)
                .Offset = 0
                .Power = 0
                .TransformationType = eTransformation.None
                .ModelSelection = eModelSelection.SoftwareDetermined
            End With
        Next i

        ' Trial case statistics hold one actual and one predicted value per trial batch, matching
        ' the 32 trial slots.
        Dim oFortranCasesTrial(4) As CaseStatistics
        For i = 0 To 4
            With oFortranCasesTrial(i)
                ReDim .Actual(31)
                ReDim .Predicted(31)
                ReDim .StatDetails(383)
            End With
        Next i

        ReDim oFortranCasesOptimized(4)
        For i = 0 To 4
            ReDim oFortranCasesOptimized(i).Actual(31)
            ReDim oFortranCasesOptimized(i).Predicted(31)
            ReDim oFortranCasesOptimized(i).StatDetails(383)
        Next i

        ' If the call throws, the exception is logged and iRet stays 0. The success comparison
        ' below then decides the outcome.
        Try
            iRet = pccmixopt(moProject.Batches.Length, Me.Criteria.SelectedItems.Length, iNumMixes, oAnalysisFactors, oAnalysisBatchTrial, oDesirabilityCurves, oModelOptions, oModelFitting, oFortranCasesTrial, oAnalysisBatches, oFortranCasesOptimized, oFortranEvent)
        Catch oExcessException As Exception
            LogEvent(oExcessException, LORDATIX.EventLog.eEventType.Error)
        End Try
        If iRet = modFortran.cInt_SUCCESS Then
            'Export model fit

            j = 0
            ' j steps through the selected criteria in the same order their model fitting and case
            ' statistics were packed.
            For Each oCriterion In moCriteria.SelectedItems
                ' R2 is scaled by 0.01, e.g. 85 becomes 0.85. The standard error is stored as
                ' returned.
                oCriterion.ModelFitR2.SetValue(0.01! * oModelFitting(j).AnalysisVariances(10))
                oCriterion.ModelFitStandardError.SetValue(oModelFitting(j).AnalysisVariances(12))
                oCriterion.ModelFitActual.SetArraySize(moProject.Batches.Length, False)
                oCriterion.ModelFitPredicted.SetArraySize(moProject.Batches.Length, False)
                ' Each criterion gets one optimized prediction per returned mix, taken from that
                ' mix's CriterionValues at the criterion's position.
                oCriterion.Optimized.SetArraySize(iNumMixes, False)
                For i = 0 To moProject.Batches.Length - 1
                    oCriterion.ModelFitActual.SetValue(oFortranCasesTrial(j).Actual(i), i)
                    oCriterion.ModelFitPredicted.SetValue(oFortranCasesTrial(j).Predicted(i), i)
                Next i
                For i = 0 To iNumMixes - 1
                    oCriterion.Optimized.SetValue(oAnalysisBatches(i).CriterionValues(j), i)
                Next i
                j += 1
            Next oCriterion

            'Export optimized batches
            For j = 0 To iNumMixes - 1
                ' Each new mix starts from the blank Batch template with as many components as the
                ' first project batch, so the project needs at least one batch. Its output factors
                ' are then added one per selected input factor. Admixtures get the default metric
                ' dosage unit and the others get no unit.
                moMixes.Add(New Compass.Optimization.Batch(goXMLBlank.SelectSingleNode("Blank/Batch"), moProject.Batches.Item(0).MixComponents.Length))
                For iFactorIndex = 0 To moProject.InputFactors.SelectedItems.Length - 1
                    oOutputFactor = New OutputFactor(moProject.InputFactors.SelectedItems(iFactorIndex))
                    lFactorType = CType(oOutputFactor.Type.GetValue, eFactorType)
                    If lFactorType = eFactorType.Admixture Then
                        oUnit = UnitConversion.Unit(eUnit.GravimetricDosageDefaultMetric)
                    Else
                        oUnit = UnitConversion.Unit(eUnit.none)
                    End If
                    oOutputFactor.Value.SetValue(oAnalysisBatches(j).FactorValues(iFactorIndex), oUnit.ID)
                    Me.moMixes(j).OutputFactors.Add(oOutputFactor)
                Next iFactorIndex
            Next j

            ' Component names are copied by index from the first project batch's components.
            oMixComponents = moProject.Batches(0).MixComponents
            iFactorIndex = 0
            ' Here iFactorIndex counts mixes, pairing each moMixes entry with oAnalysisBatches by
            ' position.
            For Each oBatch In moMixes.Items
                j = 0
                For Each oMixComponent In oBatch.MixComponents.Items
                    ' The returned fractions become percentages again, e.g. 0.25 becomes 25.
                    oMixComponent.Volumetric.SetValue(100 * oAnalysisBatches(iFactorIndex).Volumetric(j))
                    oMixComponent.Type.SetValue(oAnalysisBatches(iFactorIndex).ConstituentType(j))
                    If oMixComponent.Type.GetValue = eMixComponentType.Admixture Then
                        oMixComponent.Dosage.SetValue(oAnalysisBatches(iFactorIndex).Gravimetric(j), eUnit.GravimetricDosageExcessBatchingAlt1)
                    Else
                        oMixComponent.Gravimetric.SetValue(oAnalysisBatches(iFactorIndex).Gravimetric(j), eUnit.Gravimetric)
                    End If

                    oMixComponent.Name.SetValue(oMixComponents(j).Name.GetValue)
                    j += 1
                Next oMixComponent
                iFactorIndex += 1
            Next oBatch
            oMixComponents = Nothing

            ' Cost pairs each component with SelectedItems(j), so component order must follow
            ' factor order. Water shares the ratio factor with cement, which carries the cost,
            ' so j does not advance on water. The cost unit follows the component's unit
            ' system, e.g. 300 × 0.10 per unit = 30.
            For Each oBatch In moMixes.Items
                lTotalCost = 0.0!
                j = 0
                For Each oMixComponent In oBatch.MixComponents.Items
                    Select Case oMixComponent.Type.GetValue
                        Case eMixComponentType.Admixture
                            If CType(oMixComponent.Dosage, IPropertyUnits).Unit.Metric Then
                                lTotalCost += (oMixComponent.Dosage.GetValue * moProject.InputFactors.SelectedItems(j).Cost.GetValue(eUnit.GravimetricDosageExcessBatchingAltMetrics))
                            Else
                                lTotalCost += (oMixComponent.Dosage.GetValue * moProject.InputFactors.SelectedItems(j).Cost.GetValue(eUnit.GravimetricDosageExcessBatchingAltUS))
                            End If
                            j += 1

                        Case eMixComponentType.Aggregate, eMixComponentType.Cement, eMixComponentType.SCM, eMixComponentType.Fiber
                            If CType(oMixComponent.Gravimetric, IPropertyUnits).Unit.Metric Then
                                lTotalCost += (oMixComponent.Gravimetric.GetValue * moProject.InputFactors.SelectedItems(j).Cost.GetValue(eUnit.GravimetricCostDefaultMetris))
                            Else
                                lTotalCost += (oMixComponent.Gravimetric.GetValue * moProject.InputFactors.SelectedItems(j).Cost.GetValue(eUnit.GravimetricCostDefaultUS))
                            End If
                            j += 1
                        ' Air content takes up a factor slot but adds no cost.
                        Case eMixComponentType.AirContent
                            j += 1
                    End Select
                Next oMixComponent
                oBatch.TotalCost.SetValue(lTotalCost)
            Next oBatch

            ' The total weight sums each component's stored gravimetric value with no unit
            ' conversion.
            For Each oBatch In moMixes.Items
                lWeight = 0.0!
                For Each oMixComponent In oBatch.MixComponents.Items
                    lWeight += oMixComponent.Gravimetric.GetValue
                Next oMixComponent
                oBatch.TotalGravimetric.SetValue(lWeight)
            Next oBatch

            For iFactorIndex = 0 To iNumMixes - 1
                ' CInt rounds the native desirability to the nearest integer, with halves going to
                ' the even value. For example, 72.6 becomes 73 and 72.5 becomes 72.
                moMixes.Item(iFactorIndex).BatchID.SetValue(oAnalysisBatches(iFactorIndex).MixID)
                moMixes.Item(iFactorIndex).Desirability.SetValue(CInt(oAnalysisBatches(iFactorIndex).OverallDesirability))
            Next

            ' The chosen model fit criterion is kept while it is still selected. If it is empty or
            ' no longer selected, it falls back to the first selected criterion, which requires at
            ' least one selection.
            If ModelFitCriterion.GetValue.Length = 0 Then
                ModelFitCriterion.SetValue(moCriteria.SelectedItems(0).Key)
            ElseIf Array.IndexOf(moCriteria.SelectedItems, moCriteria.Item(ModelFitCriterion.GetValue)) = -1 Then
                ModelFitCriterion.SetValue(moCriteria.SelectedItems(0).Key)
            End If

            Optimized.SetValue(True)

            Return True
        Else
            ' Only a nonzero event number is logged, with its source and description trimmed of
            ' surrounding spaces.
            If oFortranEvent.Number <> 0 Then goEventLog.AddEvent(oFortranEvent.Source.Trim(), "", "", oFortranEvent.Type, oFortranEvent.Description.Trim, "")
        End If
    End Function

    ''' <summary>
    ''' Always returns True. When a shrinkage or strength calculation fails, that batch's result is
    ''' simply left unchanged.
    ''' </summary>
    Friend Function RunVirtualBatching() As Boolean

        Dim oVirtualMix As VirtualBatching.VirtualMix
        Dim oCriterion As Criterion
        Dim i, j As Integer
        Dim lSlump As Single
        Dim lShrinkage As Single

        ' Every criterion, selected or not, is resized to the project's batch count and receives
        ' the batch IDs. Only selected criteria whose source includes virtual batching get
        ' computed results.
        For Each oCriterion In moCriteria.Values
            oCriterion.BatchResults.SetArraySize(moProject.Batches.Length, False)
            oCriterion.MixID.SetArraySize(moProject.Batches.Length, False)
            For i = 0 To moProject.Batches.Length - 1
                oCriterion.MixID.SetValue(moProject.Batches.Item(i).BatchID.GetValue, i)
            Next i
            If oCriterion.Selected.GetValue And (oCriterion.Source.GetValue = eCriterionSource.VirtualBatching Or oCriterion.Source.GetValue = eCriterionSource.LabAndVirtual) Then
                ' Cost results are copied from each batch's stored total cost.
                If oCriterion.Type.GetValue = eCriterionType.Cost Then
                    For j = 0 To moProject.Batches.Length - 1
                        oCriterion.BatchResults.SetValue(moProject.Batches.Item(j).TotalCost.GetValue, j)
                    Next j
                End If
                If oCriterion.Type.GetValue = eCriterionType.Slump Then
                    For j = 0 To moProject.Batches.Length - 1
                        ' Slump comes from the water content in lb/yd3 and is given in inches,
                        ' the units of the formula's constants.
                        lSlump = VirtualBatching.VirtualBatchingSlump(True, oCriterion.SlumpMaxAggSize.GetValue, moProject.Batches.Item(j).MixComponents.ItemByType(eMixComponentType.Water).Gravimetric.GetValue(eUnit.lbsPerCubicYard))
                        oCriterion.BatchResults.SetValue(lSlump, j, eUnit.Inches)
                    Next j
                End If
                If oCriterion.Type.GetValue = eCriterionType.DryingShrinkage Then
                    For i = 0 To moProject.Batches.Length - 1
                        oVirtualMix = BatchToVirtualMix(moProject.Batches.Item(i).MixComponents)
                        ' Shrinkage uses a 28 day compressive mix. It is only computed after
                        ' CalcStrengthNoData succeeds for that mix.
                        oVirtualMix.Age = 28
                        oVirtualMix.StrengthType = VirtualBatching.eStrengthType.Compressive
                        If VirtualBatching.CalcStrengthNoData(oVirtualMix) Then
                            If VirtualBatching.VirtualBatchingShrinkage(oVirtualMix, lShrinkage) Then
                                oCriterion.BatchResults.SetValue(lShrinkage, i)
                            End If
                        End If
                    Next i
                End If
                If oCriterion.Type.GetValue = eCriterionType.Strength Then
                    For i = 0 To moProject.Batches.Length - 1
                        oVirtualMix = BatchToVirtualMix(moProject.Batches.Item(i).MixComponents)
                        oVirtualMix.Age = oCriterion.StrengthAge.GetValue
                        oVirtualMix.StrengthType = CType(oCriterion.StrengthType.GetValue, VirtualBatching.eStrengthType)
                        ' There are three cases, decided by the reference batch ID. ID 0 means
                        ' strength is predicted from the mix alone. The reference batch itself
                        ' gets the measured test value. Every other batch is predicted relative to
                        ' the reference mix carrying that measured strength. With reference ID 3,
                        ' batch 3 gets the test value and batches 1, 2 and 4 use
                        ' CalcStrengthWithData.
                        If oCriterion.StrengthTestBatchID.GetValue = 0 Then
                            If VirtualBatching.CalcStrengthNoData(oVirtualMix) Then
                                oCriterion.BatchResults.SetValue(oVirtualMix.Strength, i, eUnit.Force_PoundsForce_per_in2)
                            End If
                        ElseIf oCriterion.StrengthTestBatchID.GetValue = moProject.Batches.Item(i).BatchID.GetValue Then
                            oCriterion.BatchResults.SetValue(oCriterion.StrengthTestValue.GetValue(eUnit.Force_PoundsForce_per_in2), i, eUnit.Force_PoundsForce_per_in2)
                        Else
                            Dim oVirtualMixReference As VirtualBatching.VirtualMix
                            ' The reference mix is rebuilt for each batch that needs it, using the
                            ' criterion's age and strength type.
                            oVirtualMixReference = BatchToVirtualMix(moProject.Batches.ItemByID(oCriterion.StrengthTestBatchID.GetValue).MixComponents)
                            oVirtualMixReference.Age = oCriterion.StrengthAge.GetValue
                            oVirtualMixReference.StrengthType = CType(oCriterion.StrengthType.GetValue, VirtualBatching.eStrengthType)
                            oVirtualMixReference.Strength = oCriterion.StrengthTestValue.GetValue(eUnit.Force_PoundsForce_per_in2)
                            If VirtualBatching.CalcStrengthWithData(oVirtualMix, oVirtualMixReference) Then
                                oCriterion.BatchResults.SetValue(oVirtualMix.Strength, i, eUnit.Force_PoundsForce_per_in2)
                            End If
                        End If
                    Next i
                End If
            End If
        Next

        VirtualBatchesCreated.SetValue(True)

        Return True

    End Function

    ''' <summary>
    ''' Builds the mix description used by the virtual batching formulas from one batch's
    ''' components, reading every weight in the CementitiousDefaultAbsoluteDensity unit. The batch
    ''' must have cement and water components, while air content is optional.
    ''' </summary>
    Private Function BatchToVirtualMix(ByVal aoMixComponents As Compass.Optimization.MixComponents) As VirtualBatching.VirtualMix

        Dim oMixComponent As MixComponent
        Dim oInputFactor As InputFactor
        Dim oVirtualMix As New VirtualBatching.VirtualMix

        oMixComponent = aoMixComponents.ItemByType(eMixComponentType.AirContent)
        If Not oMixComponent Is Nothing Then
            oVirtualMix.AirContent = oMixComponent.Volumetric.GetValue
        End If
        oMixComponent = aoMixComponents.ItemByType(eMixComponentType.Cement)
        oVirtualMix.Cement = oMixComponent.Gravimetric.GetValue(eUnit.CementitiousDefaultAbsoluteDensity)
        ' The loop stops on the first water-to-cementitious or water-to-cement ratio factor, and
        ' that factor's subtype gives the cement type.
        For Each oInputFactor In moProject.InputFactors.SelectedItems
            If oInputFactor.FactorType = eFactorType.WaterCementitousRatio Or oInputFactor.FactorType = eFactorType.WaterCementRatio Then Exit For
        Next oInputFactor
        ' FA shares TypeII. A subtype not listed here leaves CementType at its default.
        Select Case oInputFactor.SubType.GetValue
            Case eCementitiousType.TypeI
                oVirtualMix.CementType = VirtualBatching.eFortranCementType.TypeI
            Case eCementitiousType.TypeII, eCementitiousType.FA
                oVirtualMix.CementType = VirtualBatching.eFortranCementType.TypeII
            Case eCementitiousType.TypeIII
                oVirtualMix.CementType = VirtualBatching.eFortranCementType.TypeIII
            Case eCementitiousType.TypeIP
                oVirtualMix.CementType = VirtualBatching.eFortranCementType.TypeIP
            Case eCementitiousType.TypeIS
                oVirtualMix.CementType = VirtualBatching.eFortranCementType.TypeIS
            Case eCementitiousType.TypeIV
                oVirtualMix.CementType = VirtualBatching.eFortranCementType.TypeIV
            Case eCementitiousType.TypeV
                oVirtualMix.CementType = VirtualBatching.eFortranCementType.TypeV
        End Select

        ' CA1 and CA2 both add into coarse aggregate, and FA adds into fine aggregate. Each such
        ' selected factor needs a matching component found by its key.
        For Each oInputFactor In moProject.InputFactors.SelectedItems
            If oInputFactor.FactorType = eFactorType.Aggregate Then
                If oInputFactor.SubType.GetValue = eAggregateType.CA1 Then oVirtualMix.CoarseAggregate += aoMixComponents.ItemByFactorKey(oInputFactor.Key).Gravimetric.GetValue(eUnit.CementitiousDefaultAbsoluteDensity)
                If oInputFactor.SubType.GetValue = eAggregateType.CA2 Then oVirtualMix.CoarseAggregate += aoMixComponents.ItemByFactorKey(oInputFactor.Key).Gravimetric.GetValue(eUnit.CementitiousDefaultAbsoluteDensity)
                If oInputFactor.SubType.GetValue = eAggregateType.FA Then oVirtualMix.FineAggregate += aoMixComponents.ItemByFactorKey(oInputFactor.Key).Gravimetric.GetValue(eUnit.CementitiousDefaultAbsoluteDensity)
            End If
        Next oInputFactor

        ' SCM weights accumulate by subtype, so two factors of the same subtype add together.
        For Each oInputFactor In moProject.InputFactors.SelectedItems
            If oInputFactor.FactorType = eFactorType.SCM Then
                If oInputFactor.SubType.GetValue = eSCMType.FlyAsh Then oVirtualMix.FlyAsh += aoMixComponents.ItemByFactorKey(oInputFactor.Key).Gravimetric.GetValue(eUnit.CementitiousDefaultAbsoluteDensity)
                If oInputFactor.SubType.GetValue = eSCMType.Slag Then oVirtualMix.Slag += aoMixComponents.ItemByFactorKey(oInputFactor.Key).Gravimetric.GetValue(eUnit.CementitiousDefaultAbsoluteDensity)
                If oInputFactor.SubType.GetValue = eSCMType.SilicaFume Then oVirtualMix.SilicaFume += aoMixComponents.ItemByFactorKey(oInputFactor.Key).Gravimetric.GetValue(eUnit.CementitiousDefaultAbsoluteDensity)
            End If
        Next oInputFactor

        oMixComponent = aoMixComponents.ItemByType(eMixComponentType.Water)
        oVirtualMix.Water = oMixComponent.Gravimetric.GetValue(eUnit.CementitiousDefaultAbsoluteDensity)
        ' When cement is zero the ratio stays at its default. Otherwise, for example, water 300
        ' and cement 600 give 0.5.
        If oVirtualMix.Cement <> 0 Then
            oVirtualMix.WaterToCement = oVirtualMix.Water / oVirtualMix.Cement
        End If

        Return oVirtualMix

    End Function

    ''' <summary>
    ''' Writes into the same Criteria, Properties and Mixes children that the constructor reads, so
    ''' aoNode must already contain them.
    ''' </summary>
    Friend Sub Save(ByVal aoNode As XmlNode)

        moCriteria.Save(aoNode.SelectSingleNode("Criteria"))
        moProperties.Save(aoNode.SelectSingleNode("Properties"))
        moMixes.Save(aoNode.SelectSingleNode("Mixes"))

    End Sub

    ''' <summary>
    ''' Applies the unit system to the properties, the criteria and the mixes, in that order.
    ''' </summary>
    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)

        moProperties.SetUnitSystem(abMetric)
        moCriteria.SetUnitSystem(abMetric)
        moMixes.SetUnitSystem(abMetric)

    End Sub

End Class
