' Holds a single-precision numeric property loaded from an XML Property element, with an optional
' min/max range, display format and unit of measure. The constructor loads the structure first,
' which also settles the effective rounding step and decimal digits from either explicit
' attributes or the current unit, and then it reads the value. SetUnit and the unit-aware
' GetValue/SetValue overloads convert through UnitConversion between a given unit and moUnit. Save
' writes the value and current unit ID back into the same element, using the IONumberFormat that
' LoadValue parses with.
Option Explicit On
Option Strict On

Imports LORDATIX.Units
Imports LORDATIX.Units.UnitConversion

Public NotInheritable Class TGSingle
	Inherits IPropertyUnits

	Private mfMin As Single
	Private mfMax As Single
	Private mfValue As Single
	Private miDecimalDigits As Int32 = -1
	''' <summary>
	''' A value of 0 means no explicit rounding, so miRoundingActual takes the unit's Rounding step
	''' instead.
	''' </summary>
	Private miRoundingRequested As Int32
	''' <summary>
	''' The step used by ToString(True); 0 turns rounding off.
	''' </summary>
	Private miRoundingActual As Int32


	''' <summary>
	''' Exposes the format object itself, so changes made through it alter how every ToString
	''' overload displays the value.
	''' </summary>
	Public ReadOnly Property DisplayFormat() As Globalization.NumberFormatInfo
		Get
			Return Me.moDisplayNumberFormat
		End Get
	End Property

#Region " Constructors/Destructors "

	Friend Sub New(ByVal aoNode As Xml.XmlNode)
		MyBase.New()
		Me.miDataType = TypeCode.Single

		' Load the property characteristics
		LoadStructure(aoNode)

		' Load the property value
		LoadValue(aoNode)

	End Sub

#End Region

#Region " Public Methods (all read only) "

	Public Function GetMin() As Single
		Return mfMin
	End Function

	Public Function GetMax() As Single
		Return mfMax
	End Function

	Public Function GetValue() As Single
		Return mfValue
	End Function

	''' <summary>
	''' Converts the stored value from the current unit to aiUnitID. If ConvertUnit reports failure,
	''' the function ends without a Return and yields 0.
	''' </summary>
	Public Function GetValue(ByVal aiUnitID As eUnit) As Single
		Dim lfValue As Single
		If ConvertUnit(Me.mfValue, lfValue, Me.moUnit.ID, aiUnitID) = True Then
			Return lfValue
		End If
	End Function

	Public Function GetValue(ByVal aoUnit As Unit) As Single
		Return Me.GetValue(aoUnit.ID)
	End Function

#End Region

#Region " Loading and Saving "

	Private Sub LoadStructure(ByVal aoNode As Xml.XmlNode)

		' Load the property characteristics
		With aoNode

			Me.miID = CInt(.SelectSingleNode("@ID").InnerText)
      Me.mbHasRange = CBool(.SelectSingleNode("@HasRange").InnerText)
      Me.mbHasUnits = CBool(.SelectSingleNode("@HasUnits").InnerText)
      Me.msName = .SelectSingleNode("@Name").InnerText

      If .SelectSingleNode("@DefinitionID").InnerText.Length > 0 Then
        Me.miDefinitionID = CType(.SelectSingleNode("@DefinitionID").InnerText, Enumerations.eDefinitions)
      End If

      If .SelectSingleNode("@StringID").InnerText.Length > 0 Then
				Me.miStringID = CInt(.SelectSingleNode("@StringID").InnerText)
			End If

			If Me.mbHasRange = True Then
				Me.mfMin = CSng(.SelectSingleNode("Min").InnerText)
				Me.mfMax = CSng(.SelectSingleNode("Max").InnerText)
			End If

			If Not .SelectSingleNode("@DecimalDigits") Is Nothing Then
				Me.miDecimalDigits = CInt(.SelectSingleNode("@DecimalDigits").InnerText)
			End If

			If Not .SelectSingleNode("@Rounding") Is Nothing Then
				Me.miRoundingRequested = CInt(.SelectSingleNode("@Rounding").InnerText)
			End If

			If Me.mbHasUnits = True Then
        Me.moUnit = UnitConversion.[Unit](CType(CInt(.SelectSingleNode("Units/@Current").InnerText), eUnit))
        Me.moDefaultUnit = UnitConversion.[Unit](CType(CInt(.SelectSingleNode("Units/@Default").InnerText), eUnit))
        Me.moDefaultMetricUnit = UnitConversion.[Unit](CType(CInt(.SelectSingleNode("Units/@DefaultMetric").InnerText), eUnit))
        Me.moDefaultUSCSUnit = UnitConversion.[Unit](CType(CInt(.SelectSingleNode("Units/@DefaultUSCS").InnerText), eUnit))
        If .SelectSingleNode("Units/@Range").InnerText.Length > 0 Then
          Me.moRangeUnit = UnitConversion.[Unit](CType(CInt(.SelectSingleNode("Units/@Range").InnerText), eUnit))
        End If
        If .SelectSingleNode("Units/@List").InnerText.Length > 0 Then
          Dim lsUnitList As String = .SelectSingleNode("Units/@List").InnerText
          Dim laiUnits() As String = lsUnitList.Split(CChar(","))
					Dim i As Int32

          Me.moUnitList = New LORDATIX.Units.Unit(laiUnits.GetUpperBound(0)) {}
					For i = 0 To laiUnits.GetUpperBound(0)
            Me.moUnitList(i) = UnitConversion.[Unit](CType(CInt(laiUnits(i)), eUnit))
					Next
				End If
			End If

			' An explicit @Rounding wins; otherwise a unit supplies its own step, and without
			' units the step stays 0. This must follow the unit loading above because it reads
			' moUnit.
			If Me.miRoundingRequested = 0 Then
				If Me.mbHasUnits = True Then
					Me.miRoundingActual = Me.moUnit.Rounding
				End If
			Else
				Me.miRoundingActual = Me.miRoundingRequested
			End If

			' The same precedence applies to displayed decimals. With neither units nor
			' @DecimalDigits, the format keeps the digit count it already had.
			If Me.miDecimalDigits = -1 Then
				If Me.mbHasUnits = True Then
					Me.moDisplayNumberFormat.NumberDecimalDigits = Me.moUnit.DecimalDigits
				End If
			Else
				Me.moDisplayNumberFormat.NumberDecimalDigits = Me.miDecimalDigits
			End If

		End With

	End Sub

	Private Sub LoadValue(ByVal aoNode As Xml.XmlNode)
		' An empty Value element leaves mfValue at 0.
		If aoNode.SelectSingleNode("Value").InnerText.Length > 0 Then
			Me.mfValue = Single.Parse(aoNode.SelectSingleNode("Value").InnerText, IONumberFormat)
		End If
	End Sub

	Friend Overrides Sub Save(ByVal aoParentNode As Xml.XmlNode)
		Dim lo As Xml.XmlNode

		' The matching Property element, with a Value child, must already exist under
		' aoParentNode.
		lo = aoParentNode.SelectSingleNode("Property[@ID=" & CStr(Me.miID) & "]")
		lo.SelectSingleNode("Value").InnerText = mfValue.ToString(IONumberFormat)

		If Me.mbHasUnits = True Then
			lo.SelectSingleNode("Units/@Current").InnerText = CInt(Me.moUnit.ID).ToString
		End If

	End Sub

#End Region

#Region " Public Methods (writable) "

	Public Overloads Sub SetUnit(ByVal Value As Unit, ByVal abConvert As Boolean)
		SetUnit(Value.ID, abConvert)
	End Sub

	''' <summary>
	''' Order matters here: the value is converted using the old moUnit before moUnit is replaced.
	''' If conversion fails, the value is left unchanged but the unit still switches.
	''' </summary>
	Public Overloads Sub SetUnit(ByVal Value As eUnit, ByVal abConvert As Boolean)

		Dim lfValue As Single

		If abConvert = True Then
			If UnitConversion.ConvertUnit(Me.mfValue, lfValue, Me.moUnit, Value) = True Then
				Me.mfValue = lfValue
			End If
		End If

		Me.moUnit = UnitConversion.[Unit](Value)
		' Digits and rounding are refreshed from the new unit only when they came from the unit
		' and not from XML attributes.
		If Me.miDecimalDigits = -1 Then
			moDisplayNumberFormat.NumberDecimalDigits = Me.moUnit.DecimalDigits
		End If

		If Me.miRoundingRequested = 0 Then
			Me.miRoundingActual = Me.moUnit.Rounding
		End If

	End Sub

	''' <summary>
	''' Stores Value as given, taken to be in the current unit, with no conversion.
	''' </summary>
	Public Overloads Sub SetValue(ByVal Value As Single)
		Me.mfValue = Value
	End Sub

	''' <summary>
	''' Converts from aiUnit into the current unit, and a failed conversion leaves mfValue
	''' unchanged. Without units, the value is stored directly.
	''' </summary>
	Public Overloads Sub SetValue(ByVal Value As Single, ByVal aiUnit As eUnit)
		Dim lfValue As Single

		If Me.mbHasUnits = True Then
			If UnitConversion.ConvertUnit(Value, lfValue, aiUnit, Me.moUnit) Then
				Me.mfValue = lfValue
			End If
		Else
			Me.mfValue = Value
		End If
	End Sub

	''' <summary>
	''' Formats with group separators and the display digit count, without rounding.
	''' </summary>
	Public Overloads Function ToString() As String
		Return mfValue.ToString("n", Me.moDisplayNumberFormat)
	End Function

	''' <summary>
	''' Rounds to the nearest multiple of miRoundingActual before formatting, and CInt sends a .5
	''' quotient to the even integer. For example, 12.5 with step 5 gives 2.5, then 2, then 10,
	''' while 13 gives 2.6, then 3, then 15.
	''' </summary>
	Public Overloads Function ToString(ByVal abUseRounding As Boolean) As String
		Dim lfValue As Single
		If abUseRounding = True And Me.miRoundingActual > 0 Then
			lfValue = CInt(Me.mfValue / Me.miRoundingActual) * Me.miRoundingActual
		Else
			lfValue = Me.mfValue
		End If

		Return lfValue.ToString("n", Me.moDisplayNumberFormat)
	End Function

#End Region

End Class
