''' <summary>
''' Fixed numeric codes for knowledge-base material categories, properties and conditions, with each
''' member pinned to an explicit value rather than to its position. The codes are neither sequential
''' nor sorted, so moving or inserting members changes nothing, but changing a number changes which
''' code a member stands for. Some names appear in more than one enum with different numbers, such
''' as SCM (18 here, 5 below), so values must never be converted between these enums by number.
''' </summary>
Public Enum eKBMaterialCategory1 As Byte
       [Water] = 15
       [Cement] = 16
       [Aggregate] = 17
       [SCM] = 18
       [Admixture] = 19
       [Other] = 20
       [Fiber] = 21
End Enum

''' <summary>
''' Like the first enum this is based on Byte, so any new code must lie between 0 and 255; None = 0
''' is the value of a variable that was never assigned.
''' </summary>
Public Enum eKBMaterialCategory2 As Byte
       [None] = 0
       [CementType] = 1
       [SCM] = 5
       [ChemicalAdmixtures] = 6
       [Fibers] = 7
       [OtherMaterials] = 8
       [AirEntrainingAdmixtures] = 9
       [WaterType] = 12
       [AggregateType] = 14
End Enum

   ''' <summary>
   ''' With no underlying type given, members are Integer.
   ''' </summary>
   Public Enum eKBProperty
       [Slump] = 41
       [TimeOfSet] = 8
       [Strength] = 43
       [AirContent] = 61
       [Thermal] = 1
       [DryingShrinkage] = 22
       [Permeability] = 27
       [FreezeThaw] = 28
       [ASR] = 30
       [SulfateResistance] = 31
       [Corrosion] = 47
       [Abrasion] = 25
       [Specification] = 64
       [Deformation] = 106
       [Bearing] = 109
       [RidingQuality] = 112
       [Rutting] = 113
       [AdmixtureType] = 120
       [Product] = 121
       [ChemicalComposition] = 122
       [ASTMType] = 123
       [CementType] = 124
       [AggregateBrand] = 125
       [SCMType] = 126
       [LWSanded] = 127
       [LWNotSanded] = 128
       [NWSanded] = 129
       [NWNotSanded] = 130
       [Color] = 131
       [AggregateType] = 132
   End Enum

''' <summary>
''' All is an ordinary code, not a union of the others; since the values are not powers of two,
''' combining members with Or does not produce a valid set.
''' </summary>
Public Enum eKBConditions
       [All] = 157
       [BondedOverlay] = 1
       [PatchRepair] = 5
       [ColdWeather] = 16
       [HotWeather] = 26
       [ACI318MildExposure] = 28
       [ACI318ModerateExposure] = 29
       [PlacementSlipForm] = 49
       [PlacementManual] = 51
       [PlacementFixed] = 76
       [StainlessSteelSolid] = 79
       [StainlessSteelClad] = 80
       [PlacementOthers] = 101
       [PolyethyleneCuring] = 108
       [PolyethyleneWithInsulationCuring] = 109
       [AllCuringTechniques] = 112
       [SlabThickness4To8] = 118
       [SlabThicknessUnder4] = 119
       [SlabThicknessOver8] = 120
       [StructuralReinforcement] = 126
       [FastTrackPaving] = 138
       [TransportationDurationUnder45] = 141
       [TransportationDuration45To90] = 142
       [TransportationDurationOver90] = 143
       [CoastalAreas] = 146
       [Seawater] = 147
       [ChlorideDeicers] = 148
       [NonChlorideDeicers] = 149
       [AllSulfateExposure] = 151
       [AllDeicers] = 153
       [FreezeThaw] = 154
       [NewConstruction] = 160
       [StandardPlacement] = 161
       [EpoxyCoatedRebar] = 162
       [NegligibleSulfate] = 163
       [ModerateSulfate] = 164
       [RequirePotableWater] = 165
       [SetTimeCondition] = 166
       [FreezeWhileSolid] = 167
End Enum
