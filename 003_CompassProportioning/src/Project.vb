' Designs a concrete mix for one project and holds the inputs it uses, all loaded from and saved
' back to an XML project node. Analyze turns the strength, air, slump and material inputs into an
' initial mix for one cubic yard. It reports masses in pounds per cubic yard and volumes in cubic
' feet, scaled by a unit-system factor. AnalyzeRefined starts from that initial result, applies
' the user's water, cement or ratio adjustments and aggregate moisture, and scales volumes by a
' batch size, so Analyze must run first. GetSCMMass and GetAdjustedCementitiousMass split the
' cementitious total between cement and up to two supplementary materials. SetUnitSystem converts
' every part and re-runs Analyze between converting the inputs and converting the results.
Imports System.Xml
Imports C1.Win.C1Chart
Imports LORDATIX.EventLog
Imports LORDATIX.Units
Imports Compass.Common.Enumerations
Imports Compass.Common

''' <summary>
''' Owns the property set, four aggregates, two supplementary materials and the two analysis
''' results, and exposes them to the ICompassProject interface through Save, SetUnitSystem and
''' DigitGrouping.
''' </summary>
Public NotInheritable Class Project
	Implements ICompassProject

#Region "Private Members"
	''' <summary>
	''' Unit weight of water, pounds per cubic foot: mass / 62.43 / SG gives cubic feet.
	''' </summary>
	Private Const cfWaterUnitWeight As Single = 62.43
	''' <summary>
	''' Scalar project inputs keyed by eProperty; built from the Properties/Property nodes in the
	''' constructor and read through Property_.
	''' </summary>
	Private moProperties As Common.Properties
	Private moCoarseAggregate As CoarseAggregate
	Private moFineAggregate As FineAggregate
	''' <summary>
	''' Third and fourth aggregates are always constructed, but the analyses read them only when
	''' AggregateCount exceeds 2 or 3.
	''' </summary>
	Private moAggregate3 As AggregateBase
	Private moAggregate4 As AggregateBase
	Private moSCM1 As SCM
	Private moSCM2 As SCM
	''' <summary>
	''' Result of Analyze; AnalyzeRefined copies its strength and air requirements, so it must be
	''' filled before a refined run.
	''' </summary>
	Private moInitialAnalysis As Analysis
	''' <summary>
	''' Result of AnalyzeRefined; it also carries the adjustments, batch size, water adjustments and
	''' moisture switch that drive that run.
	''' </summary>
	Private moRefinedAnalysis As RefinedAnalysis
#End Region

#Region "Properties"
	''' <summary>
	''' Looks up a property by its enum key; each typed accessor below converts the returned
	''' IProperty to its wrapper type, so the stored property must actually be of that type.
	''' </summary>
	Private ReadOnly Property Property_(ByVal aiID As eProperty) As IProperty
		Get
			Return moProperties.Item(aiID)
		End Get
	End Property
	''' <summary>
	''' Number of aggregates in the blend; values above 2 bring in Aggregate3 and above 3 bring in
	''' Aggregate4.
	''' </summary>
	Friend ReadOnly Property AggregateCount() As TGInt32
		Get
			Return Property_(eProperty.AggregateCount)
		End Get
	End Property
	Friend ReadOnly Property CustomBlending() As TGBoolean
		Get
			Return Property_(eProperty.CustomBlending)
		End Get
	End Property
	Friend ReadOnly Property ProjectName() As TGString
		Get
			Return Property_(eProperty.ProjectName)
		End Get
	End Property
	Friend ReadOnly Property ProjectID() As TGString
		Get
			Return Property_(eProperty.ProjectID)
		End Get
	End Property
	Friend ReadOnly Property UserName() As TGString
		Get
			Return Property_(eProperty.UserName)
		End Get
	End Property
	Friend ReadOnly Property MixType() As TGString
		Get
			Return Property_(eProperty.MixType)
		End Get
	End Property
	Friend ReadOnly Property MixID() As TGString
		Get
			Return Property_(eProperty.MixID)
		End Get
	End Property
	Friend ReadOnly Property Comments() As TGString
		Get
			Return Property_(eProperty.Comments)
		End Get
	End Property
	Friend ReadOnly Property Slump() As TGSingle
		Get
			Return Property_(eProperty.Slump)
		End Get
	End Property
	Friend ReadOnly Property EstimateCompStrength() As TGBoolean
		Get
			Return Property_(eProperty.EstimateCompStrength)
		End Get
	End Property
	Friend ReadOnly Property UserDefinedCompStrength() As TGSingle
		Get
			Return Property_(eProperty.UserDefinedCompStrength)
		End Get
	End Property
	Friend ReadOnly Property AverageStrength() As TGSingle
		Get
			Return Property_(eProperty.AverageStrength)
		End Get
	End Property
	Friend ReadOnly Property AverageStrengthDeviation() As TGSingle
		Get
			Return Property_(eProperty.AverageStrengthDeviation)
		End Get
	End Property
	Friend ReadOnly Property EntrainedAir() As TGBoolean
		Get
			Return Property_(eProperty.EntrainedAir)
		End Get
	End Property
	Friend ReadOnly Property EstimateAir() As TGBoolean
		Get
			Return Property_(eProperty.EstimateAir)
		End Get
	End Property
	Friend ReadOnly Property UserDefinedAir() As TGSingle
		Get
			Return Property_(eProperty.UserDefinedAir)
		End Get
	End Property
	Friend ReadOnly Property AirExposure() As TGInt32
		Get
			Return Property_(eProperty.AirExposure)
		End Get
	End Property
	Friend ReadOnly Property CementSpecificGravity() As TGSingle
		Get
			Return Property_(eProperty.CementSpecificGravity)
		End Get
	End Property
	''' <summary>
	''' Set to True only at the end of a successful Analyze; AnalyzedRefined plays the same role for
	''' AnalyzeRefined.
	''' </summary>
	Friend ReadOnly Property Analyzed() As TGBoolean
		Get
			Return Property_(eProperty.Analyzed)
		End Get
	End Property
	''' <summary>
	''' Current unit system; SetUnitSystem compares against it and does nothing when it already
	''' matches.
	''' </summary>
	Friend ReadOnly Property Metric() As TGBoolean
		Get
			Return Property_(eProperty.Metric)
		End Get
	End Property
	Friend ReadOnly Property AnalyzedRefined() As TGBoolean
		Get
			Return Property_(eProperty.AnalyzedRefined)
		End Get
	End Property
	Friend ReadOnly Property CoarseAggregate() As CoarseAggregate
		Get
			Return moCoarseAggregate
		End Get
	End Property
	Friend ReadOnly Property FineAggregate() As FineAggregate
		Get
			Return moFineAggregate
		End Get
	End Property
	Friend ReadOnly Property Aggregate3() As AggregateBase
		Get
			Return moAggregate3
		End Get
	End Property
	Friend ReadOnly Property Aggregate4() As AggregateBase
		Get
			Return moAggregate4
		End Get
	End Property
	Friend ReadOnly Property SCM1() As SCM
		Get
			Return moSCM1
		End Get
	End Property
	Friend ReadOnly Property SCM2() As SCM
		Get
			Return moSCM2
		End Get
	End Property

	Public ReadOnly Property InitialAnalysis() As Analysis
		Get
			Return moInitialAnalysis
		End Get
	End Property
	Public ReadOnly Property RefinedAnalysis() As RefinedAnalysis
		Get
			Return moRefinedAnalysis
		End Get
	End Property
#End Region

#Region "Methods"
	''' <summary>
	''' Computes the initial one-cubic-yard mix and stores it in InitialAnalysis. Returns False
	''' after logging if anything throws, and then leaves Analyzed untouched. abMetric only changes
	''' the factor applied to reported volumes; masses and internal volumes are computed in pounds
	''' and cubic feet.
	''' </summary>
	Friend Function Analyze(ByVal abMetric As Boolean) As Boolean
		Dim lfCementVolume As Single

		Dim lfVolumeFactor As Single
		If abMetric = True Then
			' Every volume written in cubic feet is multiplied by this factor when metric; the
			' percentages are not scaled.
			lfVolumeFactor = 1.307951F
		Else
			lfVolumeFactor = 1
		End If

		' Disabled for the length of the calculation; the Finally block turns it back on whether
		' the method returns or throws.
		Globals.goStatus.Enabled = False
		Try
			Dim lfCement As Single
			Dim lfSCM1CementVolume As Single
			Dim lfSCM2CementVolume As Single
			Dim lfWaterCementitiousRatio As Single
			Dim lfPaste As Single
			Dim lfBlendDenominator As Single
			Dim lfBulkVolume As Single
			Dim lfMortar As Single
			Dim lfTotalVolume As Single
			Dim lfTotalBlend As Single
			Dim lfCoarseAggregate As Single
			Dim lfCoarseAggregateVolume As Single
			Dim lfFineAggregate As Single
			Dim lfFineAggregateVolume As Single
			Dim lfAggregate3 As Single
			Dim lfAggregate3Volume As Single
			Dim lfAggregate4 As Single
			Dim lfAggregate4Volume As Single
			' SCM masses start at zero so a disabled SCM, which GetSCMMass leaves unwritten,
			' subtracts nothing and adds no volume.
			Dim lfSCM1Mass As Single = 0
			Dim lfSCM2Mass As Single = 0
			Dim lfWaterMass As Single
			Dim lfWaterVolume As Single
			Dim lfAirVolume As Single

			' Required strength from mean and deviation: the larger of two candidates, both in
			' psi. Example: mean 4000, deviation 500 gives 4000 + 1165 - 500 = 4665 and 4000 + 670
			' = 4670, so 4670 is used.
			If Me.EstimateCompStrength.GetValue() Then
				' calculate required compressive strength
				lfTotalBlend = Me.AverageStrength.GetValue(eUnit.CompessiveStrength_psi) + 2.33F * Me.AverageStrengthDeviation.GetValue(eUnit.CompessiveStrength_psi) - 500
				' lfWaterCementitiousRatio briefly holds the second strength candidate here, not a
				' ratio.
				lfWaterCementitiousRatio = Me.AverageStrength.GetValue(eUnit.CompessiveStrength_psi) + 1.34F * Me.AverageStrengthDeviation.GetValue(eUnit.CompessiveStrength_psi)
				lfTotalBlend = Math.Max(lfTotalBlend, lfWaterCementitiousRatio)
				' Display unit follows the input that drove the value, while the value itself is
				' stored in psi below.
				Me.InitialAnalysis.Requirements.CompressiveStrength.SetUnit(Me.AverageStrength.Unit, False)
			Else
				' Fixed margins by band of the user strength in psi: 2500 gives 3500, 4000 gives
				' 5200, 6000 gives 7300; exactly 3000 or 5000 fall into the middle band (4200 and
				' 6200).
				Dim lfUDCS As Single
				lfUDCS = Me.UserDefinedCompStrength.GetValue(eUnit.CompessiveStrength_psi)
				If lfUDCS < 3000 Then
					lfTotalBlend = Me.UserDefinedCompStrength.GetValue(eUnit.CompessiveStrength_psi) + 1000
				ElseIf lfUDCS > 5000 Then
					lfTotalBlend = 1.1F * Me.UserDefinedCompStrength.GetValue(eUnit.CompessiveStrength_psi) + 700
				Else
					lfTotalBlend = Me.UserDefinedCompStrength.GetValue(eUnit.CompessiveStrength_psi) + 1200
				End If
				Me.InitialAnalysis.Requirements.CompressiveStrength.SetUnit(Me.UserDefinedCompStrength.Unit, False)
			End If
			Me.InitialAnalysis.Requirements.CompressiveStrength.SetValue(lfTotalBlend, eUnit.CompessiveStrength_psi)


			' Air percentage comes from the lookup table when estimated, keyed by entrainment,
			' exposure and coarse maximum size, otherwise from the user value.
			If Me.EstimateAir.GetValue Then
				' calculate required air
				lfTotalBlend = LookupTables.AirContentTable(Me.EntrainedAir.GetValue(), Me.AirExposure.GetValue(), Me.CoarseAggregate.MaximumSize.GetValue())
			Else
				lfTotalBlend = Me.UserDefinedAir.GetValue()
			End If
			Me.InitialAnalysis.Requirements.Air.SetValue(lfTotalBlend)
			' Air percent of the 27 cubic feet in a cubic yard; 6% gives 1.62 cubic feet.
			lfAirVolume = 0.01F * 27 * Me.InitialAnalysis.Requirements.Air.GetValue()

			' calculate slump
			Me.InitialAnalysis.Requirements.Slump.SetUnit(Me.Slump.Unit, False)
			' Slump is copied with its own unit ID so no conversion happens on the copy.
			Me.InitialAnalysis.Requirements.Slump.SetValue(Me.Slump.GetValue(), Me.Slump.Unit.ID)

			' set aggregate size
			Me.InitialAnalysis.Requirements.AggregateSize.SetValue(Me.CoarseAggregate.MaximumSize.GetValue())

			' calculate water - cementitious ratio
			lfTotalBlend = LookupTables.WaterCMRatio(Me.EntrainedAir.GetValue(), Me.InitialAnalysis.Requirements.CompressiveStrength.GetValue(eUnit.CompessiveStrength_psi))
			' Ratio is looked up from the required strength in psi just stored, so the strength
			' steps above must come first.
			Me.InitialAnalysis.Requirements.WaterCementitiousRatio.SetValue(lfTotalBlend)

			' calculate water content
			lfWaterMass = LookupTables.WaterContentTable(Me.EntrainedAir.GetValue(), Me.CoarseAggregate.MaximumSize.GetValue(), Me.Slump.GetValue(eUnit.Inches))
			' Water volume in cubic feet from the table's water mass; 300 lb gives about 4.81. The
			' next step divides this mass by the ratio to get total cementitious, for example 300
			' / 0.5 = 600 lb.
			lfWaterVolume = lfWaterMass / cfWaterUnitWeight

			' calculate cementitious mass
			lfCement = lfWaterMass / Me.InitialAnalysis.Requirements.WaterCementitiousRatio.GetValue()

			' get SCM mass of cementitious mix
			GetSCMMass(lfCement, lfSCM1Mass, lfSCM2Mass)

			' calculate cement mass
			lfCement -= lfSCM1Mass
			' Cement is the cementitious total less both SCM masses, so GetSCMMass must run first
			' while lfCement still holds the total. Example: 600 lb with 120 lb of SCM1 leaves 480
			' lb, and a water-cement ratio of 300 / 480 = 0.625.
			lfCement -= lfSCM2Mass

			' calculate water - cement ratio
			Me.InitialAnalysis.Requirements.WaterCementRatio.SetValue(lfWaterMass / lfCement)

			' calculate cement volume
			lfCementVolume = lfCement / Me.CementSpecificGravity.GetValue() / cfWaterUnitWeight
			' Absolute volumes use mass / specific gravity / water unit weight, the same rule as
			' the cement volume above.
			lfSCM1CementVolume = lfSCM1Mass / Me.SCM1.SpecificGravity.GetValue() / cfWaterUnitWeight
			lfSCM2CementVolume = lfSCM2Mass / Me.SCM2.SpecificGravity.GetValue() / cfWaterUnitWeight

			' calculate paste volume
			lfPaste = lfWaterVolume + lfCementVolume + lfSCM1CementVolume + lfSCM2CementVolume
			' Paste is water plus all binder volumes.
			Me.InitialAnalysis.Requirements.Paste.SetValue(lfVolumeFactor * lfPaste, eUnit.CubicFeet)

			' apply aggregate blends
			If Me.CustomBlending.GetValue Then
				' calculate total aggregate blend
				lfTotalBlend = (27 - lfPaste - lfAirVolume) * cfWaterUnitWeight * 100

				' calculate total blend denominator
				lfBlendDenominator = Me.CoarseAggregate.BlendProportion.GetValue() / Me.CoarseAggregate.SpecificGravity.GetValue()
				lfBlendDenominator += Me.FineAggregate.BlendProportion.GetValue() / Me.FineAggregate.SpecificGravity.GetValue()
				' Aggregates 3 and 4 join the denominator only when counted; their locals
				' otherwise stay zero and report as zero below.
				If Me.AggregateCount.GetValue() > 2 Then _
					lfBlendDenominator += Me.Aggregate3.BlendProportion.GetValue() / Me.Aggregate3.SpecificGravity.GetValue()
				If Me.AggregateCount.GetValue() > 3 Then _
					lfBlendDenominator += Me.Aggregate4.BlendProportion.GetValue() / Me.Aggregate4.SpecificGravity.GetValue()
				' Sizes the blend so the aggregates fill exactly the volume left after paste and
				' air. Example: paste 9 and air 1.62 leave 16.38 cubic feet, 16.38 × 62.43 × 100 ≈
				' 102260; with 60% at gravity 2.65 and 40% at 2.60 the denominator is about 38.03,
				' giving about 2689 lb in total.
				lfTotalBlend /= lfBlendDenominator

				' calculate individual aggregate mass
				lfCoarseAggregate = Me.CoarseAggregate.BlendProportion.GetValue() * 0.01F * lfTotalBlend
				' Each aggregate gets its blend percentage of the total; in the example coarse is
				' about 1613 lb and fine about 1076 lb.
				lfCoarseAggregateVolume = lfCoarseAggregate / cfWaterUnitWeight / Me.CoarseAggregate.SpecificGravity.GetValue()
				lfFineAggregate = Me.FineAggregate.BlendProportion.GetValue() * 0.01F * lfTotalBlend
				lfFineAggregateVolume = lfFineAggregate / cfWaterUnitWeight / Me.FineAggregate.SpecificGravity.GetValue()
				' Only counted aggregates receive mass and volume; the others stay at their zero
				' initial values.
				If Me.AggregateCount.GetValue() > 2 Then
					lfAggregate3 = Me.Aggregate3.BlendProportion.GetValue() * 0.01F * lfTotalBlend
					lfAggregate3Volume = lfAggregate3 / cfWaterUnitWeight / Me.Aggregate3.SpecificGravity.GetValue()
				End If
				If Me.AggregateCount.GetValue() > 3 Then
					lfAggregate4 = Me.Aggregate4.BlendProportion.GetValue() * 0.01F * lfTotalBlend
					lfAggregate4Volume = lfAggregate4 / cfWaterUnitWeight / Me.Aggregate4.SpecificGravity.GetValue()
				End If
			Else
				' estimate aggregate blend
				' calculate blend size
				lfBulkVolume = LookupTables.BulkAggregateVolume(Me.CoarseAggregate.MaximumSize.GetValue(), Me.FineAggregate.FinenessModulus.GetValue())

				' calculate coarse aggregate mass
				lfCoarseAggregate = Me.CoarseAggregate.UnitWeightSSD.GetValue(eUnit.lbsPerCubicFoot) * (100 + Me.CoarseAggregate.Absorption.GetValue()) / 100

				' Coarse mass is the SSD unit weight raised by absorption, times the table's bulk
				' volume percentage of 27 cubic feet. Example: 100 lb/ft³ with 1% absorption and
				' bulk volume 60 gives 101 × 0.6 × 27 ≈ 1636 lb. Fine aggregate then takes
				' whatever volume remains in the cubic yard, and its mass follows from its
				' specific gravity.
				lfCoarseAggregate *= 0.01F * lfBulkVolume * 27

				' calculate coarse aggregate volume
				lfCoarseAggregateVolume = lfCoarseAggregate / cfWaterUnitWeight / Me.CoarseAggregate.SpecificGravity.GetValue()

				' calculate fine aggregate volume
				lfFineAggregateVolume = 27 - lfWaterVolume - lfCementVolume - lfSCM1CementVolume - lfSCM2CementVolume - lfCoarseAggregateVolume - lfAirVolume

				' calculate fine aggregate mass
				lfFineAggregate = lfFineAggregateVolume * cfWaterUnitWeight * Me.FineAggregate.SpecificGravity.GetValue()
			End If

			' calculate fine aggregate - coarse aggregate ratio
			Me.InitialAnalysis.Requirements.FineCoarseRatio.SetValue(lfFineAggregate / lfCoarseAggregate)

			' calculate volume of mortar
			lfMortar = lfPaste + lfAirVolume + lfFineAggregateVolume
			' Mortar is paste, air and fine aggregate; the fine-to-coarse ratio just stored
			' divides by coarse mass, so a zero coarse mass yields an infinite or undefined Single
			' rather than an exception.
			Me.InitialAnalysis.Requirements.Mortar.SetValue(lfVolumeFactor * lfMortar, eUnit.CubicFeet)

			' set MixProportion
			With Me.InitialAnalysis
				' lfTotalVolume holds the total mass here and is reused for the total volume
				' further down.
				lfTotalVolume = lfCement _
				+ lfCoarseAggregate + lfFineAggregate + lfAggregate3 + lfAggregate4 + lfSCM1Mass + lfSCM2Mass + lfWaterMass
				.Item(ePropMixProportion.Cement).SetValue(lfCement, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.CoarseAggregate).SetValue(lfCoarseAggregate, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.FineAggregate).SetValue(lfFineAggregate, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.Aggregate3).SetValue(lfAggregate3, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.Aggregate4).SetValue(lfAggregate4, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.SCM1).SetValue(lfSCM1Mass, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.SCM2).SetValue(lfSCM2Mass, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.Water).SetValue(lfWaterMass, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.Total).SetValue(lfTotalVolume, eUnit.lbsPerCubicYard)
				' Mass percentages divide by the total mass, so together they sum to 100.
				.ProportionByMassPercent(ePropMixProportion.Cement).SetValue(100 * (lfCement / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.CoarseAggregate).SetValue(100 * (lfCoarseAggregate / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.FineAggregate).SetValue(100 * (lfFineAggregate / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.Aggregate3).SetValue(100 * (lfAggregate3 / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.Aggregate4).SetValue(100 * (lfAggregate4 / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.SCM1).SetValue(100 * (lfSCM1Mass / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.SCM2).SetValue(100 * (lfSCM2Mass / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.Water).SetValue(100 * (lfWaterMass / lfTotalVolume))

				' Both aggregate branches size the aggregates to fill the remaining volume, so
				' this total comes to 27 cubic feet apart from rounding.
				lfTotalVolume = lfCementVolume _
				+ lfCoarseAggregateVolume + lfFineAggregateVolume + lfAggregate3Volume + lfAggregate4Volume + lfSCM1CementVolume + lfSCM2CementVolume + lfWaterVolume + lfAirVolume
				' Reported volumes are scaled by the unit-system factor; the percentages below use
				' the unscaled values.
				.ProportionByVolume(ePropMixProportion.Air).SetValue(lfVolumeFactor * lfAirVolume, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.Cement).SetValue(lfVolumeFactor * lfCementVolume, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.CoarseAggregate).SetValue(lfVolumeFactor * lfCoarseAggregateVolume, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.FineAggregate).SetValue(lfVolumeFactor * lfFineAggregateVolume, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.Aggregate3).SetValue(lfVolumeFactor * lfAggregate3Volume, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.Aggregate4).SetValue(lfVolumeFactor * lfAggregate4Volume, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.SCM1).SetValue(lfVolumeFactor * lfSCM1CementVolume, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.SCM2).SetValue(lfVolumeFactor * lfSCM2CementVolume, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.Water).SetValue(lfVolumeFactor * lfWaterVolume, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.Total).SetValue(lfVolumeFactor * lfTotalVolume, eUnit.CubicFeet)

				.ProportionByVolumePercent(ePropMixProportion.Air).SetValue(100 * (lfAirVolume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.Cement).SetValue(100 * (lfCementVolume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.CoarseAggregate).SetValue(100 * (lfCoarseAggregateVolume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.FineAggregate).SetValue(100 * (lfFineAggregateVolume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.Aggregate3).SetValue(100 * (lfAggregate3Volume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.Aggregate4).SetValue(100 * (lfAggregate4Volume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.SCM1).SetValue(100 * (lfSCM1CementVolume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.SCM2).SetValue(100 * (lfSCM2CementVolume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.Water).SetValue(100 * (lfWaterVolume / lfTotalVolume))

				' Design yield is the total mass per cubic yard just stored.
				.Requirements.DesignYield.SetValue(.Item(ePropMixProportion.Total).GetValue(eUnit.lbsPerCubicYard), eUnit.lbsPerCubicYard)
			End With

			' Seeds the refined adjustments from this result only while they are still zero, so
			' values already set there survive later runs of Analyze.
			If Me.RefinedAnalysis.Adjustment(ePropMixAdjustment.WaterCementitiousRatio).GetValue() = 0 Then Me.RefinedAnalysis.Adjustment(ePropMixAdjustment.WaterCementitiousRatio).SetValue(Me.InitialAnalysis.Requirements.WaterCementitiousRatio.GetValue)
			If Me.RefinedAnalysis.Adjustment(ePropMixAdjustment.Cement).GetValue() = 0 Then Me.RefinedAnalysis.Adjustment(ePropMixAdjustment.Cement).SetValue(Me.InitialAnalysis.Item(ePropMixProportion.Cement).GetValue)

			' Reached only if every step above succeeded.
			Me.Analyzed.SetValue(True)

		Catch loEx As Exception
			' Any exception is logged and reported to the caller as False instead of being thrown.
			Globals.LogEvent(loEx, eEventType.Error)
			Return False
		Finally
			Globals.goStatus.Enabled = True
		End Try

		' Reached only on the success path, after the Finally block has run.
		Return True
	End Function
	''' <summary>
	''' Computes the adjusted mix for a batch and stores it in RefinedAnalysis. It reuses the
	''' initial strength and air, scales table water by a percentage adjustment, and chooses
	''' cementitious mass by AdjustmentType. It corrects for aggregate moisture when enabled and
	''' multiplies every reported volume by the batch size. Returns False after logging on any
	''' exception.
	''' </summary>
	Friend Function AnalyzeRefined() As Boolean
		Dim lfCementVolume As Single

		Globals.goStatus.Enabled = False
		Try
			Dim lfCement As Single
			Dim lfSCM1CementVolume As Single
			Dim lfSCM2CementVolume As Single
			Dim lfPaste As Single
			Dim lfBlendDenominator As Single
			Dim lfBulkVolume As Single
			Dim lfMortar As Single
			Dim lfTotalVolume As Single
			Dim lfTotalBlend As Single
			Dim lfCBAF As Single
			Dim lfCoarseAggregate As Single
			Dim lfCoarseAggregateVolume As Single
			Dim lfFineAggregate As Single
			Dim lfFineAggregateVolume As Single
			Dim lfAggregate3 As Single
			Dim lfAggregate3Volume As Single
			Dim lfAggregate4 As Single
			Dim lfAggregate4Volume As Single
			Dim lfSCM1Mass As Single = 0
			Dim lfSCM2Mass As Single = 0
			Dim lfWaterMass As Single
			Dim lfWaterVolume As Single
			Dim lfAirVolume As Single
			Dim leAdjustmentType As eMixAdjustment

			' Selects which of the three cementitious rules below is used.
			leAdjustmentType = Me.moRefinedAnalysis.AdjustmentType.GetValue
			Dim lfBatchSize As Single
			' Batch size in cubic yards multiplies every reported volume in place of the metric
			' factor used by Analyze.
			lfBatchSize = moRefinedAnalysis.BatchSize.GetValue(eUnit.CubicYardCapacity)

			moRefinedAnalysis.Requirements.CompressiveStrength.SetUnit(Me.moInitialAnalysis.Requirements.CompressiveStrength.Unit, False)
			' Strength and air are taken from InitialAnalysis, so Analyze must have produced them
			' first.
			moRefinedAnalysis.Requirements.CompressiveStrength.SetValue(Me.moInitialAnalysis.Requirements.CompressiveStrength.GetValue())

			lfTotalBlend = Me.moInitialAnalysis.Requirements.Air.GetValue
			moRefinedAnalysis.Requirements.Air.SetValue(lfTotalBlend)
			' Same air-volume rule as Analyze, for one cubic yard.
			lfAirVolume = 0.01F * 27 * lfTotalBlend

			' calculate slump
			moRefinedAnalysis.Requirements.Slump.SetUnit(Me.Slump.Unit, False)
			moRefinedAnalysis.Requirements.Slump.SetValue(Me.Slump.GetValue(), Me.Slump.Unit.ID)

			' set aggregate size
			moRefinedAnalysis.Requirements.AggregateSize.SetValue(Me.CoarseAggregate.MaximumSize.GetValue())

			' calculate water content
			lfWaterMass = LookupTables.WaterContentTable(Me.EntrainedAir.GetValue, Me.CoarseAggregate.MaximumSize.GetValue, Me.Slump.GetValue(eUnit.Inches))
			' Water is scaled by the selected percentage adjustment, cumulative or suggested; 300
			' lb with +5 gives 315 lb.
			If Me.RefinedAnalysis.WaterAdjustments.CumulativeSelected.GetValue Then
				lfWaterMass *= 1 + 0.01F * RefinedAnalysis.WaterAdjustments.Cumulative.GetValue
			Else
				lfWaterMass *= 1 + 0.01F * RefinedAnalysis.WaterAdjustments.Suggested.GetValue
			End If
			lfWaterVolume = lfWaterMass / cfWaterUnitWeight

			' calculate cementitious mass
			Select Case leAdjustmentType
				' Cement mass is fixed by the user adjustment; GetAdjustedCementitiousMass adds
				' the SCMs to get total cementitious, and the ratio is derived from it.
				Case eMixAdjustment.Cementitious
					GetAdjustedCementitiousMass(lfCement)
					' calculate water - cementitious ratio
					moRefinedAnalysis.Requirements.WaterCementitiousRatio.SetValue(lfWaterMass / lfCement)
				' The user's ratio is fixed and the cementitious mass follows from the water mass.
				Case eMixAdjustment.WaterToCementitiousRatio
					lfTotalBlend = Me.moRefinedAnalysis.Adjustment(ePropMixAdjustment.WaterCementitiousRatio).GetValue
					moRefinedAnalysis.Requirements.WaterCementitiousRatio.SetValue(lfTotalBlend)
					lfCement = lfWaterMass / lfTotalBlend
				' No adjustment: same table ratio as the initial analysis, but applied to the
				' adjusted water.
				Case eMixAdjustment.None
					lfTotalBlend = LookupTables.WaterCMRatio(Me.EntrainedAir.GetValue(), moRefinedAnalysis.Requirements.CompressiveStrength.GetValue(eUnit.CompessiveStrength_psi))
					moRefinedAnalysis.Requirements.WaterCementitiousRatio.SetValue(lfTotalBlend)
					lfCement = lfWaterMass / lfTotalBlend

			End Select

			' get SCM mass of cementitious mix
			GetSCMMass(lfCement, lfSCM1Mass, lfSCM2Mass)

			' calculate cement mass
			lfCement -= lfSCM1Mass
			' Same split as in Analyze. With a fixed cement mass of 500 lb and SCM1 at 20% by
			' mass, the total is 625 lb, GetSCMMass returns 125 lb and cement comes back to 500
			' lb.
			lfCement -= lfSCM2Mass

			' calculate water - cement ratio
			moRefinedAnalysis.Requirements.WaterCementRatio.SetValue(lfWaterMass / lfCement)

			' calculate cement volume
			lfCementVolume = lfCement / Me.CementSpecificGravity.GetValue() / cfWaterUnitWeight
			' Binder volumes use the same mass / gravity / water-weight rule as the initial
			' analysis.
			lfSCM1CementVolume = lfSCM1Mass / Me.SCM1.SpecificGravity.GetValue() / cfWaterUnitWeight
			lfSCM2CementVolume = lfSCM2Mass / Me.SCM2.SpecificGravity.GetValue() / cfWaterUnitWeight

			' calculate paste volume
			lfPaste = lfWaterVolume + lfCementVolume + lfSCM1CementVolume + lfSCM2CementVolume
			' Paste is reported for the whole batch.
			moRefinedAnalysis.Requirements.Paste.SetValue(lfBatchSize * lfPaste, eUnit.CubicFeet)

			' apply aggregate blends
			If Me.CustomBlending.GetValue Then
				' calculate total aggregate blend
				lfTotalBlend = (27 - lfPaste - lfAirVolume) * cfWaterUnitWeight * 100

				' calculate total blend denominator
				lfBlendDenominator = Me.CoarseAggregate.BlendProportion.GetValue() / Me.CoarseAggregate.SpecificGravity.GetValue()
				lfBlendDenominator += Me.FineAggregate.BlendProportion.GetValue() / Me.FineAggregate.SpecificGravity.GetValue()
				If Me.AggregateCount.GetValue() > 2 Then _
					lfBlendDenominator += Me.Aggregate3.BlendProportion.GetValue() / Me.Aggregate3.SpecificGravity.GetValue()
				If Me.AggregateCount.GetValue() > 3 Then _
					lfBlendDenominator += Me.Aggregate4.BlendProportion.GetValue() / Me.Aggregate4.SpecificGravity.GetValue()
				' Same sizing as in Analyze, filling the volume left after paste and air.
				lfTotalBlend /= lfBlendDenominator

				' calculate individual aggregate mass
				lfCoarseAggregate = Me.CoarseAggregate.BlendProportion.GetValue() * 0.01F * lfTotalBlend
				' Only masses are set in this branch; their volumes are computed after the If
				' block.
				lfFineAggregate = Me.FineAggregate.BlendProportion.GetValue() * 0.01F * lfTotalBlend
				If Me.AggregateCount.GetValue() > 2 Then
					lfAggregate3 = Me.Aggregate3.BlendProportion.GetValue() * 0.01F * lfTotalBlend
				End If
				If Me.AggregateCount.GetValue() > 3 Then
					lfAggregate4 = Me.Aggregate4.BlendProportion.GetValue() * 0.01F * lfTotalBlend
				End If
			Else
				' estimate aggregate blend
				' calculate blend size
				lfBulkVolume = LookupTables.BulkAggregateVolume(Me.CoarseAggregate.MaximumSize.GetValue(), Me.FineAggregate.FinenessModulus.GetValue())

				' calculate coarse aggregate mass
				lfCoarseAggregate = Me.CoarseAggregate.UnitWeightSSD.GetValue(eUnit.lbsPerCubicFoot) * (100 + Me.CoarseAggregate.Absorption.GetValue()) / 100

				' Same bulk-volume rule as Analyze; fine aggregate then takes the remaining volume
				' of the cubic yard.
				lfCoarseAggregate *= 0.01F * lfBulkVolume * 27

				' calculate coarse aggregate volume
				lfCoarseAggregateVolume = lfCoarseAggregate / cfWaterUnitWeight / Me.CoarseAggregate.SpecificGravity.GetValue()

				' calculate fine aggregate volume
				lfFineAggregateVolume = 27 - lfWaterVolume - lfCementVolume - lfSCM1CementVolume - lfSCM2CementVolume - lfCoarseAggregateVolume - lfAirVolume

				' calculate fine aggregate mass
				lfFineAggregate = lfFineAggregateVolume * cfWaterUnitWeight * Me.FineAggregate.SpecificGravity.GetValue()
			End If
			' Volumes are recomputed from the masses for both branches, which gives the
			' custom-blend volumes and leaves the estimated-blend volumes unchanged.
			lfCoarseAggregateVolume = lfCoarseAggregate / cfWaterUnitWeight / Me.CoarseAggregate.SpecificGravity.GetValue()
			lfFineAggregateVolume = lfFineAggregate / cfWaterUnitWeight / Me.FineAggregate.SpecificGravity.GetValue()
			If Me.AggregateCount.GetValue() > 2 Then
				lfAggregate3Volume = lfAggregate3 / cfWaterUnitWeight / Me.Aggregate3.SpecificGravity.GetValue()
			End If
			If Me.AggregateCount.GetValue() > 3 Then
				lfAggregate4Volume = lfAggregate4 / cfWaterUnitWeight / Me.Aggregate4.SpecificGravity.GetValue()
			End If

			' calculate wet weight of aggregate
			If Me.RefinedAnalysis.Moisture.GetValue() Then
				' Ratio of wet to SSD mass: 5% moisture with 1% absorption gives 105 / 101 ≈
				' 1.0396. Below 1 when the aggregate is drier than SSD.
				lfTotalBlend = (100 + Me.CoarseAggregate.MoistureContent.GetValue()) / (100 + Me.CoarseAggregate.Absorption.GetValue())
				' Adds the transferred water's volume to the aggregate; 1600 lb at the ratio above
				' grows by about 63.4 lb, or 1.02 cubic feet.
				lfCoarseAggregateVolume -= lfCoarseAggregate * (1 - lfTotalBlend) / cfWaterUnitWeight
				' The same surplus mass moves from batch water into the aggregate, so total mass
				' is unchanged; a dry aggregate makes it negative and adds water instead.
				lfCBAF = lfCoarseAggregate * (lfTotalBlend - 1)
				lfCoarseAggregate += lfCBAF
				lfWaterMass -= lfCBAF

				' Fine aggregate follows the same transfer rule as coarse.
				lfTotalBlend = (100 + Me.FineAggregate.MoistureContent.GetValue()) / (100 + Me.FineAggregate.Absorption.GetValue())
				lfFineAggregateVolume -= lfFineAggregate * (1 - lfTotalBlend) / cfWaterUnitWeight
				lfCBAF = lfFineAggregate * (lfTotalBlend - 1)
				lfFineAggregate += lfCBAF
				lfWaterMass -= lfCBAF

				' Counted third and fourth aggregates are corrected the same way; uncounted ones
				' have zero mass and are unaffected.
				If Me.AggregateCount.GetValue() > 2 Then
					lfTotalBlend = (100 + Me.Aggregate3.MoistureContent.GetValue()) / (100 + Me.Aggregate3.Absorption.GetValue())
					lfAggregate3Volume -= lfAggregate3 * (1 - lfTotalBlend) / cfWaterUnitWeight
					lfCBAF = lfAggregate3 * (lfTotalBlend - 1)
					lfAggregate3 += lfCBAF
					lfWaterMass -= lfCBAF
				End If
				If Me.AggregateCount.GetValue() > 3 Then
					lfTotalBlend = (100 + Me.Aggregate4.MoistureContent.GetValue()) / (100 + Me.Aggregate4.Absorption.GetValue())
					lfAggregate4Volume -= lfAggregate4 * (1 - lfTotalBlend) / cfWaterUnitWeight
					lfCBAF = lfAggregate4 * (lfTotalBlend - 1)
					lfAggregate4 += lfCBAF
					lfWaterMass -= lfCBAF
				End If

				' Water volume falls by exactly what the aggregate volumes gained, so the total
				' volume still comes to 27 cubic feet.
				lfWaterVolume = lfWaterMass / cfWaterUnitWeight
			End If

			' calculate fine aggregate - coarse aggregate ratio
			moRefinedAnalysis.Requirements.FineCoarseRatio.SetValue(lfFineAggregate / lfCoarseAggregate)

			' calculate volume of mortar
			lfMortar = lfPaste + lfAirVolume + lfFineAggregateVolume
			' Mortar is computed for one cubic yard and then scaled to the batch.
			lfMortar *= lfBatchSize
			moRefinedAnalysis.Requirements.Mortar.SetValue(lfMortar, eUnit.CubicFeet)

			' set MixProportion
			With Me.moRefinedAnalysis
				' Masses stay per cubic yard, and lfTotalVolume again holds total mass first and
				' total volume later.
				lfTotalVolume = lfCement _
				+ lfCoarseAggregate + lfFineAggregate + lfAggregate3 + lfAggregate4 + lfSCM1Mass + lfSCM2Mass + lfWaterMass
				.Item(ePropMixProportion.Cement).SetValue(lfCement, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.CoarseAggregate).SetValue(lfCoarseAggregate, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.FineAggregate).SetValue(lfFineAggregate, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.Aggregate3).SetValue(lfAggregate3, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.Aggregate4).SetValue(lfAggregate4, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.SCM1).SetValue(lfSCM1Mass, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.SCM2).SetValue(lfSCM2Mass, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.Water).SetValue(lfWaterMass, eUnit.lbsPerCubicYard)
				.Item(ePropMixProportion.Total).SetValue(lfTotalVolume, eUnit.lbsPerCubicYard)
				.ProportionByMassPercent(ePropMixProportion.Cement).SetValue(100 * (lfCement / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.CoarseAggregate).SetValue(100 * (lfCoarseAggregate / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.FineAggregate).SetValue(100 * (lfFineAggregate / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.Aggregate3).SetValue(100 * (lfAggregate3 / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.Aggregate4).SetValue(100 * (lfAggregate4 / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.SCM1).SetValue(100 * (lfSCM1Mass / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.SCM2).SetValue(100 * (lfSCM2Mass / lfTotalVolume))
				.ProportionByMassPercent(ePropMixProportion.Water).SetValue(100 * (lfWaterMass / lfTotalVolume))

				lfTotalVolume = lfCementVolume _
				+ lfCoarseAggregateVolume + lfFineAggregateVolume + lfAggregate3Volume + lfAggregate4Volume + lfSCM1CementVolume + lfSCM2CementVolume + lfWaterVolume + lfAirVolume
				' Volumes are scaled by the batch size; the percentages below use per-yard values.
				.ProportionByVolume(ePropMixProportion.Air).SetValue(lfAirVolume * lfBatchSize, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.Cement).SetValue(lfCementVolume * lfBatchSize, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.CoarseAggregate).SetValue(lfCoarseAggregateVolume * lfBatchSize, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.FineAggregate).SetValue(lfFineAggregateVolume * lfBatchSize, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.Aggregate3).SetValue(lfAggregate3Volume * lfBatchSize, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.Aggregate4).SetValue(lfAggregate4Volume * lfBatchSize, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.SCM1).SetValue(lfSCM1CementVolume * lfBatchSize, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.SCM2).SetValue(lfSCM2CementVolume * lfBatchSize, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.Water).SetValue(lfWaterVolume * lfBatchSize, eUnit.CubicFeet)
				.ProportionByVolume(ePropMixProportion.Total).SetValue(lfTotalVolume * lfBatchSize, eUnit.CubicFeet)

				.ProportionByVolumePercent(ePropMixProportion.Air).SetValue(100 * (lfAirVolume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.Cement).SetValue(100 * (lfCementVolume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.CoarseAggregate).SetValue(100 * (lfCoarseAggregateVolume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.FineAggregate).SetValue(100 * (lfFineAggregateVolume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.Aggregate3).SetValue(100 * (lfAggregate3Volume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.Aggregate4).SetValue(100 * (lfAggregate4Volume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.SCM1).SetValue(100 * (lfSCM1CementVolume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.SCM2).SetValue(100 * (lfSCM2CementVolume / lfTotalVolume))
				.ProportionByVolumePercent(ePropMixProportion.Water).SetValue(100 * (lfWaterVolume / lfTotalVolume))

				' Design yield is the total mass per cubic yard.
				.Requirements.DesignYield.SetValue(.Item(ePropMixProportion.Total).GetValue(eUnit.lbsPerCubicYard), eUnit.lbsPerCubicYard)
			End With
			' Reached only after every step above succeeded.
			Me.AnalyzedRefined.SetValue(True)

			Return True

		Catch loEx As Exception
			' Exceptions are logged and turned into False; the Finally block still re-enables
			' status.
			Globals.LogEvent(loEx, eEventType.Error)
			Return False
		Finally
			Globals.goStatus.Enabled = True
		End Try
	End Function
	''' <summary>
	''' Fills the two ByRef masses from each enabled SCM's content and unit, using the total
	''' cementitious mass for the percentage units. A disabled SCM leaves its argument as passed, so
	''' callers start both at zero.
	''' </summary>
	Private Function GetSCMMass(ByVal afCementitiousMass As Single, ByRef afSCM1Mass As Single, ByRef afSCM2Mass As Single) As Single
		Dim lfContent As Single

		If Me.SCM1.Enabled.GetValue Then
			lfContent = Me.SCM1.Content.GetValue()
			Select Case Me.SCM1.ContentUnit.GetValue()
				Case eSCMContentUnit.MassUSCS
					' lbs per cubic yard
					afSCM1Mass = lfContent
				Case eSCMContentUnit.MassMetric
					' kg per cubic metre
					UnitConversion.ConvertUnit(lfContent, afSCM1Mass, eUnit.AbsoluteKilogramPerCubicMeter, eUnit.AbsolutePoundPerCubicYard)
				Case eSCMContentUnit.PercentMass
					' percent of cement mass
					afSCM1Mass = afCementitiousMass * (lfContent / 100)
				Case eSCMContentUnit.PercentVolume
					' percent of SCM volume
					lfContent /= 100
					' Content is SCM volume as a fraction of binder volume; the total divides by 1
					' + (cement SG / SCM SG) × (1 - f) / f. Example: 25% with gravities 3.15 and
					' 2.5 gives 1 + 1.26 × 3 = 4.78, so 600 lb yields about 125.5 lb.
					lfContent = 1 + Me.CementSpecificGravity.GetValue() / Me.SCM1.SpecificGravity.GetValue() * ((1 - lfContent) / lfContent)
					afSCM1Mass = afCementitiousMass / lfContent
			End Select
		End If

		' SCM2 follows the same rules, computed against the same total independently of SCM1.
		If Me.SCM2.Enabled.GetValue Then
			lfContent = Me.SCM2.Content.GetValue()
			Select Case Me.SCM2.ContentUnit.GetValue()
				Case eSCMContentUnit.MassUSCS
					' lbs per cubic yard
					afSCM2Mass = lfContent
				Case eSCMContentUnit.MassMetric
					' kg per cubic metre
					UnitConversion.ConvertUnit(lfContent, afSCM2Mass, eUnit.AbsoluteKilogramPerCubicMeter, eUnit.AbsolutePoundPerCubicYard)
				Case eSCMContentUnit.PercentMass
					' percent of cement mass
					afSCM2Mass = afCementitiousMass * (lfContent / 100)
				Case eSCMContentUnit.PercentVolume
					' percent of SCM volume
					lfContent /= 100
					lfContent = 1 + Me.CementSpecificGravity.GetValue() / Me.SCM2.SpecificGravity.GetValue() * ((1 - lfContent) / lfContent)
					afSCM2Mass = afCementitiousMass / lfContent
			End Select
		End If
	End Function
	''' <summary>
	''' Works backward from the adjusted cement mass to the total cementitious mass, returned
	''' through the ByRef argument, using each enabled SCM's content rule. GetSCMMass later splits
	''' that total again, which gives back the adjusted cement mass.
	''' </summary>
	Private Function GetAdjustedCementitiousMass(ByRef afCementitiousMass As Single) As Single
		Dim lfCementitiousVolume As Single
		Dim lfAdjCementMass As Single
		Dim lfSCMFraction As Single
		Dim lfSCM2Fraction As Single
		Dim lfCementFraction As Single
		Dim lfSCM1Mass As Single
		Dim lfSCM2Mass As Single

		' The user's fixed cement mass in pounds per cubic yard.
		lfAdjCementMass = moRefinedAnalysis.Adjustment(ePropMixAdjustment.Cement).GetValue(eUnit.lbsPerCubicYard)
		Dim leSCM1Unit As eSCMContentUnit = Me.SCM1.ContentUnit.GetValue
		Dim leSCM2Unit As eSCMContentUnit = Me.SCM2.ContentUnit.GetValue

		' When both SCMs are enabled, each branch needs both to use the same content unit.
		If Me.SCM1.Enabled.GetValue And Me.SCM2.Enabled.GetValue Then
			' Fixed masses simply add to the cement mass.
			If leSCM1Unit = eSCMContentUnit.MassMetric And leSCM2Unit = eSCMContentUnit.MassMetric Then
				UnitConversion.ConvertUnit(Me.SCM1.Content.GetValue(), lfSCM1Mass, eUnit.AbsoluteKilogramPerCubicMeter, eUnit.AbsolutePoundPerCubicYard)
				UnitConversion.ConvertUnit(Me.SCM2.Content.GetValue(), lfSCM2Mass, eUnit.AbsoluteKilogramPerCubicMeter, eUnit.AbsolutePoundPerCubicYard)
				afCementitiousMass = lfAdjCementMass + lfSCM1Mass + lfSCM2Mass
			ElseIf leSCM1Unit = eSCMContentUnit.MassUSCS And leSCM2Unit = eSCMContentUnit.MassUSCS Then
				lfSCM1Mass = Me.SCM1.Content.GetValue()
				lfSCM2Mass = Me.SCM2.Content.GetValue()
				afCementitiousMass = lfAdjCementMass + lfSCM1Mass + lfSCM2Mass
			ElseIf leSCM1Unit = eSCMContentUnit.PercentMass And leSCM2Unit = eSCMContentUnit.PercentMass Then
				' Cement is the share left after both percentages; 500 lb with 20% and 10% gives
				' 500 / 0.7 ≈ 714.3 lb.
				afCementitiousMass = lfAdjCementMass / (1 - Me.SCM1.Content.GetValue() / 100 - Me.SCM2.Content.GetValue() / 100)
			ElseIf leSCM1Unit = eSCMContentUnit.PercentVolume And leSCM2Unit = eSCMContentUnit.PercentVolume Then
				lfSCMFraction = Me.SCM1.Content.GetValue() / 100
				lfSCM2Fraction = Me.SCM2.Content.GetValue() / 100
				' Total binder volume in cubic feet is cement volume divided by the cement's
				' volume share; each SCM's mass then follows from its volume share and gravity.
				lfCementitiousVolume = lfAdjCementMass / (cfWaterUnitWeight * Me.CementSpecificGravity.GetValue() * (1 - lfSCMFraction - lfSCM2Fraction))
				lfSCM1Mass = lfCementitiousVolume * lfSCMFraction * cfWaterUnitWeight * Me.SCM1.SpecificGravity.GetValue()
				lfSCM2Mass = lfCementitiousVolume * lfSCM2Fraction * cfWaterUnitWeight * Me.SCM2.SpecificGravity.GetValue()
				afCementitiousMass = lfSCM1Mass + lfAdjCementMass + lfSCM2Mass
			End If
		ElseIf Me.SCM1.Enabled.GetValue Then
			' Single-SCM rules match the two-SCM ones.
			Select Case leSCM1Unit
				Case eSCMContentUnit.MassMetric
					UnitConversion.ConvertUnit(Me.SCM1.Content.GetValue(), lfSCM1Mass, eUnit.AbsoluteKilogramPerCubicMeter, eUnit.AbsolutePoundPerCubicYard)
					afCementitiousMass = lfAdjCementMass + lfSCM1Mass

				Case eSCMContentUnit.MassUSCS
					afCementitiousMass = lfAdjCementMass + Me.SCM1.Content.GetValue()

				Case eSCMContentUnit.PercentMass
					' 500 lb with 20% by mass gives 625 lb.
					afCementitiousMass = lfAdjCementMass / (1 - Me.SCM1.Content.GetValue() / 100)

				Case eSCMContentUnit.PercentVolume
					lfSCMFraction = Me.SCM1.Content.GetValue() / 100
					' Despite the name, this is the total binder volume. 500 lb, gravity 3.15 and
					' 25% give 500 / 147.49 ≈ 3.39 cubic feet; the SCM takes 0.85 of that, about
					' 132 lb at gravity 2.5, for a total near 632 lb.
					lfCementFraction = lfAdjCementMass / (cfWaterUnitWeight * Me.CementSpecificGravity.GetValue() * (1 - lfSCMFraction))
					lfSCMFraction *= lfCementFraction
					lfSCM1Mass = lfSCMFraction * cfWaterUnitWeight * Me.SCM1.SpecificGravity.GetValue()
					afCementitiousMass = lfSCM1Mass + lfAdjCementMass

			End Select
		ElseIf Me.SCM2.Enabled.GetValue Then
			' SCM2 alone uses the same rules as SCM1 alone.
			Select Case leSCM2Unit
				Case eSCMContentUnit.MassMetric
					UnitConversion.ConvertUnit(Me.SCM2.Content.GetValue(), lfSCM2Mass, eUnit.AbsoluteKilogramPerCubicMeter, eUnit.AbsolutePoundPerCubicYard)
					afCementitiousMass = lfAdjCementMass + lfSCM2Mass

				Case eSCMContentUnit.MassUSCS
					afCementitiousMass = lfAdjCementMass + Me.SCM2.Content.GetValue()

				Case eSCMContentUnit.PercentMass
					afCementitiousMass = lfAdjCementMass / (1 - Me.SCM2.Content.GetValue() / 100)

				Case eSCMContentUnit.PercentVolume
					lfSCMFraction = Me.SCM2.Content.GetValue() / 100
					lfCementFraction = lfAdjCementMass / (cfWaterUnitWeight * Me.CementSpecificGravity.GetValue() * (1 - lfSCMFraction))
					lfSCMFraction *= lfCementFraction
					lfSCM2Mass = lfSCMFraction * cfWaterUnitWeight * Me.SCM2.SpecificGravity.GetValue()
					afCementitiousMass = lfSCM2Mass + lfAdjCementMass

			End Select

		Else
			' With no SCM enabled, cementitious is just the adjusted cement mass.
			afCementitiousMass = lfAdjCementMass

		End If
	End Function
#End Region

	''' <summary>
	''' Finds the slump definition entry by indexing in fixed slump steps for the current unit
	''' system.
	''' </summary>
	Friend ReadOnly Property SlumpDefinitionItem() As DefinitionItem
		Get
			If Me.Slump.Unit.Metric Then
				' Metric steps of 0.5; CInt rounds to the nearest index, with halves going to the
				' even number.
				Return Definitions.Item(eDefinitions.SlumpMetric).GetItem(CInt(Me.Slump.GetValue / 0.5F))
			Else
				' USCS steps of 0.25, so 3 gives index 12.
				Return Definitions.Item(eDefinitions.SlumpUSCS).GetItem(CInt(Me.Slump.GetValue / 0.25F))
			End If
		End Get
	End Property

#Region "Construction/Destruction"
	''' <summary>
	''' Builds every part from the child node of the same name, matching the names Save writes to.
	''' </summary>
	Friend Sub New(ByVal aoNode As XmlNode)
		moProperties = New Common.Properties(aoNode.SelectNodes("Properties/Property"))
		moCoarseAggregate = New CoarseAggregate(aoNode.SelectSingleNode("CoarseAggregate"))
		moFineAggregate = New FineAggregate(aoNode.SelectSingleNode("FineAggregate"))
		moAggregate3 = New AggregateBase(aoNode.SelectSingleNode("Aggregate3"))
		moAggregate4 = New AggregateBase(aoNode.SelectSingleNode("Aggregate4"))
		moSCM1 = New SCM(aoNode.SelectSingleNode("SCM1"))
		moSCM2 = New SCM(aoNode.SelectSingleNode("SCM2"))
		moInitialAnalysis = New Analysis(aoNode.SelectSingleNode("InitialAnalysis"))
		moRefinedAnalysis = New RefinedAnalysis(aoNode.SelectSingleNode("RefinedAnalysis"))
	End Sub
	''' <summary>
	''' Writes each part into the child node it was read from; it always returns True, and any
	''' failure surfaces as an exception from the part's own Save.
	''' </summary>
	Friend Function Save(ByVal aoProjectNode As XmlNode) As Boolean
		moProperties.Save(aoProjectNode.SelectSingleNode("Properties"))
		moCoarseAggregate.Save(aoProjectNode.SelectSingleNode("CoarseAggregate"))
		moFineAggregate.Save(aoProjectNode.SelectSingleNode("FineAggregate"))
		moAggregate3.Save(aoProjectNode.SelectSingleNode("Aggregate3"))
		moAggregate4.Save(aoProjectNode.SelectSingleNode("Aggregate4"))
		moSCM1.Save(aoProjectNode.SelectSingleNode("SCM1"))
		moSCM2.Save(aoProjectNode.SelectSingleNode("SCM2"))
		moInitialAnalysis.Save(aoProjectNode.SelectSingleNode("InitialAnalysis"))
		moRefinedAnalysis.Save(aoProjectNode.SelectSingleNode("RefinedAnalysis"))

		Return True
	End Function
	Private Function ICompassProject_Save(ByVal aoProjectNode As System.Xml.XmlNode) As Boolean Implements ICompassProject.Save
		Return Save(aoProjectNode)
	End Function

	''' <summary>
	''' Converts every input part, re-runs Analyze with the new system so the factor-scaled volumes
	''' are recomputed, and then converts both results. The flag is set last so the Metric check
	''' above still reflects the old system during the change. The return value of Analyze is not
	''' checked.
	''' </summary>
	Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
		If abMetric <> Metric.GetValue() Then
			moProperties.SetUnitSystem(abMetric)
			moCoarseAggregate.SetUnitSystem(abMetric)
			moFineAggregate.SetUnitSystem(abMetric)
			moAggregate3.SetUnitSystem(abMetric)
			moAggregate4.SetUnitSystem(abMetric)
			moSCM1.SetUnitSystem(abMetric)
			moSCM2.SetUnitSystem(abMetric)
			Analyze(abMetric)
			moInitialAnalysis.SetUnitSystem(abMetric)
			moRefinedAnalysis.SetUnitSystem(abMetric)
			Metric.SetValue(abMetric)

		End If

	End Sub
	''' <summary>
	''' Interface entry that forwards to SetUnitSystem.
	''' </summary>
	Private Sub ICompassProject_SetUnitSystem(ByVal abMetric As Boolean) Implements ICompassProject.SetUnitSystem
		SetUnitSystem(abMetric)
	End Sub

	''' <summary>
	''' Passes the setting to every part; there is no getter.
	''' </summary>
	Public WriteOnly Property DigitGrouping() As Boolean Implements ICompassProject.DigitGrouping
		Set(ByVal Value As Boolean)
			moProperties.DigitGrouping = Value
			moCoarseAggregate.DigitGrouping = Value
			moFineAggregate.DigitGrouping = Value
			moAggregate3.DigitGrouping = Value
			moAggregate4.DigitGrouping = Value
			moSCM1.DigitGrouping = Value
			moSCM2.DigitGrouping = Value
			moInitialAnalysis.DigitGrouping = Value
			moRefinedAnalysis.DigitGrouping = Value
		End Set
	End Property

#End Region

#Region " Property Enumerations "
	''' <summary>
	''' Keys into the property collection, so these values must match the stored property IDs; the
	''' numbers not listed are not read by this class.
	''' </summary>
	Private Enum eProperty
		ProjectName = 1
		ProjectID = 2
		UserName = 3
		MixType = 4
		MixID = 5
		Comments = 6
		Slump = 7
		EstimateCompStrength = 8
		UserDefinedCompStrength = 9
		AverageStrength = 10
		AverageStrengthDeviation = 11
		EntrainedAir = 12
		EstimateAir = 13
		UserDefinedAir = 14
		AirExposure = 15
		CementSpecificGravity = 18
		Analyzed = 19
		Metric = 20
		AnalyzedRefined = 21
		AggregateCount = 24
		CustomBlending = 25
	End Enum
#End Region
End Class
