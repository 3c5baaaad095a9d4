' Holds an array of single-precision values for one XML property, with optional range, rounding,
' display digits and unit of measure. Construction reads the structure first, which fixes the
' effective rounding step and decimal digits, and then reads the Array/Item values. The unit-aware
' getters and setters convert between a caller's unit and moUnit, while the range bounds are
' converted from the range unit on read. Every method that replaces mfValues also updates
' miArraySize, and Save rebuilds the Item list from that count.
Option Explicit On
Option Strict On

Imports LORDATIX.Units
Imports LORDATIX.Units.UnitConversion

Public NotInheritable Class TGSingleArray
	Inherits IPropertyUnits

	''' <summary>
	''' Range bounds, which GetMin and GetMax read as being in RangeUnit and convert to the current
	''' unit.
	''' </summary>
	Private mfMin As Single
	Private mfMax As Single

	Private miArraySize As Int32 = 0

	Private miDecimalDigits As Int32 = -1
	Private miRoundingRequested As Int32
	''' <summary>
	''' The rounding step ToString actually uses; 0 means no rounding.
	''' </summary>
	Private miRoundingActual As Int32
	Private mfValues() As Single

#Region " Constructors/Destructors "

	Friend Sub New(ByVal aoNode As Xml.XmlNode)
		MyBase.New()
		Me.miDataType = TypeCode.Single
		Me.mbIsArray = True

		LoadStructure(aoNode)
		LoadValues(aoNode)

	End Sub

#End Region

#Region " Public Methods (all Read Only, except for array size) "

	Public Function GetArraySize() As Int32
		Return Me.miArraySize
	End Function

	''' <summary>
	''' Converts mfMin from RangeUnit to the current Unit. If ConvertUnit reports failure, the
	''' function falls through and returns 0.
	''' </summary>
	Public Function GetMin() As Single
		Dim lfValue As Single

		If ConvertUnit(Me.mfMin, lfValue, Me.RangeUnit, Unit) = True Then
			Return lfValue
		End If
	End Function

	Public Function GetMax() As Single
		Dim lfValue As Single

		If ConvertUnit(Me.mfMax, lfValue, Me.RangeUnit, Unit) = True Then
			Return lfValue
		End If
	End Function

	Public Function GetValue(ByVal Index As Int32) As Single
		Return Me.mfValues(Index)
	End Function

	''' <summary>
	''' Converts one element to aiUnitID without changing storage, and returns 0 if conversion
	''' fails.
	''' </summary>
	Public Function GetValue(ByVal Index As Int32, ByVal aiUnitID As eUnit) As Single
		Dim lfValue As Single
		If ConvertUnit(Me.mfValues(Index), lfValue, Me.moUnit.ID, aiUnitID) = True Then
			Return lfValue
		End If
	End Function

	''' <summary>
	''' Returns the internal array, not a copy.
	''' </summary>
	Public Function GetValues() As Single()
		Return Me.mfValues
	End Function

	''' <summary>
	''' Converts all values into a new array. If ConvertUnitArray fails, the internal array itself
	''' is returned unconverted.
	''' </summary>
	Public Function GetValues(ByVal aiUnitID As eUnit) As Single()
		Dim lafValues(Me.mfValues.GetUpperBound(0)) As Single
		If ConvertUnitArray(mfValues, lafValues, Me.moUnit, aiUnitID, True) = True Then
			Return lafValues
		Else
			Return mfValues
		End If
	End Function

	Friend Function GetValues(ByVal aoUnit As Unit) As Single()
		Return GetValues(aoUnit.ID)
	End Function

#End Region

#Region " Loading and Saving "

	Private Sub LoadStructure(ByVal aoNode As Xml.XmlNode)

		With aoNode

			Me.miID = CInt(.SelectSingleNode("@ID").InnerText)
      Me.mbHasRange = CBool(.SelectSingleNode("@HasRange").InnerText)
      Me.mbHasUnits = CBool(.SelectSingleNode("@HasUnits").InnerText)
      Me.msName = .SelectSingleNode("@Name").InnerText

      If Me.mbHasRange = True Then
        Me.mfMin = CSng(.SelectSingleNode("Min").InnerText)
        Me.mfMax = CSng(.SelectSingleNode("Max").InnerText)
      End If

      If .SelectSingleNode("@DefinitionID").InnerText.Length > 0 Then
        Me.miDefinitionID = CType(.SelectSingleNode("@DefinitionID").InnerText, Enumerations.eDefinitions)
      End If

      If .SelectSingleNode("@StringID").InnerText.Length > 0 Then
				Me.miStringID = CInt(.SelectSingleNode("@StringID").InnerText)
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
				' @List holds comma-separated unit IDs, so N entries fill moUnitList indices 0
				' through N-1.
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

			' This must follow the unit loading above. Without @Rounding, the step comes from
			' moUnit, and it stays 0 when there are no units.
			If Me.miRoundingRequested = 0 Then
				If Me.mbHasUnits = True Then
					Me.miRoundingActual = Me.moUnit.Rounding
				End If
			Else
				Me.miRoundingActual = Me.miRoundingRequested
			End If

			' An explicit @DecimalDigits fixes the display digits; otherwise the current unit's
			' digits are used.
			If Me.miDecimalDigits = -1 Then
				If Me.mbHasUnits = True Then
					Me.moDisplayNumberFormat.NumberDecimalDigits = Me.moUnit.DecimalDigits
				End If
			Else
				Me.moDisplayNumberFormat.NumberDecimalDigits = Me.miDecimalDigits
			End If

		End With

	End Sub

	Private Sub LoadValues(ByVal aoNode As Xml.XmlNode)
		Dim laoList As Xml.XmlNodeList
		Dim i As Int32

		' Each Item is parsed with IONumberFormat, matching what Save writes. No items gives an
		' empty array through ReDim of index -1.
		laoList = aoNode.SelectNodes("Array/Item")

		With laoList
			Me.miArraySize = .Count
			ReDim Me.mfValues(Me.miArraySize - 1)
			For i = 0 To Me.miArraySize - 1
				Me.mfValues(i) = Single.Parse(.Item(i).InnerText, IONumberFormat)
			Next
		End With

	End Sub

	Friend Overrides Sub Save(ByVal aoParentNode As Xml.XmlNode)
		Dim lo As Xml.XmlNode
		Dim i As Int32

		' The Property element with this ID and its Array child must already exist.
		lo = aoParentNode.SelectSingleNode("Property[@ID=" & CStr(Me.miID) & "]")

		' The constructor sets mbIsArray to True. When it holds, RemoveAll clears Array and then
		' one Item per value is appended in index order.
		If Me.mbIsArray = True Then
			lo.SelectSingleNode("Array").RemoveAll()
			Dim lo2 As Xml.XmlNode
			For i = 0 To Me.miArraySize - 1
				lo2 = aoParentNode.OwnerDocument.CreateElement("Item")
				lo2.InnerText = mfValues(i).ToString(IONumberFormat)
				lo.SelectSingleNode("Array").AppendChild(lo2)
			Next
		End If

		If Me.mbHasUnits = True Then
			lo.SelectSingleNode("Units/@Current").InnerText = CInt(Me.moUnit.ID).ToString
		End If

	End Sub

#End Region

#Region " Public Methods (Writable) "

	''' <summary>
	''' Sets the count and storage together. With abPreserve, existing values up to the new length
	''' are kept; otherwise every value becomes 0. Zero gives an empty array rather than Nothing.
	''' </summary>
	Public Sub SetArraySize(ByVal Value As Int32, Optional ByVal abPreserve As Boolean = False)
		Me.miArraySize = Value
		If abPreserve Then
			ReDim Preserve Me.mfValues(Value - 1)
		Else
			ReDim Me.mfValues(Value - 1)
		End If
	End Sub

	''' <summary>
	''' Converts using the old moUnit into a new buffer and swaps it in only if ConvertUnitArray
	''' succeeds, so a failure leaves the values untouched while the unit still changes. Conversion
	''' is skipped for an empty array.
	''' </summary>
	Public Overloads Sub SetUnit(ByVal Value As eUnit, ByVal abConvert As Boolean)

		If abConvert = True AndAlso Me.miArraySize > 0 Then
			Dim laf(Me.miArraySize - 1) As Single
			If ConvertUnitArray(Me.mfValues, laf, Me.moUnit, Value, True) = True Then
				Me.mfValues = laf
			End If
		End If

		Me.moUnit = UnitConversion.[Unit](Value)

		' Display digits and rounding follow the new unit only where no explicit attribute has
		' fixed them.
		If Me.miDecimalDigits = -1 Then
			moDisplayNumberFormat.NumberDecimalDigits = Me.moUnit.DecimalDigits
		End If

		If Me.miRoundingRequested = 0 Then
			Me.miRoundingActual = Me.moUnit.Rounding
		End If

	End Sub

	Public Overloads Sub SetUnit(ByVal Value As Unit, ByVal abConvert As Boolean)
		SetUnit(Value.ID, abConvert)
	End Sub

	Public Overloads Sub SetValue(ByVal Value As Single, ByVal Index As Int32)
		Me.mfValues(Index) = Value
	End Sub

	''' <summary>
	''' Converts Value from aiUnit into the current unit before storing it at Index; if conversion
	''' fails, the element is left as it was.
	''' </summary>
	Public Overloads Sub SetValue(ByVal Value As Single, ByVal Index As Int32, ByVal aiUnit As eUnit)
		Dim lfValue As Single

		If Me.mbHasUnits = True Then
			If UnitConversion.ConvertUnit(Value, lfValue, aiUnit, Me.moUnit) = True Then
				Me.mfValues(Index) = lfValue
			End If
		Else
			Me.mfValues(Index) = Value
		End If
	End Sub

	''' <summary>
	''' Copies the caller's array, so later changes to Values do not affect this property.
	''' </summary>
	Public Overloads Sub SetValues(ByVal Values() As Single)
		Me.miArraySize = Values.Length
		ReDim Me.mfValues(Me.miArraySize - 1)
		Values.CopyTo(Me.mfValues, 0)
	End Sub

	''' <summary>
	''' Values are converted from aiUnit into the current Unit and written straight into a freshly
	''' sized mfValues, and the count is taken from Values.
	''' </summary>
	Public Overloads Sub SetValues(ByVal Values() As Single, ByVal aiUnit As eUnit)
		ReDim Me.mfValues(Values.GetUpperBound(0))
		If ConvertUnitArray(Values, Me.mfValues, aiUnit, Me.Unit, True) = True Then
		End If
		Me.miArraySize = Values.Length
	End Sub

	''' <summary>
	''' Formats without rounding, using the display digit count and group separators.
	''' </summary>
	Public Overloads Function ToString(ByVal Index As Int32) As String
		Return Me.mfValues(Index).ToString("n", Me.moDisplayNumberFormat)
	End Function

	Public Overloads Function ToString(ByVal Index As Int32, ByVal abUseRounding As Boolean) As String
		Dim lfv As Single

		' Rounding applies only when it is asked for and the step is non-zero. For example, 7.4
		' with step 2 gives 3.7, then 4, then 8; a .5 quotient rounds to even, so 5 with step 2
		' gives 2.5, then 2, then 4.
		If Me.miRoundingActual = 0 OrElse abUseRounding = False Then
			lfv = Me.mfValues(Index)
		Else
			lfv = CInt(Me.mfValues(Index) / Me.miRoundingActual) * Me.miRoundingActual
		End If

		Return lfv.ToString("n", Me.moDisplayNumberFormat)
	End Function

#End Region

End Class
