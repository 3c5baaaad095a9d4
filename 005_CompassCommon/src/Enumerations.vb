''' <summary>
''' Class to contain enumerations.
''' </summary>
Public NotInheritable Class Enumerations

#Region " Instance "

#Region " Methods "

#Region " Constructor "

  Public Sub New()
  End Sub

#End Region

#End Region

#End Region

#Region " Shared "

#Region " Enumerations "

#Region " eBatchesView "

  ''' <summary>
  ''' Ways in which batches can be viewed.
  ''' </summary>
  Public Enum eBatchesView
    ''' <summary>
    ''' Starts at 1, so Volumetric is 2 and zero is not a member.
    ''' </summary>
    [Gravimetric] = 1
    [Volumetric]
  End Enum

#End Region

#Region " eDefinitions "

  ''' <summary>
  ''' Types of definitions supported.
  ''' </summary>
  Public Enum eDefinitions
    None
    Exposure
    SCMContentUnit
    AggregateSize
    MixAdjustment
    AggregateType
    AggregateShape
    AggregateCompaction
    AggregateModel
    CriterionSource
    FactorTypes
    DosageUnits
    AggregateUnits
    BatchesView
    CriterionType
    ReinforcementType
    TransportationEquipment
    PlacementMethod
    CuringTechnique
    Time
    ProjectImportance
    WaterType
    CementType
    MSAggregateTypes
    MSAggregateShapes
    MSAggregateParticles
    MSAggregateTexture
    MSAggregateMaxSizeUSCS
    MSAggregateGradation
    MSAggregateAbrasion
    MSFiberTypes
    MSFlyAsh
    MSChemicalAdmixtures
    MSAggregateMaxSizeMetric
    MSSecondaryAggregate
    AirExposure
    SlumpUSCS
    SlumpMetric
    EarlyOpening
    SandType
    SCMType
    StrengthType
    MSAggregateAbsorption

    ' Special property enumeration
    KBProperty   ' Last definition on kb property enumeration
  End Enum

#End Region

#Region " eExposure "

  ''' <summary>
  ''' Levels of exposure supported by the UI manager.
  ''' </summary>
  Public Enum eExposure
    ''' <summary>
    ''' Mild is 1, Moderate 2, Severe 3; zero is not a member.
    ''' </summary>
    Mild = 1
    Moderate
    Severe
  End Enum

#End Region

#Region " eMixAdjustment "

  ''' <summary>
  '''  Types of mix adjustments possible.
  ''' </summary>
  Public Enum eMixAdjustment
    None
    WaterToCementitiousRatio
    ''' <summary>
    ''' Value 2 is skipped; Cementitious is set to 3 explicitly.
    ''' </summary>
    Cementitious = 3
  End Enum

#End Region

#Region " eNavigationIcon "

  ''' <summary>
  ''' Indicies of App Icons tied to navigational events.
  ''' </summary>
  Public Enum eNavigationIcon
    Pie
    PieError
    FolderClosed
    FolderOpen
    ArrowNext
    Square
  End Enum

#End Region

#Region " eProperties "

  ''' <summary>
  ''' Knowledge-base property IDs of the pavement properties the Mix Expert lists; also the values
  ''' of the KBProperty definition.
  ''' </summary>
  Public Enum eProperties
    LongstandingDeficient = 101
    CompositionalAndFunctional = 102
    Density = 103
    Segregated = 104
    Cracks = 105
    Deformation = 106
    RaveledTracked = 107
    Weathered = 108
    Bearing = 109
    Yielding = 110
    ReflectiveCracking = 111
    RidingQuality = 112
  End Enum

#End Region

#Region " eProjectType "

  ''' <summary>
  ''' Types of Projects in the databases.
  ''' </summary>
  Public Enum eProjectType
    None
    DesignCriteria
    ''' <summary>
    ''' Value 2 is skipped; Proportioning and Optimization follow as 4 and 5.
    ''' </summary>
    Gradation = 3
    Proportioning
    Optimization
  End Enum

#End Region

#Region " eSCMContentUnit "

  ''' <summary>
  ''' Units in which SCM content is given.
  ''' </summary>
  Public Enum eSCMContentUnit
    MassUSCS = 1
    MassMetric
    PercentMass
    PercentVolume
  End Enum

#End Region

#End Region

#End Region

End Class
