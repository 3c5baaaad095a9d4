' Two enumerations with explicit numeric values: one names mix adjustments, the other names mix
' proportion components and a total.
#Region " Namespace "

#End Region

Public Enum ePropMixAdjustment
    WaterCementitiousRatio = 2
    WaterAdjustmentFactor = 3
    Cement = 4
    Air = 5
    CoarseAggregate = 6
    BatchSize = 7
End Enum

Public Enum ePropMixProportion
    Water = 1
    Cement = 2
    CoarseAggregate = 3
    FineAggregate = 4
    Air = 5
    SCM1 = 6
    SCM2 = 7
    Total = 8
    Aggregate3 = 9
    Aggregate4 = 10
End Enum

#Region " Namespace "

#End Region
