' Holds one optimization project: its general properties, input factors, trial mixes and
' optimization state, each loaded from and saved back to its own child node of a project XML node.
' CreateBatches packs the selected input factors into fixed arrays and runs TrialBatch. It then
' turns each returned batch into a Batch with output factors, named mix components, total cost and
' total gravimetric values. ClearBatches runs first, so a failed run leaves no mixes and
' TrialBatchesCreated false. Unit-system and digit-grouping changes are passed on to every part,
' and the ICompassProject members forward to the Friend methods.
Imports System.Xml

Friend NotInheritable Class Project
    Implements Common.ICompassProject

    Private moProperties As Common.Properties
    Private moInputFactors As InputFactors
    Private moBatches As Mixes
    Private moOptimization As Optimization


    ''' <summary>
    ''' Each part reads its own child node. The optimization is given its owning project before the
    ''' mixes are loaded.
    ''' </summary>
    Friend Sub New(ByVal aoNode As XmlNode)
        Dim loNode As XmlNode

        moBatches = New Mixes(32)

        moProperties = New Common.Properties(aoNode.SelectNodes("Properties/Property"))
        moInputFactors = New InputFactors(aoNode.SelectNodes("InputFactors/InputFactor"))

        loNode = aoNode.SelectSingleNode("Optimization")
        moOptimization = New Optimization(loNode)
        moOptimization.Project = Me
        moBatches.Load(aoNode.SelectSingleNode("Mixes"))
    End Sub

    ''' <summary>
    ''' Resets everything a trial run produces: the created flag, the mixes, and the optimization's
    ''' virtual batches and mixes. It then marks the project changed.
    ''' </summary>
    Friend Sub ClearBatches()
        TrialBatchesCreated.SetValue(False)
        moBatches.Clear()
        moOptimization.ClearVirtualBatches()
        moOptimization.ClearMixes()
        goStatus.Changed = True
    End Sub


    ''' <summary>
    ''' Returns True only when TrialBatch reports success. On success every returned batch is added
    ''' to Batches and the project is marked changed; otherwise the event returned by the call is
    ''' logged.
    ''' </summary>
    Friend Function CreateBatches() As Boolean
        Dim liCount As Integer = moInputFactors.SelectedItems.Length
        Dim liResult As Integer
        Dim lsngGravFact As Single
        Dim lsngCost As Single

        ' ludAF has ten factor slots and ludAB has 32 batch slots, so at most ten selected factors
        ' fit. liInd fills ludAF in selection order, and the later loops rely on that order when
        ' they index by selection position.
        Dim ludAF(9) As AnalysisFactor
        Dim ludAB(31) As AnalysisBatch

        Dim loBatch As Batch
        Dim lvcb As LORDATIX.Units.Unit
        Dim loMixComp As MixComponent
        Dim loOF As OutputFactor
        Dim loFactor As InputFactor
        Dim leFactorType As eFactorType
        Dim liInd As Integer
        Dim liGrav As Integer
        Dim liBatches As Integer

        ClearBatches()

        For Each loFactor In moInputFactors.SelectedItems
            ' Cost is read in its default metric unit for every factor type.
            lvcb = CType(loFactor.Cost, Common.IPropertyUnits).DefaultMetricUnit

            With ludAF(liInd)
                leFactorType = CType(loFactor.Type.GetValue, eFactorType)
                .Type = leFactorType
                .Cost = loFactor.Cost.GetValue(lvcb)
                .SpecificGravity = loFactor.SpecificGravity.GetValue
                ' Fixed is coded as 1 for a fixed factor and 2 for a variable one.
                If loFactor.Fixed.GetValue Then
                    .Fixed = 1
                Else
                    .Fixed = 2
                End If

                Select Case leFactorType

                    ' Admixture values are converted to ml per 100 kg before the call; every other
                    ' type passes its values as stored.
                    Case eFactorType.Admixture
                        lvcb = LORDATIX.Units.UnitConversion.Unit(LORDATIX.Units.eUnit.MlPer100kg)
                        .FixedValue = loFactor.FixedValue.GetValue(lvcb)
                        .Maximum = loFactor.Maximum.GetValue(lvcb)
                        .Minimum = loFactor.Minimum.GetValue(lvcb)

                    Case Else
                        .FixedValue = loFactor.FixedValue.GetValue
                        .Maximum = loFactor.Maximum.GetValue
                        .Minimum = loFactor.Minimum.GetValue

                End Select

                If leFactorType = eFactorType.Aggregate OrElse _
                    leFactorType = eFactorType.Fiber Then
                    .AggregateUnit = loFactor.AggregateUnit.GetValue
                End If

                ' liGrav counts mix components. A water-cement or water-cementitious ratio yields
                ' two (water and cement) and every other factor yields one, so selecting a ratio,
                ' an aggregate and air content gives liGrav = 4.
                If leFactorType = eFactorType.WaterCementitousRatio OrElse _
                     leFactorType = eFactorType.WaterCementRatio Then
                    liGrav += 2
                Else
                    liGrav += 1
                End If

                liInd += 1

            End With
        Next

        Dim retSer As FortranEvent

        ' An exception is logged and leaves liResult at 0, so no mixes are added and the
        ' function returns False.
        Try
            ' ludAB, liBatches and retSer are read afterwards as the results of this call.
            liResult = TrialBatch(ludAF, ludAB, liBatches, retSer)
        Catch ex As Exception
            LogEvent(ex, LORDATIX.EventLog.eEventType.Error)
        End Try

        If liResult = modFortran.cInt_SUCCESS Then

            For liInd = 0 To liBatches - 1
                ' liGrav is passed to the Batch, and MixComponents is indexed from 0 to liGrav - 1
                ' below.
                loBatch = New Batch(goXMLBlank.SelectSingleNode("Blank/Batch"), liGrav)
                loBatch.BatchID.SetValue(ludAB(liInd).MixID)

                For liC As Integer = 0 To liCount - 1

                    ' A new OutputFactor for each selected factor carries that factor's result,
                    ' FactorValues(liC). The result is written in the unit the input was sent in:
                    ' ml per 100 kg for admixtures and no unit otherwise.
                    loOF = New OutputFactor(moInputFactors.SelectedItems(liC))
                    leFactorType = CType(loOF.Type.GetValue, eFactorType)
                    If leFactorType = eFactorType.Admixture Then
                        lvcb = LORDATIX.Units.UnitConversion.Unit(LORDATIX.Units.eUnit.MlPer100kg)
                    Else
                        lvcb = LORDATIX.Units.UnitConversion.Unit(LORDATIX.Units.eUnit.None)
                    End If
                    loOF.Value.SetValue(ludAB(liInd).FactorValues(liC), lvcb.ID)
                    loBatch.OutputFactors.Add(loOF)
                Next

                For liC As Integer = 0 To liGrav - 1
                    loMixComp = loBatch.MixComponents(liC)
                    ' Volumetric results are scaled by 100 before they are stored. Admixture
                    ' components get a dosage in g per 100 kg, and all others get a gravimetric
                    ' amount in kg per cubic metre.
                    loMixComp.Volumetric.SetValue(ludAB(liInd).Volumetric(liC) * 100)
                    loMixComp.Type.SetValue(ludAB(liInd).ConstituentType(liC))
                    If loMixComp.MixComponentType = eMixComponentType.Admixture Then
                        loMixComp.Dosage.SetValue(ludAB(liInd).Gravimetric(liC), LORDATIX.Units.eUnit.gPer100kg)
                    Else
                        loMixComp.Gravimetric.SetValue(ludAB(liInd).Gravimetric(liC), LORDATIX.Units.eUnit.kgPerM3)
                    End If
                Next

                ' Components are named in the same order in which liGrav counted them. A ratio
                ' factor names two consecutive components, Water then Cement, both keyed to the
                ' ratio factor.
                Dim liGrCt As Integer = 0
                For Each loFa As InputFactor In moInputFactors.SelectedItems
                    Select Case loFa.FactorType
                        Case eFactorType.WaterCementRatio, eFactorType.WaterCementitousRatio
                            loBatch.MixComponents(liGrCt).Name.SetValue("Water")
                            loBatch.MixComponents(liGrCt).FactorKey.SetValue(loFa.Key)
                            liGrCt += 1
                            loBatch.MixComponents(liGrCt).Name.SetValue("Cement")
                            loBatch.MixComponents(liGrCt).FactorKey.SetValue(loFa.Key)
                            liGrCt += 1
                        Case eFactorType.AirContent
                            loBatch.MixComponents(liGrCt).Name.SetValue("Air Content")
                            loBatch.MixComponents(liGrCt).FactorKey.SetValue(loFa.Key)
                            liGrCt += 1
                        Case Else
                            loBatch.MixComponents(liGrCt).Name.SetValue(loFa.Name.GetValue)
                            loBatch.MixComponents(liGrCt).FactorKey.SetValue(loFa.Key)
                            liGrCt += 1
                    End Select
                Next

                ' liInt walks component positions while liC walks factors, and a ratio factor
                ' skips its water slot to price the cement slot. For a ratio followed by an
                ' aggregate, cost = Gravimetric(1) x ratio cost + Gravimetric(2) x aggregate cost.
                Dim liInt As Integer = 0
                lsngCost = 0
                For liC As Integer = 0 To liCount - 1
                    Select Case ludAF(liC).Type
                        Case eFactorType.WaterCementRatio, eFactorType.WaterCementitousRatio
                            liInt += 1
                            lsngCost = lsngCost + (ludAB(liInd).Gravimetric(liInt) * _
                                       ludAF(liC).Cost)

                        Case Else
                            lsngCost = lsngCost + (ludAB(liInd).Gravimetric(liInt) * _
                                     ludAF(liC).Cost)
                    End Select
                    liInt += 1
                Next

                ' Total cost is stored in TotalCost's default metric unit, the same basis as the
                ' costs read above.
                loBatch.TotalCost.SetValue(lsngCost, CType(loBatch.TotalCost, Common.IPropertyUnits).DefaultMetricUnit.ID)

                ' TotalGravimetric is the running sum of the batch's gravimetric results, stored
                ' in its property's default metric unit.
                lsngGravFact = 0

                For liC As Integer = 0 To liCount
                    lsngGravFact = lsngGravFact + ludAB(liInd).Gravimetric(liC)
                Next liC

                loBatch.TotalGravimetric.SetValue(lsngGravFact, CType(loBatch.TotalGravimetric, Common.IPropertyUnits).DefaultMetricUnit.ID)
                moBatches.Add(loBatch)
            Next liInd

            goStatus.Changed = True
            TrialBatchesCreated.SetValue(True)
        Else
            goEventLog.AddEvent(retSer.Source, "", "", retSer.Type, retSer.Description, "")
        End If

        Return liResult = modFortran.cInt_SUCCESS

    End Function


    ''' <summary>
    ''' Each part saves into its matching child node; the method always returns True.
    ''' </summary>
    Friend Function Save(ByVal aoProjectNode As System.Xml.XmlNode) As Boolean

        moProperties.Save(aoProjectNode.SelectSingleNode("Properties"))
        moInputFactors.Save(aoProjectNode.SelectSingleNode("InputFactors"))
        moBatches.Save(aoProjectNode.SelectSingleNode("Mixes"))

        moOptimization.Save(aoProjectNode.SelectSingleNode("Optimization"))

        Return True

    End Function

    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)

        ' Skipped when the project already uses the requested system, so values are not converted
        ' twice. Metric is updated last, after every part has converted.
        If abMetric <> Metric.GetValue Then

            moProperties.SetUnitSystem(abMetric)
            moInputFactors.SetUnitSystem(abMetric)
            moBatches.SetUnitSystem(abMetric)
            moOptimization.SetUnitSystem(abMetric)
            Metric.SetValue(abMetric)

        End If

    End Sub

    ''' <summary>
    ''' Pushes the setting to the general properties, every input factor, every batch and the
    ''' optimization.
    ''' </summary>
    Public WriteOnly Property DigitGrouping() As Boolean Implements Common.ICompassProject.DigitGrouping
        Set(ByVal Value As Boolean)
            Dim loBatch As Batch

            moProperties.DigitGrouping = Value
            For Each loFact As InputFactor In moInputFactors.Items
                loFact.DigitGrouping = Value
            Next
            For Each loBatch In moBatches.Items
                loBatch.DigitGrouping = Value
            Next
            moOptimization.DigitGrouping = Value
        End Set
    End Property

    ''' <summary>
    ''' The typed accessors below call this with an ePropGeneral ID and return the collection's
    ''' property as its specific type.
    ''' </summary>
    Private ReadOnly Property Item(ByVal ID As ePropGeneral) As Common.IProperty
        Get
            Return moProperties.Item(ID)
        End Get
    End Property

    Friend ReadOnly Property ProjectName() As Common.TGString
        Get
            ProjectName = Item(ePropGeneral.ProjectName)
        End Get
    End Property

    Friend ReadOnly Property ProjectID() As Common.TGString
        Get
            ProjectID = Item(ePropGeneral.ProjectID)
        End Get
    End Property

    Friend ReadOnly Property UserName() As Common.TGString
        Get
            UserName = Item(ePropGeneral.UserName)
        End Get
    End Property

    Friend ReadOnly Property Comments() As Common.TGString
        Get
            Comments = Item(ePropGeneral.Comments)
        End Get
    End Property

    Friend ReadOnly Property Metric() As Common.TGBoolean
        Get
            Metric = Item(ePropGeneral.Metric)
        End Get
    End Property

    Friend ReadOnly Property TrialBatchesCreated() As Common.TGBoolean
        Get
            TrialBatchesCreated = Item(ePropGeneral.TrialBatchesCreated)
        End Get
    End Property

    Friend ReadOnly Property TrialBatchesView() As Common.TGInt32
        Get
            TrialBatchesView = Item(ePropGeneral.TrialBatchesView)
        End Get
    End Property

    Friend ReadOnly Property CurrentFactor() As Common.TGString
        Get
            CurrentFactor = Item(ePropGeneral.CurrentFactor)
        End Get
    End Property

    Friend ReadOnly Property CurrentBatch() As Common.TGInt32
        Get
            CurrentBatch = Item(ePropGeneral.CurrentBatch)
        End Get
    End Property

    Friend ReadOnly Property CurrentCriterion() As Common.TGString
        Get
            CurrentCriterion = Item(ePropGeneral.CurrentCriterion)
        End Get
    End Property

    Friend ReadOnly Property CriterionToPlot() As Common.TGString
        Get
            CriterionToPlot = Item(ePropGeneral.CriterionToPlot)
        End Get
    End Property

    Friend ReadOnly Property BatchResultsSplitter() As Common.TGInt32
        Get
            BatchResultsSplitter = Item(ePropGeneral.BatchResultsSplitter)
        End Get
    End Property

    ''' <summary>
    ''' Values run from 1 to 12 in declaration order and are the IDs passed to the property
    ''' collection. Inserting or reordering members changes which stored property each accessor
    ''' returns.
    ''' </summary>
    Private Enum ePropGeneral As Integer
        ProjectName = 1
        ProjectID
        UserName
        Comments
        Metric
        TrialBatchesCreated
        TrialBatchesView
        CurrentFactor
        CurrentBatch
        CurrentCriterion
        CriterionToPlot
        BatchResultsSplitter
    End Enum


    Friend ReadOnly Property InputFactors() As InputFactors
        Get
            Return moInputFactors
        End Get
    End Property

    Friend ReadOnly Property Batches() As Mixes
        Get
            Return moBatches
        End Get
    End Property

    Friend ReadOnly Property Optimization() As Optimization
        Get
            Return moOptimization
        End Get
    End Property

    ''' <summary>
    ''' These explicit interface members forward to the Friend Save and SetUnitSystem, so callers
    ''' going through ICompassProject get the same behaviour.
    ''' </summary>
    Private Function ICompassProject_Save(ByVal aoProjectNode As System.Xml.XmlNode) As Boolean Implements Common.ICompassProject.Save
        Return Save(aoProjectNode)
    End Function

    Private Sub ICompassProject_SetUnitSystem(ByVal abMetric As Boolean) Implements Common.ICompassProject.SetUnitSystem
        SetUnitSystem(abMetric)
    End Sub

End Class
