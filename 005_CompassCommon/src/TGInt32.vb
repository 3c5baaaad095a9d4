' Holds one Int32 property read from an XML Property element, which can carry a range, units, a
' rounding step and a link to a named definition. The constructor runs LoadStructure before
' LoadValue, and LoadStructure settles the rounding used for display after the units are known.
' Save writes back both the value and the current unit code. Display either shows the name of the
' matching definition item or a formatted number, optionally snapped to the rounding step.
Imports System.Xml

''' <summary>
''' Container of Int32 Property.
''' </summary>
Public NotInheritable Class TGInt32
  Inherits IPropertyUnits

#Region " Instance "

#Region " Attributes "

  ''' <summary>
  ''' The minimum value the actual value takes on
  ''' </summary>
  Private miMin As Integer
  ''' <summary>
  ''' The maximum value the actual value takes on
  ''' </summary>
  Private miMax As Integer

  Private miValue As Integer

  ''' <summary>
  ''' Rounding given in the structure; zero when none was given.
  ''' </summary>
  Private miRoundingRequested As Integer
  ''' <summary>
  ''' Rounding used when displaying the value.
  ''' </summary>
  Private miRoundingActual As Integer

#End Region

#Region " Constructors "

  Friend Sub New(ByVal aoNode As XmlNode)
    MyBase.miDataType = TypeCode.Int32

    LoadStructure(aoNode)

    LoadValue(aoNode)

  End Sub

#End Region

#Region " Properties "

  Public ReadOnly Property DefinitionID() As Enumerations.eDefinitions
    Get
      Return miDefinitionID

    End Get

  End Property

  ''' <summary>
  ''' The Definitions table is loaded on first use; GetItem scans for the item whose Value equals
  ''' miValue and yields Nothing when none matches.
  ''' </summary>
  Public ReadOnly Property DefinitionItem() As DefinitionItem
    Get
      Return Definitions.Item(miDefinitionID).GetItem(miValue)

    End Get

  End Property

#End Region

#Region " Methods "

  Public Function GetMin() As Integer
    Return miMin

  End Function

  Public Function GetMax() As Integer
    Return miMax

  End Function

  Public Function GetValue() As Integer
    Return miValue

  End Function

#Region " Load/Parse/Save "

  Private Sub LoadStructure(ByVal aoNode As XmlNode)
    Dim lsUnitList() As String
    Dim liCount As Integer

    With aoNode
      MyBase.miID = CInt(.SelectSingleNode("@ID").InnerText)

      MyBase.mbHasRange = _
        CBool(.SelectSingleNode("@HasRange").InnerText)

      MyBase.mbHasUnits = _
        CBool(.SelectSingleNode("@HasUnits").InnerText)

      MyBase.msName = .SelectSingleNode("@Name").InnerText

      If .SelectSingleNode("@DefinitionID").InnerText.Length > 0 Then
        MyBase.miDefinitionID = _
          CType( _
            CInt( _
              .SelectSingleNode("@DefinitionID").InnerText), _
            Enumerations.eDefinitions)
      End If

      If .SelectSingleNode("@StringID").InnerText.Length > 0 Then
        MyBase.miStringID = _
          CInt( _
            .SelectSingleNode("@StringID").InnerText)
      End If

      ' The Min and Max child elements are read only when HasRange is set; otherwise both stay 0.
      If MyBase.mbHasRange Then
        miMin = CInt(.SelectSingleNode("Min").InnerText)
        miMax = CInt(.SelectSingleNode("Max").InnerText)
      End If

      ' Rounding is the only attribute here allowed to be absent; the others must exist or reading
      ' their text fails.
      If Not .SelectSingleNode("@Rounding") Is Nothing Then
        miRoundingRequested = _
          CInt(.SelectSingleNode("@Rounding").InnerText)
      End If

      ' Each unit attribute holds a numeric eUnit code resolved through UnitConversion; Range and
      ' List may be empty, in which case moRangeUnit or moUnitList stays Nothing.
      If MyBase.mbHasUnits Then
        MyBase.moUnit = _
          LORDATIX.Units.UnitConversion.Unit( _
            CType(CInt(.SelectSingleNode("Units/@Current").InnerText), _
              LORDATIX.Units.eUnit))

        MyBase.moDefaultUnit = _
          LORDATIX.Units.UnitConversion.Unit( _
            CType(CInt(.SelectSingleNode("Units/@Default").InnerText), _
              LORDATIX.Units.eUnit))

        MyBase.moDefaultMetricUnit = _
          LORDATIX.Units.UnitConversion.Unit( _
            CType(CInt(.SelectSingleNode("Units/@DefaultMetric").InnerText), _
              LORDATIX.Units.eUnit))

        MyBase.moDefaultUSCSUnit = _
          LORDATIX.Units.UnitConversion.Unit( _
            CType(CInt(.SelectSingleNode("Units/@DefaultUSCS").InnerText), _
              LORDATIX.Units.eUnit))

        If .SelectSingleNode("Units/@Range").InnerText.Length > 0 Then
          MyBase.moRangeUnit = _
            LORDATIX.Units.UnitConversion.Unit( _
              CType(CInt(.SelectSingleNode("Units/@Range").InnerText), _
                LORDATIX.Units.eUnit))
        End If

        If .SelectSingleNode("Units/@List").InnerText.Length > 0 Then
          ' The list is comma-separated codes, so two codes joined by one comma give a two-element
          ' unit array.
          lsUnitList = .SelectSingleNode("Units/@List").InnerText.Split(","c)

          ReDim MyBase.moUnitList(lsUnitList.GetUpperBound(0))

          For liCount = 0 To lsUnitList.GetUpperBound(0)
            MyBase.moUnitList(liCount) = _
              LORDATIX.Units.UnitConversion.Unit( _
                CType(CInt(lsUnitList(liCount)), LORDATIX.Units.eUnit))

          Next liCount
        End If
      End If

      ' An explicit rounding wins; otherwise the current unit's rounding is used, and without
      ' units it stays 0, which ToString(True) treats as no rounding.
      If miRoundingRequested = 0 Then
        If MyBase.mbHasUnits Then
          miRoundingActual = MyBase.moUnit.Rounding
        End If

      Else
        miRoundingActual = miRoundingRequested

      End If
    End With
  End Sub

  ''' <summary>
  ''' An empty Value element keeps the value at 0.
  ''' </summary>
  Private Sub LoadValue(ByVal aoNode As XmlNode)
    If aoNode.SelectSingleNode("Value").InnerText.Length > 0 Then
      miValue = CInt(aoNode.SelectSingleNode("Value").InnerText)

    End If

  End Sub

  Friend Overrides Sub Save(ByVal aoParentNode As XmlNode)
    Dim loNode As XmlNode = _
      aoParentNode.SelectSingleNode("Property[@ID=" & _
        CStr(MyBase.miID) & "]")

    ' The unit is stored as its numeric ID so the next load of Units/@Current restores the same
    ' unit.
    loNode.SelectSingleNode("Value").InnerText = CStr(miValue)

    If MyBase.mbHasUnits Then
      loNode.SelectSingleNode("Units/@Current").InnerText = _
        CInt(MyBase.moUnit.ID).ToString

    End If

  End Sub

#End Region

  Public Sub SetValue(ByVal Value As Integer)
    miValue = Value

  End Sub

  Public Overloads Function ToString() As String
    ' A property linked to a definition shows the matching item's name instead of the number;
    ' eDefinitions.None is 0, the default when no DefinitionID was given.
    If miDefinitionID <> Enumerations.eDefinitions.None Then
      Return Definitions.Item(miDefinitionID).GetItem(miValue).ToString

    End If

    ' Whole numbers show no decimals, with grouping as set by DigitGrouping.
    moDisplayNumberFormat.NumberDecimalDigits = 0

    Return miValue.ToString("n", moDisplayNumberFormat)

  End Function

  ''' <summary>
  ''' When abUseRounding is True, shows the value as the nearest multiple of the rounding step.
  ''' With value 1234 and rounding 5: CInt(246.8) = 247, and 247 * 5 gives "1,235".
  ''' </summary>
  Public Overloads Function ToString(ByVal abUseRounding As Boolean) As String
    Dim lfValue As Single

    If miRoundingActual = 0 OrElse Not abUseRounding Then
      lfValue = miValue

    Else
      ' CInt rounds halves to even, so value 1225 with step 10 gives 122.5, then 122, and the
      ' result 1220.
      lfValue = CInt(miValue * 1.0F / miRoundingActual) * miRoundingActual

    End If

    Return lfValue.ToString("n", moDisplayNumberFormat)

  End Function

#End Region

#End Region

End Class
