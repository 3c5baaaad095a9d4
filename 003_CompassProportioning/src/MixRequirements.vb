''' <summary>
''' Wraps a property collection read from the Property children of a requirements node, exposing
''' each mix requirement as a typed property; all but AggregateSize are TGSingle. Every accessor
''' looks up its value by an eProperty number. Save, SetUnitSystem and DigitGrouping pass straight
''' through to the collection. SlumpDefinitionItem turns the current slump into an entry of the
''' matching slump definition list.
''' </summary>
Friend NotInheritable Class MixRequirements

#Region "Private Enumerations"
	''' <summary>
	''' These numbers are the IDs the collection is searched by. DesignYield is 1 and
	''' CompressiveStrength is 29, and the rest run from 30 (Air) to 37 (FineCoarseRatio). Inserting
	''' or reordering members changes which stored property each accessor returns.
	''' </summary>
	Private Enum eProperty
		DesignYield = 1
		CompressiveStrength = 29
		Air
		Slump
		AggregateSize
		WaterCementRatio
		WaterCementitiousRatio
		Paste
		Mortar
		FineCoarseRatio
	End Enum
#End Region

#Region "Variable Declarations"
	Private moProperties As Common.Properties
#End Region

#Region "Private Methods"
	Private ReadOnly Property Item(ByVal aiID As eProperty) As Common.IProperty
		Get
			Return moProperties(aiID)
		End Get
	End Property
#End Region

#Region "Constructor"
	Friend Sub New(ByVal aoNode As Xml.XmlNode)
     moProperties = New Common.Properties(aoNode.SelectNodes("Property"))
   End Sub
#End Region

#Region "Properties"
	Friend ReadOnly Property CompressiveStrength() As Common.TGSingle
		Get
			Return DirectCast(Item(eProperty.CompressiveStrength), Common.TGSingle)
		End Get
	End Property

	Friend ReadOnly Property Air() As Common.TGSingle
		Get
			Return DirectCast(Item(eProperty.Air), Common.TGSingle)
		End Get
	End Property

	Friend ReadOnly Property Slump() As Common.TGSingle
		Get
			Return DirectCast(Item(eProperty.Slump), Common.TGSingle)
		End Get
	End Property

	Friend ReadOnly Property AggregateSize() As Common.TGInt32
		Get
			Return DirectCast(Item(eProperty.AggregateSize), Common.TGInt32)
		End Get
	End Property

	Friend ReadOnly Property WaterCementRatio() As Common.TGSingle
		Get
			Return DirectCast(Item(eProperty.WaterCementRatio), Common.TGSingle)
		End Get
	End Property

	Friend ReadOnly Property WaterCementitiousRatio() As Common.TGSingle
		Get
			Return DirectCast(Item(eProperty.WaterCementitiousRatio), Common.TGSingle)
		End Get
	End Property

	Friend ReadOnly Property Paste() As Common.TGSingle
		Get
			Return DirectCast(Item(eProperty.Paste), Common.TGSingle)
		End Get
	End Property

	Friend ReadOnly Property Mortar() As Common.TGSingle
		Get
			Return DirectCast(Item(eProperty.Mortar), Common.TGSingle)
		End Get
	End Property

	Friend ReadOnly Property FineCoarseRatio() As Common.TGSingle
		Get
			Return DirectCast(Item(eProperty.FineCoarseRatio), Common.TGSingle)
		End Get
	End Property

	Friend ReadOnly Property DesignYield() As Common.TGSingle
		Get
			Return DirectCast(Item(eProperty.DesignYield), Common.TGSingle)
		End Get
	End Property

	''' <summary>
	''' Picks the metric or US list from the slump's unit, then divides by the step (0.5 or 0.25)
	''' and truncates to get the item index. Example: a US slump of 3 gives index 12, and a metric
	''' slump of 7.3 gives index 14.
	''' </summary>
	Friend ReadOnly Property SlumpDefinitionItem() As Common.DefinitionItem
		Get
			If Slump.Unit.Metric Then
				Return Common.Definitions.Item(Common.Enumerations.eDefinitions.SlumpMetric).GetItem(CInt(Math.Truncate(CSng(Slump.GetValue / 0.5))))
			Else
				Return Common.Definitions.Item(Common.Enumerations.eDefinitions.SlumpUSCS).GetItem(CInt(Math.Truncate(CSng(Slump.GetValue / 0.25))))
			End If
		End Get
	End Property

	Friend WriteOnly Property DigitGrouping() As Boolean
		Set(ByVal Value As Boolean)
			moProperties.DigitGrouping = Value
		End Set
	End Property
#End Region

#Region "Public Methods"
	Friend Sub Save(ByVal aoNode As Xml.XmlNode)
		moProperties.Save(aoNode)
	End Sub

	Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
		moProperties.SetUnitSystem(abMetric)
	End Sub
#End Region
End Class
