
''' <summary>
''' Holds one material's settings (enabled flag, name, content, content unit, specific gravity) as
''' typed properties loaded from the node's "Property" children, and writes them back through Save.
''' Each accessor fetches its entry from the shared moProperties collection by a fixed numeric ID.
''' SetUnitSystem hands the unit choice to that collection first, and then rewrites Content and
''' ContentUnit itself when metric mass content must become imperial.
''' </summary>
Friend NotInheritable Class SCM
	
	#Region " Fields "
	
	Private moProperties As Common.Properties
	
	#End Region
	
	
	#Region " Private Enumerations "
	
	''' <summary>
	''' These values are the integer keys passed to the moProperties indexer, so each one ties an
	''' accessor to one loaded Property entry.
	''' </summary>
	Private Enum eProperty As Integer
		Enabled = 24
		Name = 25
		Content = 26
		ContentUnit = 27
		SpecificGravity = 28
	End Enum
	
	#End Region
	
	
	#Region " Properties "
	
	''' <summary>
	''' Callers return this IProperty as a specific typed wrapper through an implicit conversion, so
	''' an entry of another type fails with a cast error at run time.
	''' </summary>
	Private ReadOnly Property Parameter(ByVal aiID As eProperty) As Common.IProperty
		Get
			Return moProperties(CInt(aiID))
		End Get
	End Property
	
	Friend ReadOnly Property Enabled() As Common.TGBoolean
		Get
			Return Parameter(eProperty.Enabled)
		End Get
	End Property
	
	Friend ReadOnly Property Name() As Common.TGString
		Get
			Return Parameter(eProperty.Name)
		End Get
	End Property
	
	Friend ReadOnly Property Content() As Common.TGSingle
		Get
			Return Parameter(eProperty.Content)
		End Get
	End Property
	
	Friend ReadOnly Property ContentUnit() As Common.TGInt32
		Get
			Return Parameter(eProperty.ContentUnit)
		End Get
	End Property
	
	Friend ReadOnly Property SpecificGravity() As Common.TGSingle
		Get
			Return Parameter(eProperty.SpecificGravity)
		End Get
	End Property
	
	#End Region
	
	
	#Region " Construction "
	
	Friend Sub New(ByVal aoNode As Xml.XmlNode)
		moProperties = New Common.Properties(aoNode.SelectNodes("Property"))
	End Sub
	
	#End Region
	
	
	#Region " Methods "
	
	Friend WriteOnly Property DigitGrouping() As Boolean
		Set(ByVal Value As Boolean)
			moProperties.DigitGrouping = Value
		End Set
	End Property
	
	Friend Sub Save(ByVal aoNode As Xml.XmlNode)
		moProperties.Save(aoNode)
	End Sub
	
	Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
		moProperties.SetUnitSystem(abMetric)
		
		Dim lsTempF As Single
		
		' Only content held as metric mass is converted, and only toward imperial, from
		' kilograms per cubic metre to pounds per cubic yard; switching to metric leaves
		' Content unchanged here.
		If (Me.ContentUnit.GetValue() = Common.Enumerations.eSCMContentUnit.MassMetric) And (Not abMetric) Then
			'Convert to English
			LORDATIX.Units.UnitConversion.ConvertUnit(Me.Content.GetValue(), lsTempF, LORDATIX.Units.eUnit.AbsoluteKilogramPerCubicMeter, LORDATIX.Units.eUnit.AbsolutePoundPerCubicYard)
			' The unit is changed after the value so that a later call sees MassUSCS and does not
			' convert the same content twice.
			Me.Content.SetValue(lsTempF)
			Me.ContentUnit.SetValue(Common.Enumerations.eSCMContentUnit.MassUSCS)
		End If
	End Sub
	
	#End Region
	
End Class
