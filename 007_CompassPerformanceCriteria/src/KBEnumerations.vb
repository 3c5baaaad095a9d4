''' <summary>
''' Knowledge-base material IDs (tbl_DefMaterials.ID). The Water, Cement, Aggregate, Fiber and fly
''' ash definitions store the same IDs, so their values can be compared with these.
''' </summary>
Friend Enum eKBMaterials
  Water = 1
  Cement = 10
  CoarseAggregate = 20
  IntermediateAggregate = 21
  FineAggregate = 22
  RecycledConcrete = 25
  SCM = 30
  FlyAsh = 31
  ClassF = 32
  ClassC = 33
  GGBFSlag = 34
  Metakaolin = 35
  Pozzolans = 36
  SilicaFume = 37
  ChemicalAdmixtures = 40
  MasterSet = 41
  MasterPlast_80 = 42
  Daratard_17 = 43
  DARACEM_19 = 44
  AirEntrainingAdmixtures = 45
  MicroAirAccelerator = 46
  Micro_AirSuper = 47
  MasterAirAEA_15 = 48
  AirMix260 = 49
  Fiber = 50
End Enum

''' <summary>
''' Knowledge-base material property IDs (tbl_DefMaterialProperties.ID), shared with the values of
''' the aggregate shape, particle, texture, gradation, abrasion and absorption definitions.
''' </summary>
Friend Enum eKBMaterialProperties
  Standard = 1
  Cubical = 2
  Rounded = 3
  Angular = 4
  Flat = 5
  Elongated = 6
  VerySmooth = 7
  Smooth = 8
  Well_Graded = 9
  Open_Graded = 10
  Gap_Graded = 11
  Low = 12
  Moderate = 13
  Marginal = 14
  Impurities = 15
  HighAbsorption = 16
  VeryHighAbsorption = 17
End Enum

''' <summary>
''' Knowledge-base material IDs of the products an entry can be about.
''' </summary>
Friend Enum eMaterial
  Concrete = 60
  Masonry = 61
  Mortar = 62
End Enum

''' <summary>
''' Knowledge-base property IDs (tbl_DefProperties.ID) the analysis checks by name.
''' </summary>
Friend Enum eKBProperties
  Abrasion = 25
  Freeze_Thaw = 28
  Sulfate_Resistance = 31
  Slump = 41
  AggregateHardness = 133
End Enum
