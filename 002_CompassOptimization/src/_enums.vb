Option Strict On
Option Explicit On

#Region " Imports "

Imports C1.Win.C1FlexGrid

Imports LORDATIX.Units

Imports LORDATIX.Utility.Windows.Forms

Imports Compass.Contracts
Imports Compass.BusinessLayer

Imports _Compass = Compass.BusinessLayer

#End Region ' Imports

Friend Enum eCriterionSource
    None
    LabTesting
    VirtualBatching
    LabAndVirtual
End Enum

''' <summary>
''' Values are explicit and skip 3 and 4, so each member keeps its number even if the list is
''' reordered.
''' </summary>
Friend Enum eCriterionType
    None = 0
    Cost = 1
    Slump = 2
    Permeability = 5
    DryingShrinkage = 6
    UserDefined = 7
    Strength = 8
End Enum

''' <summary>
''' Members are numbered implicitly from zero, so inserting one shifts every value after it.
''' </summary>
Friend Enum eFactorType
    None
    WaterCementRatio
    WaterCementitousRatio
    Aggregate
    Fiber
    SCM
    Admixture
    AirContent
End Enum

Friend Enum eMixComponentType
    None
    Water
    Cement
    Aggregate
    Fiber
    SCM
    Admixture
    AirContent
End Enum

''' <summary>
''' Numbering starts at 1, so an unset variable (0) matches no member.
''' </summary>
Friend Enum eModelSelection
    SoftwareDetermined = 1
    FullQuadratic = 2
End Enum

Friend Enum eTransformation
    None = 1
    Log = 2
    Power = 3
End Enum

Friend Enum eAnalysisOfVariance
    RegressionDOF = 1
    ErrorDOF = 2
    TotalDOF = 3
    RegressionSOS = 4
    ErrorSOS = 5
    TotalSOS = 6
    RegressionMeanSquare = 7
    ErrorMeanSquare = 8
    FStat = 9
    PValue = 10
    R2 = 11
    R2Adjusted = 12
    ModelErrorSD = 13
    MeanResponse = 14
    COV = 15
End Enum

''' <summary>
''' Cement types, the values of definition CementType (22) held in the SubType of the W/C and
''' W/CM factors.
''' </summary>
Friend Enum eCementitiousType
    TypeI = 11
    TypeII = 12
    TypeIII = 13
    TypeIV = 15
    TypeV = 14
    TypeIP = 16
    TypeIS = 17
    FA = 18
End Enum

''' <summary>
''' Aggregate types, the values of definition AggregateType (5) held in an aggregate factor's
''' SubType. CA1 and CA2 are coarse, FA is fine.
''' </summary>
Friend Enum eAggregateType
    CA1 = 1
    CA2 = 2
    FA = 3
End Enum

''' <summary>
''' SCM types, the values of definition SCMType (40) held in an SCM factor's SubType.
''' </summary>
Friend Enum eSCMType
    FlyAsh = 1
    Slag = 2
    SilicaFume = 3
End Enum
