' Holds the material choices for a concrete mix and uses them, together with a project's site and
' weather data, to filter knowledge-base entries. The typed properties all read from one
' Compass.Common.Properties set, which is loaded from the XML node's "Property" children and
' written back by Save. Analyze builds a list of project conditions and picks the matching
' Performance entries. It stores them in the project's KBEntries and, for level-0 entries without
' test methods, in GeneralRecommendationEntries. AnalyzeMaterials reads the project's KBEntries,
' so Analyze has to run first for its result to be current. It then sorts MaterialsSelection
' entries into five MSKBEntries collections as recommendations or warnings, by comparing each
' entry's materials and properties with the current choices.
Imports Compass.Common
Imports LORDATIX.Units

Friend NotInheritable Class Analysis
  ''' <summary>
  ''' Filled by AnalyzeMaterials from air-entraining, chemical admixture and fiber entries; the
  ''' backing field moMSAdmixtureEntries is declared further down.
  ''' </summary>
  Friend ReadOnly Property AdmixtureEntries() As MSKBEntries
    Get
      Return moMSAdmixtureEntries
    End Get
  End Property
  ''' <summary>
  ''' AnalyzeMaterials clears this collection and the other MSKBEntries collections, then refills
  ''' them on each call, so they reflect only the most recent run.
  ''' </summary>
  Private moMSWaterEntries As New MSKBEntries
  Friend ReadOnly Property WaterEntries() As MSKBEntries
    Get
      Return moMSWaterEntries
    End Get
  End Property
  Private moMSCementEntries As New MSKBEntries
  Friend ReadOnly Property CementEntries() As MSKBEntries
    Get
      Return moMSCementEntries
    End Get
  End Property
  Private moMSSCMEntries As New MSKBEntries
  Friend ReadOnly Property SCMEntries() As MSKBEntries
    Get
      Return moMSSCMEntries
    End Get
  End Property
  Private moMSAdmixtureEntries As New MSKBEntries
  ''' <summary>
  ''' Properties.Item is looked up by these integer values, so renumbering a member changes which
  ''' stored property its accessor reads.
  ''' </summary>
  Private Enum eProperty As Integer
    WaterType = 1
    CementType = 2
    CoarseType = 3
    FlyAsh = 4
    GGBFSlag = 5
    Metakaolin = 6
    Pozzolans = 7
    AirEntrainingAdmixtures = 8
    ChemicalAdmixtures = 9
    FiberType = 10
    OtherMaterials = 11
    SilicaFume = 12
    IntermediateType = 13
    CoarseShape = 14
    AggregateParticles = 15
    AggregateTexture = 16
    AggregateMaxSize = 17
    AggregateGradation = 18
    AggregateAbrasion = 19
    AggregateMarginal = 20
    FlyAshSelected = 21
    SandType = 22
    IntermediateShape = 23
    AggregateRecycled = 24
    AggregateImpurities = 25
    AggregateAbsorption = 26
    GeneralRecommendationEntries = 27
  End Enum
  ''' <summary>
  ''' Created once in the constructor; every typed accessor below reads from it and Save writes it
  ''' back, so changes made through the accessors are what gets persisted.
  ''' </summary>
  Private moProperties As Compass.Common.Properties
  ''' <summary>
  ''' Only the direct "Property" children of aoNode are selected.
  ''' </summary>
  Friend Sub New(ByVal aoNode As System.Xml.XmlNode)
    moProperties = New Compass.Common.Properties(aoNode.SelectNodes("Property"))
  End Sub
  Friend Sub Save(ByVal aoNode As System.Xml.XmlNode)
    moProperties.Save(aoNode)
  End Sub
  ''' <summary>
  ''' The accessors return this IProperty as TGInt32, TGBoolean or TGInt32Array, so the stored item
  ''' for each ID must really be of that type or the conversion fails at run time.
  ''' </summary>
  Private ReadOnly Property [Property](ByVal ID As eProperty) As Compass.Common.IProperty
    Get
      Return Me.moProperties.Item(ID)
    End Get
  End Property
  ''' <summary>
  ''' The selected coarse aggregate value goes into the materials list and is compared with entries
  ''' in the aggregate section of AnalyzeMaterials.
  ''' </summary>
  Friend ReadOnly Property CoarseType() As TGInt32
    Get
      Return [Property](eProperty.CoarseType)
    End Get
  End Property
  Private moMSAggregateEntries As New MSKBEntries
  Friend ReadOnly Property AggregateEntries() As MSKBEntries
    Get
      Return moMSAggregateEntries
    End Get
  End Property
  Friend ReadOnly Property AirEntrainingAdmixtures() As TGBoolean
    Get
      Return [Property](eProperty.AirEntrainingAdmixtures)
    End Get
  End Property
  Friend ReadOnly Property CementType() As TGInt32
    Get
      Return [Property](eProperty.CementType)
    End Get
  End Property
  Friend ReadOnly Property ChemicalAdmixtures() As TGInt32
    Get
      Return [Property](eProperty.ChemicalAdmixtures)
    End Get
  End Property
  Friend ReadOnly Property FiberType() As TGInt32
    Get
      Return [Property](eProperty.FiberType)
    End Get
  End Property
  Friend ReadOnly Property FlyAsh() As TGInt32
    Get
      Return [Property](eProperty.FlyAsh)
    End Get
  End Property
  Friend ReadOnly Property GGBFSlag() As TGBoolean
    Get
      Return [Property](eProperty.GGBFSlag)
    End Get
  End Property
  Friend ReadOnly Property Metakaolin() As TGBoolean
    Get
      Return [Property](eProperty.Metakaolin)
    End Get
  End Property
  Friend ReadOnly Property Pozzolans() As TGBoolean
    Get
      Return [Property](eProperty.Pozzolans)
    End Get
  End Property
  Friend ReadOnly Property SilicaFume() As TGBoolean
    Get
      Return [Property](eProperty.SilicaFume)
    End Get
  End Property
  ''' <summary>
  ''' Reads the property stored under the OtherMaterials ID.
  ''' </summary>
  Friend ReadOnly Property OtherMaterial() As TGInt32
    Get
      Return [Property](eProperty.OtherMaterials)
    End Get
  End Property
  Friend ReadOnly Property WaterType() As TGInt32
    Get
      Return [Property](eProperty.WaterType)
    End Get
  End Property
  Friend ReadOnly Property IntermediateType() As TGInt32
    Get
      Return [Property](eProperty.IntermediateType)
    End Get
  End Property
  ''' <summary>
  ''' The endpoints are not changed. The points between them are put on the straight line that
  ''' joins them, so from 50 at index 2 to 70 at index 6 the step is 20 / 4 = 5 and indexes 3 to 5
  ''' become 55, 60 and 65. When start equals stop nothing changes.
  ''' </summary>
  Private Sub InterpolateLinePoints(ByRef afValues() As Single, ByVal aiStart As Integer, ByVal aiStop As Integer)
    Dim lfLineInc As Single
    Dim liIndex As Integer
    ' When start equals stop this divides by zero, but the loop below then has no iterations, so
    ' nothing is written.
    lfLineInc = (afValues(aiStop) - afValues(aiStart)) / (aiStop - aiStart)
    For liIndex = aiStart + 1 To aiStop - 1
      ' Each point adds the step to the point before it, so the values build up from aiStart and
      ' the point at aiStop is never written.
      afValues(liIndex) = afValues(liIndex - 1) + lfLineInc
    Next liIndex
  End Sub
  ''' <summary>
  ''' Takes 24 hourly temperatures starting at aiStartHour. It puts afNewHigh at the hottest hour
  ''' and afNewLow at the coldest, then redraws every other hour as straight lines: from hour 0 to
  ''' the first extreme, between the two extremes, and on to hour 23. Hours 0 and 23 keep their
  ''' original values.
  ''' </summary>
  Private Function CreateTemperatureWave(ByVal afAllValues() As Single, ByVal aiStartHour As Integer, ByVal afNewHigh As Single, ByVal afNewLow As Single) As Single()
    Dim lfHourlyValues(23) As Single
    Dim lfFinalValues(23) As Single
    Dim liHighIndex As Integer
    Dim liLowIndex As Integer
    ' The source array must hold at least aiStartHour + 24 values, or Array.Copy throws.
    Array.Copy(afAllValues, aiStartHour, lfHourlyValues, 0, 24)
    ' Array assignment makes both names refer to the same array, so the edits below change the
    ' copied hourly values themselves.
    lfFinalValues = lfHourlyValues
    liHighIndex = LORDATIX.Arrays.Maximum(lfHourlyValues, 0, 23, 0)
    If liHighIndex <> -1 Then
      lfFinalValues(liHighIndex) = afNewHigh
    End If
    ' Because the two names share one array, the minimum is searched after the hottest hour
    ' already holds afNewHigh.
    liLowIndex = LORDATIX.Arrays.Minimum(lfHourlyValues, 0, 23, 0)
    If liLowIndex <> -1 Then
      lfFinalValues(liLowIndex) = afNewLow
    End If
    If liHighIndex < liLowIndex Then 'Low is after high
      InterpolateLinePoints(lfFinalValues, 0, liHighIndex)
      InterpolateLinePoints(lfFinalValues, liHighIndex, liLowIndex)
      InterpolateLinePoints(lfFinalValues, liLowIndex, 23)
    Else
      InterpolateLinePoints(lfFinalValues, 0, liLowIndex)
      InterpolateLinePoints(lfFinalValues, liLowIndex, liHighIndex)
      InterpolateLinePoints(lfFinalValues, liHighIndex, 23)
    End If
    Return lfFinalValues
  End Function
  ''' <summary>
  ''' Estimates an evaporation rate from air temperature in °C, relative humidity in percent and a
  ''' wind speed. The rate grows with the gap between the saturation vapour pressure at a surface
  ''' 5.6 degrees warmer than the air and the actual vapour pressure of the air, and it grows
  ''' linearly with wind.
  ''' </summary>
  Private Function CalcEvapRate(ByVal afAirTemperature As Single, ByVal afHumidity As Single, ByVal afWindSpeed As Single) As Single
    Dim lfEvapRate As Single
    Dim lfPhi As Single
    Dim lfSATV As Single
    Dim lfSATVav As Single
    Dim lfTav As Single
    lfTav = afAirTemperature + 5.6F
    ' Turns the percentage into a fraction, so 50 becomes 0.5.
    lfPhi = afHumidity * 0.01F
    Dim lfVelc As Single
    lfVelc = afWindSpeed * 0.8689762F
    ' Saturation vapour pressure in Tetens form; at 30 °C it gives about 4.24 kPa.
    lfSATV = 0.61078 * Math.Exp(17.2694 * afAirTemperature / (afAirTemperature + 237.3)) 'kPa
    lfSATVav = 0.61078 * Math.Exp(17.2694 * lfTav / (lfTav + 237.3)) 'kPa
    ' Worked case: air 30 °C, humidity 50 and wind 10 give 0.0638 × (5.81 − 0.5 × 4.24) × (0.253 +
    ' 0.11055 × 8.69), which is about 0.29. That is above the 0.2 hot-weather threshold used by
    ' CreateConditionsList.
    lfEvapRate = 0.0638F * (lfSATVav - lfPhi * lfSATV) * (0.253F + 0.11055F * lfVelc) 'kPa
    ' Humid air can make the pressure gap negative, so the result is floored at zero.
    If lfEvapRate < 0 Then
      lfEvapRate = 0
    End If
    Return lfEvapRate
  End Function
  ''' <summary>
  ''' Makes two passes over the Performance entries using one conditions list. The first pass keeps
  ''' entries whose ProjectLevel equals the project importance and stores them in the project's
  ''' KBEntries. The second keeps level-0 entries that have no test methods, whatever the
  ''' importance, and stores them in GeneralRecommendationEntries. Both passes also require the
  ''' condition and property checks.
  ''' </summary>
  Friend Sub Analyze(ByVal aoProject As Project)
    Dim lmoConditions() As eKBConditions = CreateConditionsList(aoProject)
    Dim liEntryIndex As Integer = -1
    ' Empties the project's list before refilling it. If no entry matches, laiKBEntries is still
    ' Nothing when it is passed to SetValues.
    aoProject.KBEntries.SetArraySize(0, False)
    Dim laiKBEntries() As Integer
    Dim loKBEntry As KBEntry
    For Each loKBEntry In KnowledgeBase.Entries.Items(eKBApplication.Performance)
      If loKBEntry.ProjectLevel.Value = aoProject.ProjectImportance.GetValue AndAlso _
          loKBEntry.MatchesConditions(lmoConditions) AndAlso _
          CheckKBEntryProperties(aoProject, loKBEntry) Then
        liEntryIndex = liEntryIndex + 1
        ' The array grows by one element for each match, and ReDim Preserve keeps the IDs already
        ' stored.
        ReDim Preserve laiKBEntries(liEntryIndex)
        laiKBEntries(liEntryIndex) = loKBEntry.ID
      End If
    Next
    aoProject.KBEntries.SetValues(laiKBEntries)
    ' Resets the index and array so the second pass starts an empty list instead of appending to
    ' the first pass's IDs.
    liEntryIndex = -1
    laiKBEntries = Nothing
    GeneralRecommendationEntries.SetArraySize(0, False)
    For Each loKBEntry In KnowledgeBase.Entries.Items(eKBApplication.Performance)
      If loKBEntry.MatchesConditions(lmoConditions) AndAlso _
          CheckKBEntryProperties(aoProject, loKBEntry) AndAlso _
          loKBEntry.TestMethods.Length = 0 Then
        If loKBEntry.ProjectLevel.Value = 0 Then
          liEntryIndex = liEntryIndex + 1
          ReDim Preserve laiKBEntries(liEntryIndex)
          laiKBEntries(liEntryIndex) = loKBEntry.ID
        End If
      End If
    Next
    GeneralRecommendationEntries.SetValues(laiKBEntries)
  End Sub
  ''' <summary>
  ''' Turns project settings and the virtual station's climate data into knowledge-base condition
  ''' codes. Several numeric project values are cast straight into eKBConditions, so they must use
  ''' that numbering. The list can hold the same code twice.
  ''' </summary>
  Private Function CreateConditionsList(ByVal aoProject As Project) As eKBConditions()
    Dim loDateTime As System.DateTime
    Dim liIndex As Integer
    Dim liNCold As Integer
    Dim lbKBCold As Boolean 'Knowledge based cold condition indicator
    Dim lfNewHigh As Single
    Dim lfNewLow As Single
    Dim lfEvapRate As Single
    Dim loConditions As New ArrayList
    Dim lafHourlyValues() As Single
    ' StandardPlacement and SetTimeCondition are added for every project.
    loConditions.Add(eKBConditions.StandardPlacement)
    If aoProject.Overlay.GetValue Then
      loConditions.Add(eKBConditions.BondedOverlay)
    End If
    If aoProject.PatchRepair.GetValue Then
      loConditions.Add(eKBConditions.PatchRepair)
    End If
    If aoProject.NewConstruction.GetValue Then
      loConditions.Add(eKBConditions.NewConstruction)
    End If
    ' Any reinforcement value above 0 counts as structural reinforcement. The epoxy test compares
    ' the reinforcement value directly with the EpoxyCoatedRebar condition code.
    If aoProject.ReinforcementType.GetValue > 0 Then
      loConditions.Add(eKBConditions.StructuralReinforcement)
    End If
    If aoProject.ReinforcementType.GetValue = eKBConditions.EpoxyCoatedRebar Then
      loConditions.Add(eKBConditions.EpoxyCoatedRebar)
    End If
    ' Thickness in inches falls into three bands; exactly 4 or 8 inches lands in the 4-to-8 band.
    If aoProject.SlabThickness.GetValue(eUnit.Inch) < 4 Then
      loConditions.Add(eKBConditions.SlabThicknessUnder4)
    ElseIf aoProject.SlabThickness.GetValue(eUnit.Inch) > 8 Then
      loConditions.Add(eKBConditions.SlabThicknessOver8)
    Else
      loConditions.Add(eKBConditions.SlabThickness4To8)
    End If
    If aoProject.FastTrackPaving.GetValue Then
      loConditions.Add(eKBConditions.FastTrackPaving)
    End If
    ' The bounds are inclusive for the middle band, so 45 and 90 both give the 45-to-90 condition.
    If aoProject.TransportationDuration.GetValue < 45 Then
      loConditions.Add(eKBConditions.TransportationDurationUnder45)
    ElseIf aoProject.TransportationDuration.GetValue > 90 Then
      loConditions.Add(eKBConditions.TransportationDurationOver90)
    Else
      loConditions.Add(eKBConditions.TransportationDuration45To90)
    End If
    ' Placement method and sulfate exposure values are added unchanged as condition codes.
    loConditions.Add(CType(aoProject.PlacementMethod.GetValue, eKBConditions))
    loConditions.Add(CType(aoProject.SulfateExposure.GetValue, eKBConditions))
    ' Any sulfate level other than negligible also requires potable water.
    If aoProject.SulfateExposure.GetValue <> eKBConditions.NegligibleSulfate Then
      loConditions.Add(eKBConditions.RequirePotableWater)
    End If
    loConditions.Add(eKBConditions.SetTimeCondition)
    If aoProject.ExposureFreeze.GetValue Then
      loConditions.Add(eKBConditions.FreezeThaw)
      loConditions.Add(eKBConditions.FreezeWhileSolid)
    End If
    ' When both freeze and deicer exposure are set, FreezeWhileSolid is added twice.
    If aoProject.ExposureDeicers.GetValue Then
      loConditions.Add(eKBConditions.FreezeWhileSolid)
      loConditions.Add(eKBConditions.AllDeicers)
      loConditions.Add(eKBConditions.ModerateSulfate)
    End If
    If aoProject.ExposureSeawater.GetValue Then
      loConditions.Add(eKBConditions.Seawater)
      loConditions.Add(eKBConditions.CoastalAreas)
    End If
    Dim loPlacementDate As System.DateTime
    loPlacementDate = aoProject.ConstructionDate.GetValue.AddHours(aoProject.ConstructionTime.GetValue)
    ' ColdWeather needs every construction date to be cold, because the loop stops at the first
    ' date that is not. With no construction dates lbKBCold stays False and no cold condition is
    ' added.
    For Each loDateTime In aoProject.ConstructionDates
      lfNewHigh = aoProject.Geography.VirtualStation.DailyHighTemperature.GetValue(Globals.ActualDayOfYear(loDateTime) - 1, eUnit.DegreeFahrenheit)
      lfNewLow = aoProject.Geography.VirtualStation.DailyLowTemperature.GetValue(Globals.ActualDayOfYear(loDateTime) - 1, eUnit.DegreeFahrenheit)
      ' A day is a candidate when its mean of high and low, in °F, is below 40; for example, a
      ' high of 45 and a low of 30 give 37.5.
      lbKBCold = ((0.5 * (lfNewLow + lfNewHigh)) < 40) 'Knowledge based cold condition indicator
      ' The start hour is 24 × (day of year − 1) + construction time, capped at 8760. Day 32 at
      ' hour 8 gives 752.
      lafHourlyValues = CreateTemperatureWave(aoProject.Geography.VirtualStation.AirTemperature.GetValues, Math.Min(24 * (Globals.ActualDayOfYear(loDateTime) - 1) + aoProject.ConstructionTime.GetValue, 8760), lfNewHigh, lfNewLow)
      If lbKBCold Then 'always check for the the amount of time above 50 degrees
        liNCold = 0
        ' Counts the synthesized hours warmer than 50 °F; the day stays cold only if 12 or fewer
        ' of the 24 hours are that warm.
        For liIndex = 0 To 23
          If (lafHourlyValues(liIndex) > 50) Then
            liNCold = liNCold + 1
          End If
        Next liIndex
        lbKBCold = liNCold <= 12
      End If
      If Not lbKBCold Then 'Not cold  stop
        Exit For
      End If
    Next loDateTime
    If lbKBCold Then 'Cold exposure
      loConditions.Add(eKBConditions.ColdWeather)
    End If
    ' HotWeather is added at most once: the first date with a daily high of at least 32 °C, or an
    ' evaporation rate of at least 0.2, adds it and ends the loop.
    For Each loDateTime In aoProject.ConstructionDates
      ' Temperatures here are in Celsius, as CalcEvapRate's vapour pressure formula expects.
      lfNewHigh = aoProject.Geography.VirtualStation.DailyHighTemperature.GetValue(Globals.ActualDayOfYear(loDateTime) - 1, eUnit.DegreeCelsius)
      If aoProject.Geography.VirtualStation.DailyHighTemperature.GetValue(Globals.ActualDayOfYear(loDateTime) - 1, eUnit.DegreeCelsius) >= 32 Then
        loConditions.Add(eKBConditions.HotWeather)
        Exit For
      End If
      ' Uses the day's high temperature with that day's average humidity and average wind speed in
      ' miles per hour.
      lfEvapRate = CalcEvapRate(lfNewHigh, aoProject.Geography.VirtualStation.DailyAverageHumidity.GetValue(Globals.ActualDayOfYear(loDateTime) - 1), aoProject.Geography.VirtualStation.DailyAverageWindSpeed.GetValue(Globals.ActualDayOfYear(loDateTime) - 1, eUnit.MilesPerHour))
      If (lfEvapRate >= 0.2) Then
        loConditions.Add(eKBConditions.HotWeather)
        Exit For
      End If
    Next loDateTime
    ' ArrayList.ToArray with a type returns an Array, so DirectCast gives it the typed array
    ' shape.
    Return DirectCast(loConditions.ToArray(GetType(eKBConditions)), eKBConditions())
  End Function
  ''' <summary>
  ''' Builds one list that mixes category IDs from eKBMaterials with the selected type values.
  ''' CheckMaterialConditions searches it for the IDs of required materials, so selected values only
  ''' match when they share the eKBMaterials numbering.
  ''' </summary>
  Private Function CreateMaterialsList() As Integer()
    Dim loMaterials As New ArrayList
    loMaterials.Add(eKBMaterials.Water) 'add default materials. Water and cement are now default
    loMaterials.Add(WaterType.GetValue)
    If FiberType.GetValue <> 0 Then
      loMaterials.Add(eKBMaterials.Fiber)
      loMaterials.Add(FiberType.GetValue)
    End If
    loMaterials.Add(eKBMaterials.Cement)
    loMaterials.Add(CementType.GetValue)
    loMaterials.Add(eKBMaterials.CoarseAggregate)
    ' IntermediateAggregate is added as a category even when no intermediate type is chosen (value
    ' 0).
    loMaterials.Add(eKBMaterials.IntermediateAggregate)
    loMaterials.Add(CoarseType.GetValue)
    If (IntermediateType.GetValue) <> 0 Then
      loMaterials.Add(IntermediateType.GetValue)
    End If
    'Add admixture entries
    If AirEntrainingAdmixtures.GetValue Then
      loMaterials.Add(eKBMaterials.AirEntrainingAdmixtures)
      loMaterials.Add(eKBMaterials.MicroAirAccelerator)
      loMaterials.Add(eKBMaterials.Micro_AirSuper)
      loMaterials.Add(eKBMaterials.MasterAirAEA_15)
      loMaterials.Add(eKBMaterials.AirMix260)
    End If
    If ChemicalAdmixtures.GetValue > 0 Then
      loMaterials.Add(eKBMaterials.ChemicalAdmixtures)
      ' Choices 1 to 7 each add a fixed set of product IDs; any other positive value adds only the
      ' ChemicalAdmixtures category.
      Select Case ChemicalAdmixtures.GetValue
        Case 1 'Accelerating
          loMaterials.Add(eKBMaterials.MasterSet)
        Case 2 'Retarding
          loMaterials.Add(eKBMaterials.MasterPlast_80)
        Case 3 'Water Reducing
          loMaterials.Add(eKBMaterials.Daratard_17)
        Case 4 'Accelerating and Retarding
          loMaterials.Add(eKBMaterials.MasterSet)
          loMaterials.Add(eKBMaterials.MasterPlast_80)
        Case 5 'Accelerating and Water Reducing
          loMaterials.Add(eKBMaterials.MasterSet)
          loMaterials.Add(eKBMaterials.Daratard_17)
        Case 6
          loMaterials.Add(eKBMaterials.MasterSet)
          loMaterials.Add(eKBMaterials.DARACEM_19)
        Case 7
          loMaterials.Add(eKBMaterials.MasterSet)
          loMaterials.Add(eKBMaterials.DARACEM_19)
          loMaterials.Add(eKBMaterials.MasterPlast_80)
      End Select
    End If
    If FlyAshSelected.GetValue Then
      loMaterials.Add(eKBMaterials.FlyAsh)
      ' Any fly ash value other than ClassF is treated as ClassC.
      If FlyAsh.GetValue = eKBMaterials.ClassF Then
        loMaterials.Add(eKBMaterials.ClassF)
      Else
        loMaterials.Add(eKBMaterials.ClassC)
      End If
      ' The IndexOf checks keep SCM in the list at most once, however many supplementary materials
      ' are chosen.
      If (loMaterials.IndexOf(eKBMaterials.SCM) = -1) Then
        loMaterials.Add(eKBMaterials.SCM)
      End If
    End If
    If GGBFSlag.GetValue Then
      loMaterials.Add(eKBMaterials.GGBFSlag)
      If (loMaterials.IndexOf(eKBMaterials.SCM) = -1) Then
        loMaterials.Add(eKBMaterials.SCM)
      End If
    End If
    If Metakaolin.GetValue Then
      loMaterials.Add(eKBMaterials.Metakaolin)
      If (loMaterials.IndexOf(eKBMaterials.SCM) = -1) Then
        loMaterials.Add(eKBMaterials.SCM)
      End If
    End If
    If Pozzolans.GetValue Then
      loMaterials.Add(eKBMaterials.Pozzolans)
      If (loMaterials.IndexOf(eKBMaterials.SCM) = -1) Then
        loMaterials.Add(eKBMaterials.SCM)
      End If
    End If
    If SilicaFume.GetValue Then
      loMaterials.Add(eKBMaterials.SilicaFume)
      If (loMaterials.IndexOf(eKBMaterials.SCM) = -1) Then
        loMaterials.Add(eKBMaterials.SCM)
      End If
    End If
    Return DirectCast(loMaterials.ToArray(GetType(Integer)), Integer())
  End Function
  ''' <summary>
  ''' Collects the selected aggregate property values, plus Marginal when the marginal flag is set.
  ''' CheckMaterialConditions uses this list to test an entry's required properties.
  ''' </summary>
  Private Function CreateMaterialPropertiesList() As Integer()
    Dim loMaterialProperties As New ArrayList
    loMaterialProperties.Add(CoarseShape.GetValue)
    loMaterialProperties.Add(IntermediateShape.GetValue)
    loMaterialProperties.Add(AggregateParticles.GetValue)
    loMaterialProperties.Add(AggregateTexture.GetValue)
    loMaterialProperties.Add(AggregateGradation.GetValue)
    loMaterialProperties.Add(AggregateAbrasion.GetValue)
    If AggregateMarginal.GetValue Then
      loMaterialProperties.Add(eKBMaterialProperties.Marginal)
    End If
    Return DirectCast(loMaterialProperties.ToArray(GetType(Integer)), Integer())
  End Function
  ''' <summary>
  ''' Returns False as soon as a required material is missing from aiMaterialList, or a required
  ''' material's non-zero PropertyID is missing from aiMaterialPropertyList. Non-required materials
  ''' are ignored, and an entry with no materials passes.
  ''' </summary>
  Private Function CheckMaterialConditions(ByVal aoMaterials() As KBEntryMaterial, ByVal aiMaterialList() As Integer, ByVal aiMaterialPropertyList() As Integer) As Boolean
    Dim loMaterial As KBEntryMaterial
    For Each loMaterial In aoMaterials
      If loMaterial.Required Then
        If Array.IndexOf(aiMaterialList, loMaterial.ID) = -1 Then
          Return False
        End If
        If loMaterial.PropertyID <> 0 Then
          If Array.IndexOf(aiMaterialPropertyList, loMaterial.PropertyID) = -1 Then
            Return False
          End If
        End If
      End If
    Next
    Return True
  End Function
  ''' <summary>
  ''' Slump entries always pass. Abrasion, freeze-thaw and sulfate-resistance entries pass only when
  ''' the project has that exposure. Entries for any other property pass.
  ''' </summary>
  Private Function CheckKBEntryProperties(ByVal aoProject As Project, ByVal loEntry As KBEntry) As Boolean
    If loEntry.KBProperty.ID = eKBProperties.Slump Then
      Return True
    End If
    If loEntry.KBProperty.ID = eKBProperties.Abrasion Then
      Return aoProject.AbrasiveEnvironment.GetValue
    End If
    If loEntry.KBProperty.ID = eKBProperties.Freeze_Thaw Then
      Return aoProject.ExposureFreeze.GetValue
    End If
    If loEntry.KBProperty.ID = eKBProperties.Sulfate_Resistance Then
      Return (aoProject.SulfateExposure.GetValue <> eKBConditions.NegligibleSulfate)
    End If
    Return True
  End Function
  Friend ReadOnly Property CoarseShape() As TGInt32
    Get
      Return [Property](eProperty.CoarseShape)
    End Get
  End Property
  Friend ReadOnly Property AggregateAbsorption() As TGInt32
    Get
      Return [Property](eProperty.AggregateAbsorption)
    End Get
  End Property

  Friend ReadOnly Property AggregateParticles() As TGInt32
    Get
      Return [Property](eProperty.AggregateParticles)
    End Get
  End Property
  Friend ReadOnly Property AggregateTexture() As TGInt32
    Get
      Return [Property](eProperty.AggregateTexture)
    End Get
  End Property
  Friend ReadOnly Property AggregateMaxSize() As TGInt32
    Get
      Return [Property](eProperty.AggregateMaxSize)
    End Get
  End Property
  Friend ReadOnly Property AggregateGradation() As TGInt32
    Get
      Return [Property](eProperty.AggregateGradation)
    End Get
  End Property
  Friend ReadOnly Property AggregateAbrasion() As TGInt32
    Get
      Return [Property](eProperty.AggregateAbrasion)
    End Get
  End Property
  Friend ReadOnly Property AggregateMarginal() As TGBoolean
    Get
      Return [Property](eProperty.AggregateMarginal)
    End Get
  End Property
  Friend ReadOnly Property AggregateRecycled() As TGBoolean
    Get
      Return [Property](eProperty.AggregateRecycled)
    End Get
  End Property
  Friend ReadOnly Property AggregateImpurities() As TGBoolean
    Get
      Return [Property](eProperty.AggregateImpurities)
    End Get
  End Property
  Friend ReadOnly Property FlyAshSelected() As TGBoolean
    Get
      Return [Property](eProperty.FlyAshSelected)
    End Get
  End Property
  Friend ReadOnly Property SandType() As TGInt32
    Get
      Return [Property](eProperty.SandType)
    End Get
  End Property
  Friend ReadOnly Property IntermediateShape() As TGInt32
    Get
      Return [Property](eProperty.IntermediateShape)
    End Get
  End Property
  ''' <summary>
  ''' Selects MaterialsSelection entries, then files each one into the water, cement, aggregate, SCM
  ''' or admixture collection. An entry that names the material or property already chosen becomes a
  ''' warning; one that names an alternative becomes a recommendation. An entry can land in several
  ''' collections and can be both.
  ''' </summary>
  Friend Sub AnalyzeMaterials(ByVal aoProject As Project)
    Dim laiMaterials() As Integer
    Dim laiKBEntries() As Integer = {}
    Dim loKBEntry As KBEntry
    Dim liMatProps() As Integer
    Dim lmoMatConds() As eKBConditions
    Dim lbCoarseRequired As Boolean
    laiMaterials = CreateMaterialsList()
    liMatProps = CreateMaterialPropertiesList()
    lmoMatConds = CreateConditionsList(aoProject)
    Dim liEntryIndex As Integer = -1 'AddKBEntry will add the first entry with index=0
    Dim loMaterialPropertyList As New System.Collections.ArrayList
    Dim laiMaterialPropertyList() As Integer = {}
    Dim liID As Integer
    ' Collects the distinct KBProperty IDs of the performance entries that Analyze stored, so only
    ' material entries about those properties are kept below.
    For Each liID In aoProject.KBEntries.GetValues
      loKBEntry = KnowledgeBase.Entries.Item(liID.ToString)
      If loMaterialPropertyList.IndexOf(loKBEntry.KBProperty.ID) = -1 Then
        loMaterialPropertyList.Add(loKBEntry.KBProperty.ID)
      End If
    Next
    ' AggregateHardness is added every time, so the list is never empty when the Count test runs.
    loMaterialPropertyList.Add(eKBProperties.AggregateHardness)
    If loMaterialPropertyList.Count > 0 Then
      laiMaterialPropertyList = DirectCast(loMaterialPropertyList.ToArray(GetType(Integer)), Integer())
      loMaterialPropertyList = Nothing
    End If
    ' The plain And operator makes all three checks run for every entry, even after one has
    ' failed.
    For Each loKBEntry In KnowledgeBase.Entries.Items(eKBApplication.MaterialsSelection)
      If loKBEntry.MatchesConditions(lmoMatConds) And _
          CheckKBEntryProperties(aoProject, loKBEntry) And _
          CheckMaterialConditions(loKBEntry.Materials, laiMaterials, liMatProps) Then
        If laiMaterialPropertyList.Length > 0 AndAlso _
                (Array.IndexOf(laiMaterialPropertyList, loKBEntry.KBProperty.ID) <> -1) Then
          liEntryIndex = liEntryIndex + 1
          ReDim Preserve laiKBEntries(liEntryIndex)
          laiKBEntries(liEntryIndex) = loKBEntry.ID
        End If
      End If
    Next
    ' Clearing all five collections first keeps entries from an earlier call out of the new
    ' result.
    moMSSCMEntries.Clear()
    moMSWaterEntries.Clear()
    moMSCementEntries.Clear()
    moMSAdmixtureEntries.Clear()
    moMSAggregateEntries.Clear()
    Dim liKBEntryID As Integer
    Dim loItem As DefinitionItem
    For Each liKBEntryID In laiKBEntries
      loKBEntry = KnowledgeBase.Entries.Item(liKBEntryID.ToString)
      If loKBEntry.HasMaterialCategory2(eKBMaterialCategory2.WaterType) Then
        If Not loKBEntry.HasMaterial(WaterType.GetValue) Then
          moMSWaterEntries.AddRecommendation(loKBEntry)
        End If
        ' Or evaluates both HasMaterial calls.
        If loKBEntry.HasMaterial(eKBMaterials.Water) Or loKBEntry.HasMaterial(WaterType.GetValue) Then
          moMSWaterEntries.AddWarning(loKBEntry)
        End If
      End If
      If loKBEntry.HasMaterialCategory2(eKBMaterialCategory2.CementType) Then
        ' An entry that names cement in general counts as both a recommendation and a warning.
        If (loKBEntry.HasMaterial(eKBMaterials.Cement)) Then
          moMSCementEntries.AddRecommendation(loKBEntry)
          moMSCementEntries.AddWarning(loKBEntry)
        Else
          If loKBEntry.HasMaterial(CementType.GetValue) Then
            moMSCementEntries.AddWarning(loKBEntry)
          Else
            moMSCementEntries.AddRecommendation(loKBEntry)
          End If
        End If
      End If
      If loKBEntry.HasMaterialCategory2(eKBMaterialCategory2.AggregateType) Then
        ' An entry for coarse or intermediate aggregate with property 0 (no specific property)
        ' goes in as both recommendation and warning.
        If loKBEntry.HasMaterialWithProperty(eKBMaterials.CoarseAggregate, 0) Then
          moMSAggregateEntries.AddRecommendation(loKBEntry)
          moMSAggregateEntries.AddWarning(loKBEntry)
        End If
        If loKBEntry.HasMaterialWithProperty(eKBMaterials.IntermediateAggregate, 0) Then
          moMSAggregateEntries.AddRecommendation(loKBEntry)
          moMSAggregateEntries.AddWarning(loKBEntry)
        End If
        ' Here the flag records whether the entry names any aggregate type listed in the
        ' MSAggregateTypes definition.
        lbCoarseRequired = False
        For Each loItem In Definitions.Item(Enumerations.eDefinitions.MSAggregateTypes).Items
          If loKBEntry.HasMaterial(loItem.Value) Then
            lbCoarseRequired = True
            Exit For
          End If
        Next
        ' Naming the chosen coarse type gives a warning; naming some other listed type gives a
        ' recommendation.
        If loKBEntry.HasMaterial(CoarseType.GetValue) Then
          moMSAggregateEntries.AddWarning(loKBEntry)
        ElseIf lbCoarseRequired Then
          moMSAggregateEntries.AddRecommendation(loKBEntry)
        End If
        ' In the ElseIf, the FineAggregate test has already failed, so only a Standard property
        ' leads to a recommendation.
        If ((loKBEntry.HasMaterialWithProperty(eKBMaterials.FineAggregate, 0)) OrElse _
           (loKBEntry.HasMaterialProperty(SandType.GetValue))) Then
          moMSAggregateEntries.AddWarning(loKBEntry)
        ElseIf ((loKBEntry.HasMaterialWithProperty(eKBMaterials.FineAggregate, 0)) OrElse _
           (loKBEntry.HasMaterialProperty(eKBMaterialProperties.Standard))) Then
          moMSAggregateEntries.AddRecommendation(loKBEntry)
        End If
        ' The blocks from here follow one pattern: an entry that has the user's chosen value gives
        ' a warning, otherwise one of the listed values gives a recommendation.
        If loKBEntry.HasMaterialProperty(CoarseShape.GetValue) Then
          moMSAggregateEntries.AddWarning(loKBEntry)
        Else
          If loKBEntry.HasMaterialProperty(eKBMaterialProperties.Cubical) Or _
              loKBEntry.HasMaterialProperty(eKBMaterialProperties.Rounded) Or _
              loKBEntry.HasMaterialProperty(eKBMaterialProperties.Angular) Then
            moMSAggregateEntries.AddRecommendation(loKBEntry)
          End If
        End If
        'Particle Shape if not prefered 
        If loKBEntry.HasMaterialProperty(AggregateParticles.GetValue()) Then
          moMSAggregateEntries.AddWarning(loKBEntry)
        Else
          If loKBEntry.HasMaterialProperty(eKBMaterialProperties.Flat) Or _
             loKBEntry.HasMaterialProperty(eKBMaterialProperties.Elongated) Then
            moMSAggregateEntries.AddRecommendation(loKBEntry)
          End If
        End If
        'Aggregate Texture if not prefered 
        If loKBEntry.HasMaterialProperty(AggregateTexture.GetValue()) Then
          moMSAggregateEntries.AddWarning(loKBEntry)
        Else
          If loKBEntry.HasMaterialProperty(eKBMaterialProperties.VerySmooth) Or _
             loKBEntry.HasMaterialProperty(eKBMaterialProperties.Smooth) Then
            moMSAggregateEntries.AddRecommendation(loKBEntry)
          End If
        End If
        ' Gradation is looked at only when the entry names one of the three gradation properties.
        If loKBEntry.HasMaterialProperty(eKBMaterialProperties.Well_Graded) Or _
            loKBEntry.HasMaterialProperty(eKBMaterialProperties.Open_Graded) Or _
            loKBEntry.HasMaterialProperty(eKBMaterialProperties.Gap_Graded) Then
          If loKBEntry.HasMaterialProperty(AggregateGradation.GetValue()) Then
            moMSAggregateEntries.AddWarning(loKBEntry)
          Else
            moMSAggregateEntries.AddRecommendation(loKBEntry)
          End If
        End If
        If loKBEntry.HasMaterialProperty(AggregateAbrasion.GetValue()) Then
          moMSAggregateEntries.AddWarning(loKBEntry)
        Else
          If loKBEntry.HasMaterialProperty(eKBMaterialProperties.Low) Or _
             loKBEntry.HasMaterialProperty(eKBMaterialProperties.Moderate) Then
            moMSAggregateEntries.AddRecommendation(loKBEntry)
          End If
        End If
        ' For the marginal, recycled and impurity flags, a set flag turns a matching entry into a
        ' warning and a cleared flag turns it into a recommendation.
        If AggregateMarginal.GetValue Then
          If loKBEntry.HasMaterialProperty(eKBMaterialProperties.Marginal) Then
            moMSAggregateEntries.AddWarning(loKBEntry)
          End If
        Else
          If loKBEntry.HasMaterialProperty(eKBMaterialProperties.Marginal) Then
            moMSAggregateEntries.AddRecommendation(loKBEntry)
          End If
        End If
        If AggregateRecycled.GetValue Then
          If loKBEntry.HasMaterial(eKBMaterials.RecycledConcrete) Then
            moMSAggregateEntries.AddWarning(loKBEntry)
          End If
        Else
          If loKBEntry.HasMaterial(eKBMaterials.RecycledConcrete) Then
            moMSAggregateEntries.AddRecommendation(loKBEntry)
          End If
        End If
        If AggregateImpurities.GetValue Then
          If loKBEntry.HasMaterialProperty(eKBMaterialProperties.Impurities) Then
            moMSAggregateEntries.AddWarning(loKBEntry)
          End If
        Else
          If loKBEntry.HasMaterialProperty(eKBMaterialProperties.Impurities) Then
            moMSAggregateEntries.AddRecommendation(loKBEntry)
          End If
        End If
        If loKBEntry.HasMaterialProperty(AggregateAbsorption.GetValue()) Then
          moMSAggregateEntries.AddWarning(loKBEntry)
        Else
          If loKBEntry.HasMaterialProperty(eKBMaterialProperties.HighAbsorption) Or _
             loKBEntry.HasMaterialProperty(eKBMaterialProperties.VeryHighAbsorption) Then
            moMSAggregateEntries.AddRecommendation(loKBEntry)
          End If
        End If
        ' The flag is reused for the maximum-size values listed in the MSAggregateMaxSizeUSCS
        ' definition.
        lbCoarseRequired = False
        For Each loItem In Definitions.Item(Enumerations.eDefinitions.MSAggregateMaxSizeUSCS).Items
          If loKBEntry.HasMaterialProperty(loItem.Value) Then
            lbCoarseRequired = True
            Exit For
          End If
        Next
        If loKBEntry.HasMaterialProperty(AggregateMaxSize.GetValue) Then
          moMSAggregateEntries.AddWarning(loKBEntry)
        ElseIf lbCoarseRequired Then
          moMSAggregateEntries.AddRecommendation(loKBEntry)
        End If
      End If
      ' An entry that names SCM in general is only a warning. Otherwise each supplementary
      ' material it names is checked on its own, so one entry can add several items.
      If loKBEntry.HasMaterialCategory2(eKBMaterialCategory2.SCM) Then
        If loKBEntry.HasMaterial(eKBMaterials.SCM) Then
          moMSSCMEntries.AddWarning(loKBEntry)
        Else
          If loKBEntry.HasMaterial(eKBMaterials.GGBFSlag) Then
            If GGBFSlag.GetValue Then
              moMSSCMEntries.AddWarning(loKBEntry)
            Else
              moMSSCMEntries.AddRecommendation(loKBEntry)
            End If
          End If
          If loKBEntry.HasMaterial(eKBMaterials.Metakaolin) Then
            If Metakaolin.GetValue Then
              moMSSCMEntries.AddWarning(loKBEntry)
            Else
              moMSSCMEntries.AddRecommendation(loKBEntry)
            End If
          End If
          If loKBEntry.HasMaterial(eKBMaterials.Pozzolans) Then
            If Pozzolans.GetValue Then
              moMSSCMEntries.AddWarning(loKBEntry)
            Else
              moMSSCMEntries.AddRecommendation(loKBEntry)
            End If
          End If
          If loKBEntry.HasMaterial(eKBMaterials.SilicaFume) Then
            If SilicaFume.GetValue Then
              moMSSCMEntries.AddWarning(loKBEntry)
            Else
              moMSSCMEntries.AddRecommendation(loKBEntry)
            End If
          End If
          If loKBEntry.HasMaterial(eKBMaterials.FlyAsh) Then
            If FlyAshSelected.GetValue Then
              moMSSCMEntries.AddWarning(loKBEntry)
            Else
              moMSSCMEntries.AddRecommendation(loKBEntry)
            End If
          End If
          If loKBEntry.HasMaterial(eKBMaterials.ClassF) Then
            If FlyAshSelected.GetValue AndAlso FlyAsh.GetValue = eKBMaterials.ClassF Then
              moMSSCMEntries.AddWarning(loKBEntry)
            Else
              moMSSCMEntries.AddRecommendation(loKBEntry)
            End If
          End If
          If loKBEntry.HasMaterial(eKBMaterials.ClassC) Then
            Dim Mat As KBEntryMaterial
            Mat = loKBEntry.GetMaterial(eKBMaterials.ClassC)
            ' A class C material with PropertyID 0 is compared with the fly ash choice. One with a
            ' specific PropertyID is compared directly with the FlyAsh value, without checking
            ' FlyAshSelected.
            If Mat.PropertyID = 0 Then
              If FlyAshSelected.GetValue AndAlso FlyAsh.GetValue = eKBMaterials.ClassC Then
                moMSSCMEntries.AddWarning(loKBEntry)
              Else
                moMSSCMEntries.AddRecommendation(loKBEntry)
              End If
            Else 'Check specifiied class C
              Mat = loKBEntry.GetMaterial(eKBMaterials.ClassC)
              If Mat.PropertyID = FlyAsh.GetValue Then
                moMSSCMEntries.AddWarning(loKBEntry)
              Else
                moMSSCMEntries.AddRecommendation(loKBEntry)
              End If
            End If
          End If
        End If
      End If
      ' Any air-entraining entry is a warning when air entrainment is selected, and a
      ' recommendation otherwise.
      If loKBEntry.HasMaterialCategory2(eKBMaterialCategory2.AirEntrainingAdmixtures) Then
        If AirEntrainingAdmixtures.GetValue Then
          moMSAdmixtureEntries.AddWarning(loKBEntry)
        Else
          moMSAdmixtureEntries.AddRecommendation(loKBEntry)
        End If
      End If
      If loKBEntry.HasMaterialCategory2(eKBMaterialCategory2.ChemicalAdmixtures) Then
        If loKBEntry.HasMaterial(eKBMaterials.ChemicalAdmixtures) Then
          If ChemicalAdmixtures.GetValue > 0 Then
            moMSAdmixtureEntries.AddWarning(loKBEntry)
          Else
            moMSAdmixtureEntries.AddRecommendation(loKBEntry)
          End If
        End If
        ' Combinations are tested before single products and only the first matching branch runs.
        ' For example, an entry with MasterSet and MasterPlast_80 is a warning for choice 4 and a
        ' recommendation for choice 1.
        If loKBEntry.HasMaterial(eKBMaterials.DARACEM_19) And loKBEntry.HasMaterial(eKBMaterials.MasterPlast_80) Then
          If ChemicalAdmixtures.GetValue = 7 Then
            moMSAdmixtureEntries.AddWarning(loKBEntry)
          Else
            moMSAdmixtureEntries.AddRecommendation(loKBEntry)
          End If
        ElseIf loKBEntry.HasMaterial(eKBMaterials.MasterSet) And loKBEntry.HasMaterial(eKBMaterials.MasterPlast_80) Then
          If ChemicalAdmixtures.GetValue = 4 Then
            moMSAdmixtureEntries.AddWarning(loKBEntry)
          Else
            moMSAdmixtureEntries.AddRecommendation(loKBEntry)
          End If
        ElseIf loKBEntry.HasMaterial(eKBMaterials.MasterSet) And loKBEntry.HasMaterial(eKBMaterials.Daratard_17) Then
          If ChemicalAdmixtures.GetValue = 5 Then
            moMSAdmixtureEntries.AddWarning(loKBEntry)
          Else
            moMSAdmixtureEntries.AddRecommendation(loKBEntry)
          End If
        ElseIf loKBEntry.HasMaterial(eKBMaterials.MasterSet) Then
          ' A MasterSet-only entry is recommended for choices 0, 2 and 3, which include no
          ' MasterSet, and is a warning for every other choice.
          If (ChemicalAdmixtures.GetValue = 0) OrElse (ChemicalAdmixtures.GetValue = 2) OrElse (ChemicalAdmixtures.GetValue = 3) Then
            moMSAdmixtureEntries.AddRecommendation(loKBEntry)
          Else
            moMSAdmixtureEntries.AddWarning(loKBEntry)
          End If
        ElseIf loKBEntry.HasMaterial(eKBMaterials.MasterPlast_80) Then
          If (ChemicalAdmixtures.GetValue = 2) OrElse (ChemicalAdmixtures.GetValue = 4) OrElse (ChemicalAdmixtures.GetValue = 7) Then
            moMSAdmixtureEntries.AddWarning(loKBEntry)
          Else
            moMSAdmixtureEntries.AddRecommendation(loKBEntry)
          End If
        ElseIf loKBEntry.HasMaterial(eKBMaterials.Daratard_17) Then
          If (ChemicalAdmixtures.GetValue = 3) OrElse (ChemicalAdmixtures.GetValue = 5) Then
            moMSAdmixtureEntries.AddWarning(loKBEntry)
          Else
            moMSAdmixtureEntries.AddRecommendation(loKBEntry)
          End If
        ElseIf loKBEntry.HasMaterial(eKBMaterials.DARACEM_19) Then
          If (ChemicalAdmixtures.GetValue = 6) OrElse (ChemicalAdmixtures.GetValue = 7) Then
            moMSAdmixtureEntries.AddWarning(loKBEntry)
          Else
            moMSAdmixtureEntries.AddRecommendation(loKBEntry)
          End If
        End If
      End If
      ' A general fiber entry is both recommendation and warning. One naming the chosen fiber type
      ' is a warning, and any other is a recommendation.
      If loKBEntry.HasMaterialCategory2(eKBMaterialCategory2.Fibers) Then
        If loKBEntry.HasMaterial(eKBMaterials.Fiber) Then
          moMSAdmixtureEntries.AddRecommendation(loKBEntry)
          moMSAdmixtureEntries.AddWarning(loKBEntry)
        ElseIf loKBEntry.HasMaterial(FiberType.GetValue) Then
          moMSAdmixtureEntries.AddWarning(loKBEntry)
        Else
          moMSAdmixtureEntries.AddRecommendation(loKBEntry)
        End If
      End If
    Next
  End Sub
  ''' <summary>
  ''' Kept in the property set instead of a field, so Save writes the list that Analyze produced.
  ''' </summary>
  Friend ReadOnly Property GeneralRecommendationEntries() As TGInt32Array
    Get
      Return CType([Property](eProperty.GeneralRecommendationEntries), TGInt32Array)
    End Get
  End Property
End Class
