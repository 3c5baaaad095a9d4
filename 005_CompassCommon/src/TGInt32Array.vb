' Holds a named array of 32-bit integers that is read from an XML property element and written
' back into it. The XML constructor runs LoadStructure before LoadValues, which fills the ID,
' flags, name and units that Save later uses to find and refresh its Property element. miArraySize
' is kept beside miValues and bounds every loop, so the setters update both together. Units are
' loaded and the current unit ID is saved, but the integer values themselves are never converted
' between units.
Option Explicit On
Option Strict On

Imports LORDATIX.Units

Public NotInheritable Class TGInt32Array
	Inherits IPropertyUnits

	''' <summary>
	''' Count of stored items. IndexOf and Save rely on it rather than on miValues, which is Nothing
	''' after SetArraySize(0) or SetValues(Nothing).
	''' </summary>
	Private miArraySize As Int32 = 0

	Private miRoundingRequested As Int32
	Private miRoundingActual As Int32
	Private miValues() As Int32


#Region " Constructors/Destructors "

	''' <summary>
	''' Without XML input, miValues stays Nothing until SetArraySize or SetValues is called, so
	''' indexed access fails before then.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Me.miDataType = TypeCode.Int32
		Me.mbIsArray = True
	End Sub

	Friend Sub New(ByVal aoNode As Xml.XmlNode)
		MyBase.New()
		Me.miDataType = TypeCode.Int32
		Me.mbIsArray = True

    ' Structure must load first, because it sets miID and mbHasUnits, which Save needs later; the
    ' values come from the Array/Item children.
    LoadStructure(aoNode)
    LoadValues(aoNode)

	End Sub

#End Region

#Region " Public Methods (all read only) "

	Public Function GetArraySize() As Int32
		Return Me.miArraySize
	End Function

	Public Function GetValue(ByVal Index As Int32) As Int32
		Return Me.miValues(Index)
	End Function

	''' <summary>
	''' Returns the internal array itself, not a copy, so changes the caller makes to it change this
	''' property's stored values.
	''' </summary>
	Public Function GetValues() As Int32()
		Return Me.miValues
	End Function

	Public Function IndexOf(ByVal aiValue As Int32) As Int32
		' Checked first because the array may be Nothing when the size is zero. Otherwise
		' Array.IndexOf gives the first matching index, or -1 when there is no match.
		If miArraySize = 0 Then
			Return -1
		Else
			Return Array.IndexOf(miValues, aiValue)
		End If
	End Function

#End Region

#Region " Loading and Saving "

	Private Sub LoadStructure(ByVal aoNode As Xml.XmlNode)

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

			If Not .SelectSingleNode("@Rounding") Is Nothing Then
				Me.miRoundingRequested = CInt(.SelectSingleNode("@Rounding").InnerText)
			End If

			' With units, the four unit attributes below are required integer IDs resolved through
			' UnitConversion.Unit, while @Range and @List may be empty.
			If Me.mbHasUnits = True Then
        Me.moUnit = UnitConversion.[Unit](CType(CInt(.SelectSingleNode("Units/@Current").InnerText), eUnit))
        Me.moDefaultUnit = UnitConversion.[Unit](CType(CInt(.SelectSingleNode("Units/@Default").InnerText), eUnit))
        Me.moDefaultMetricUnit = UnitConversion.[Unit](CType(CInt(.SelectSingleNode("Units/@DefaultMetric").InnerText), eUnit))
        Me.moDefaultUSCSUnit = UnitConversion.[Unit](CType(CInt(.SelectSingleNode("Units/@DefaultUSCS").InnerText), eUnit))
        If .SelectSingleNode("Units/@Range").InnerText.Length > 0 Then
          Me.moRangeUnit = UnitConversion.[Unit](CType(CInt(.SelectSingleNode("Units/@Range").InnerText), eUnit))
        End If
				' @List is a comma-separated list of unit IDs, so a text of "3,7" splits into two
				' entries and fills moUnitList(0) and moUnitList(1).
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

		End With

	End Sub

	Private Sub LoadValues(ByVal aoNode As Xml.XmlNode)
		Dim laoList As Xml.XmlNodeList
		Dim i As Int32

		' Items are taken in document order. With zero items, ReDim of index -1 yields an empty
		' array, not Nothing.
		laoList = aoNode.SelectNodes("Array/Item")

		With laoList
			Me.miArraySize = .Count
      ReDim Me.miValues(Me.miArraySize - 1)
      For i = 0 To Me.miArraySize - 1
        Me.miValues(i) = CInt(.Item(i).InnerText)
      Next
		End With

	End Sub

	''' <summary>
	''' Updates the existing document rather than creating the property: the Property element with
	''' this miID and its Array child must already exist under aoParentNode.
	''' </summary>
	Friend Overrides Sub Save(ByVal aoParentNode As Xml.XmlNode)
		Dim lo, lo2 As Xml.XmlNode
		Dim i As Int32

		lo = aoParentNode.SelectSingleNode("Property[@ID=" & CStr(Me.miID) & "]")

		' RemoveAll clears every child and attribute of Array, and then one Item element per
		' stored value is appended in index order.
		lo.SelectSingleNode("Array").RemoveAll()
		For i = 0 To Me.miArraySize - 1
			lo2 = aoParentNode.OwnerDocument.CreateElement("Item")
			lo2.InnerText = CStr(Me.miValues(i))
			lo.SelectSingleNode("Array").AppendChild(lo2)
		Next

		' Only the current unit ID is written back; the other unit settings stay as they are in
		' the document.
		If Me.mbHasUnits = True Then
			lo.SelectSingleNode("Units/@Current").InnerText = CInt(Me.moUnit.ID).ToString
		End If

	End Sub

#End Region

#Region " Public Methods (writable) "

	''' <summary>
	''' Resizes storage and the count together. Zero sets the array to Nothing; with abPreserve,
	''' existing items up to the new size are kept, and otherwise every item resets to 0.
	''' </summary>
	Public Sub SetArraySize(ByVal Value As Int32, Optional ByVal abPreserve As Boolean = False)
		Me.miArraySize = Value
		If Value = 0 Then
			Me.miValues = Nothing
		ElseIf abPreserve = True Then
        ReDim Preserve Me.miValues(Value - 1)
      Else
        ReDim Me.miValues(Value - 1)
      End If
	End Sub

	Public Sub SetValue(ByVal Value As Int32, ByVal Index As Int32)
		Me.miValues(Index) = Value
	End Sub

	''' <summary>
	''' Keeps the caller's array by reference and takes its length as the size; passing Nothing
	''' empties the property.
	''' </summary>
	Public Sub SetValues(ByVal Values() As Int32)
		If Values Is Nothing Then
			Me.miValues = Nothing
			Me.miArraySize = 0
		Else
			Me.miValues = Values
			Me.miArraySize = Values.Length
		End If
	End Sub

	Public Overloads Function ToString(ByVal Index As Int32) As String
		' Sets decimal digits to 0 on the shared display format, which also affects any later
		' formatting that uses it. The "n" format adds group separators, so 12345 shows as 12,345
		' under comma grouping.
		Me.moDisplayNumberFormat.NumberDecimalDigits = 0
		Return Me.miValues(Index).ToString("n", Me.moDisplayNumberFormat)
	End Function

  Public Overloads Function ToString(ByVal Index As Int32, ByVal abUseRounding As Boolean) As String
    Dim lfv As Single

    ' The non-zero branch rounds to the nearest multiple of miRoundingActual, with CInt rounding
    ' the quotient: for example, 1232 with step 5 gives 246.4, then 246, then 1230.
    If Me.miRoundingActual = 0 Then
      lfv = Me.miValues(Index)
    Else
      lfv = CInt(CSng(Me.miValues(Index)) / Me.miRoundingActual) * Me.miRoundingActual
    End If

    Return lfv.ToString("n", Me.moDisplayNumberFormat)
  End Function

#End Region

End Class
