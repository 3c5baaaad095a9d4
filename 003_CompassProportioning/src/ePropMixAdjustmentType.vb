''' <summary>
''' Mix adjustment types offered on the refined mix page. The numbers are the MixAdjustment
''' definition values stored in RefinedAnalysis.AdjustmentType: None keeps the table
''' water-cementitious ratio, Cement edits the W/CM ratio and CementAndWater the cement content.
''' </summary>
Public Enum ePropMixAdjustmentType
    None = 0
    Cement = 1
    CementAndWater = 3
End Enum
