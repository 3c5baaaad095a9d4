''' <summary>
''' Reinforcement kinds as stored codes, with None as zero.
''' </summary>
Friend Enum eReinforcementType
   None = 0
   EmbeddedSteel = &H4E
   EpoxyCoatedSteel = 2
   CorrosionResistantSteel = 3
   FiberGlassReinforcment = 4
End Enum
