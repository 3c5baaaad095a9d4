' Three model choices numbered 1 to 3, so the value 0 matches no member.
Imports LORDATIX.Units
Imports Compass.Common
Imports C1.Win.C1FlexGrid
Imports LORDATIX.Utility
Imports LORDATIX.EventLog

#Region " eAggregateModel enumeration " '============================================================================

Friend Enum eAggregateModel
    Toufar = 1
    Dewar
    DeLarrard
End Enum

#End Region
