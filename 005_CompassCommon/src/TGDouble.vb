' Holds one Double property read from an XML Property element, with flags for range and units plus
' optional definition and string-table IDs. The value is read and written in a fixed
' invariant-style format so stored files do not depend on the user's culture, while ToString
' formats it for display in the current culture.
Imports System.Xml

''' <summary>
''' Container of Double Property.
''' </summary>
Public NotInheritable Class TGDouble
  Inherits IPropertyUnits

#Region " Instance "

#Region " Attributes "

  ''' <summary>
  ''' The minimum value the actual value takes on
  ''' </summary>
  Private mfMin As Double
  ''' <summary>
  ''' The maximum value the actual value takes on
  ''' </summary>
  Private mfMax As Double

  Private mfValue As Double

#End Region

#Region " Constructors "

  ''' <summary>
  ''' The data type is set before loading, and the structure is loaded before the value.
  ''' </summary>
  Friend Sub New(ByVal aoNode As XmlNode)
    MyBase.miDataType = TypeCode.Double
    LoadStructure(aoNode)
    LoadValue(aoNode)
  End Sub

#End Region

#Region " Methods "

  Public Function GetValue() As Double
    Return mfValue
  End Function

#Region " Load/Parse/Save "

  ''' <summary>
  ''' Only flags and IDs are read here; no Min, Max or unit elements are parsed for this type.
  ''' </summary>
  Private Sub LoadStructure(ByVal aoNode As XmlNode)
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
    End With
  End Sub

  Private Sub LoadValue( _
      ByVal aoNode As XmlNode)

    If aoNode.SelectSingleNode("Value").InnerText.Length > 0 Then
      ' IONumberFormat fixes the decimal point to "." and the group separator to ",", so "1,234.5"
      ' parses as 1234.5 under any current culture.
      mfValue = _
        Double.Parse( _
          aoNode.SelectSingleNode("Value").InnerText, _
          MyBase.IONumberFormat)

    End If
  End Sub

  Friend Overrides Sub Save(ByVal aoParentNode As XmlNode)

    Dim loNode As XmlNode = _
      aoParentNode.SelectSingleNode("Property[@ID=" & _
        CStr(MyBase.miID) & "]")

    ' Written with the same format as LoadValue so the file round-trips; without a format string
    ' the text has no group separators, e.g. 1234.5 becomes "1234.5".
    loNode.SelectSingleNode("Value").InnerText = _
      mfValue.ToString( _
        MyBase.IONumberFormat)

  End Sub

#End Region

  Public Sub SetValue(ByVal Value As Double)
    mfValue = Value
  End Sub

  ''' <summary>
  ''' With units, the number of decimals comes from the current unit, and grouping follows the
  ''' DigitGrouping setting held in moDisplayNumberFormat.
  ''' </summary>
  Public Overloads Function ToString() As String
    If MyBase.mbHasUnits Then
      moDisplayNumberFormat.NumberDecimalDigits = MyBase.moUnit.DecimalDigits
      Return mfValue.ToString("n", moDisplayNumberFormat)
    End If

    Return mfValue.ToString("n")
  End Function

  ''' <summary>
  ''' Writes into the shared display format, so the decimal count set here stays until another
  ''' ToString call changes it; 1234.567 with 2 shows as "1,234.57" where the culture groups with
  ''' commas.
  ''' </summary>
  Public Overloads Function ToString(ByVal aiDecimalDigits As Integer) As String
    moDisplayNumberFormat.NumberDecimalDigits = aiDecimalDigits
    Return mfValue.ToString("n", moDisplayNumberFormat)
  End Function

#End Region

#End Region

End Class
