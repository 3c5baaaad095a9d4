
''' <summary>
''' Loads water adjustment components, enable flags and result fields from the node's "Property"
''' children, and writes them back through Save. Calculate adds the components into Cumulative and
''' stores a copy floored at -30 in Suggested. It reads only the current property values, so it must
''' run after the inputs change and before Cumulative or Suggested are read or saved; nothing here
''' calls it automatically.
''' </summary>
Friend NotInheritable Class WaterAdjustments
	
	
	#Region " Private Enumerations "
	
	''' <summary>
	''' These values are the integer keys into moProperties; IDs 8 and 9 are not used here.
	''' </summary>
	Private Enum eProperty As Integer
		AggregateShapeTexture = 1
		AggregateGrading = 2
		AirEntrainment = 3
		NRWaterReducer = 4
		MRWaterReducer = 5
		HRWaterReducer = 6
		SCM = 7
		
		OtherFactors = 10
		Cumulative = 11
		Suggested = 12
		NRWaterReducerEnabled = 13
		MRWaterReducerEnabled = 14
		HRWaterReducerEnabled = 15
		CumulativeSelected = 16
	End Enum
	
	#End Region
	
	
	#Region " Members "
	
	''' <summary>
	''' The class cannot be inherited, so Protected here gives no more access than Private.
	''' </summary>
	Protected moProperties As Common.Properties
	
	#End Region
	
	
	#Region " Private Properties "
	
	Private ReadOnly Property [Property](ByVal aiID As eProperty) As Common.IProperty
		Get
			Return moProperties(CInt(aiID))
		End Get
	End Property
	
	#End Region
	
	
	#Region " Internal Properties "
	
	#Region " Check-Boxes "
	
	''' <summary>
	''' Calculate does not read this flag; it is only loaded, exposed and saved.
	''' </summary>
	Friend ReadOnly Property CumulativeSelected() As Common.TGBoolean
		Get
			Return [Property](eProperty.CumulativeSelected)
		End Get
	End Property
	
	''' <summary>
	''' The three reducer flags gate only their matching reducer amounts in Calculate; every other
	''' component is always added.
	''' </summary>
	Friend ReadOnly Property NRWaterReducerEnabled() As Common.TGBoolean
		Get
			Return [Property](eProperty.NRWaterReducerEnabled)
		End Get
	End Property
	
	Friend ReadOnly Property MRWaterReducerEnabled() As Common.TGBoolean
		Get
			Return [Property](eProperty.MRWaterReducerEnabled)
		End Get
	End Property
	
	Friend ReadOnly Property HRWaterReducerEnabled() As Common.TGBoolean
		Get
			Return [Property](eProperty.HRWaterReducerEnabled)
		End Get
	End Property
	
	#End Region
	
	#Region " Adjustments "
	
	#Region " Components "
	
	Friend ReadOnly Property AggregateShapeTexture() As Common.TGSingle
		Get
			Return [Property](eProperty.AggregateShapeTexture)
		End Get
	End Property
	
	Friend ReadOnly Property AggregateGrading() As Common.TGSingle
		Get
			Return [Property](eProperty.AggregateGrading)
		End Get
	End Property
	
	Friend ReadOnly Property AirEntrainment() As Common.TGSingle
		Get
			Return [Property](eProperty.AirEntrainment)
		End Get
	End Property
	
	Friend ReadOnly Property NRWaterReducer() As Common.TGSingle
		Get
			Return [Property](eProperty.NRWaterReducer)
		End Get
	End Property
	
	Friend ReadOnly Property MRWaterReducer() As Common.TGSingle
		Get
			Return [Property](eProperty.MRWaterReducer)
		End Get
	End Property
	
	Friend ReadOnly Property HRWaterReducer() As Common.TGSingle
		Get
			Return [Property](eProperty.HRWaterReducer)
		End Get
	End Property
	
	Friend ReadOnly Property SCM() As Common.TGSingle
		Get
			Return [Property](eProperty.SCM)
		End Get
	End Property
	
	#End Region
	
	Friend ReadOnly Property OtherFactors() As Common.TGSingle
		Get
			Return [Property](eProperty.OtherFactors)
		End Get
	End Property
	
	#End Region
	
	#Region " Results "
	
	Friend ReadOnly Property Cumulative() As Common.TGSingle
		Get
			Return [Property](eProperty.Cumulative)
		End Get
	End Property
	
	Friend ReadOnly Property Suggested() As Common.TGSingle
		Get
			Return [Property](eProperty.Suggested)
		End Get
	End Property
	
	#End Region
	
	#End Region
	
	
	#Region " Construction "
	
	Friend Sub New(ByVal aoNode As Xml.XmlNode)
		moProperties = New Common.Properties(aoNode.SelectNodes("Property"))
	End Sub
	
	#End Region
	
	
	#Region " General Methods "
	
	''' <summary>
	''' Example: shape 2, grading -1, air -10, NR enabled at -8, MR disabled at -12, SCM -5 and
	''' other -13 sum to -35, giving Cumulative -35 and Suggested -30.
	''' </summary>
	Friend Sub Calculate()
		' The accumulator starts at zero, so the result is just the sum of the added terms.
		Dim liValue As Single
		
		liValue += AggregateShapeTexture.GetValue()
		liValue += AggregateGrading.GetValue()
		liValue += AirEntrainment.GetValue()
		
		If NRWaterReducerEnabled.GetValue() Then liValue += NRWaterReducer.GetValue()
		If MRWaterReducerEnabled.GetValue() Then liValue += MRWaterReducer.GetValue()
		If HRWaterReducerEnabled.GetValue() Then liValue += HRWaterReducer.GetValue()
		
		liValue += SCM.GetValue()
		
		liValue += OtherFactors.GetValue()
		
		' Cumulative is stored before the floor is applied, so it keeps the raw total even when
		' that total is below -30.
		Me.Cumulative.SetValue(liValue)
		
		' Only a lower bound is applied; positive totals pass to Suggested unchanged.
		If liValue < -30.0F Then liValue = -30.0F
		Me.Suggested.SetValue(liValue)
	End Sub
	
	Friend Sub Save(ByVal aoNode As Xml.XmlNode)
		moProperties.Save(aoNode)
	End Sub
	
	#End Region
	
	
End Class
