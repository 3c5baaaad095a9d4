' Builds a keyed collection of typed property objects from a list of XML property nodes, picking
' the concrete class from each node's DataType and IsArray attributes and keying it by the ID that
' object read from its own node. Lookups, saving and bulk settings all go through the stored
' objects: Save asks each one to write itself back into its matching node, while DigitGrouping and
' SetUnitSystem pass one setting on to the numeric and unit-bearing properties.
Imports System.Windows.Forms
Imports System.Xml

Public NotInheritable Class Properties
  Inherits System.Collections.Specialized.NameObjectCollectionBase

#Region " Instance "

#Region " Attributes "

#Region " [ ] (Item) "

  ''' <summary>
  ''' The key is the decimal string of the ID, the same form the constructor uses when adding, so
  ''' Item(12) finds the property stored under "12"; NameObjectCollectionBase returns Nothing for a
  ''' key it does not hold.
  ''' </summary>
  Default Public ReadOnly Property [Item](ByVal aiID As Integer) _
    As IProperty
    Get
      Return CType( _
        MyBase.BaseGet(aiID.ToString), _
          IProperty)

    End Get

  End Property

#End Region

#End Region

#Region " Constructors "

  ''' <summary>
  ''' Every node must carry IsArray and DataType attributes; DataType holds the numeric value of
  ''' System.TypeCode, so "13" with IsArray "True" selects TGSingleArray and "9" with IsArray
  ''' "False" selects TGInt32.
  ''' </summary>
  Public Sub New(ByVal aoNodeList As XmlNodeList)
    Dim lbIsArray As Boolean
    Dim liCurrKey As Integer
    Dim liDataType As TypeCode
    Dim loProperty As IProperty
    Dim loXmlPropertyNode As XmlNode

    For Each loXmlPropertyNode In aoNodeList

      ' CBool accepts the text "True"/"False" as well as numeric text, where any non-zero value
      ' counts as True.
      lbIsArray = _
        CBool(loXmlPropertyNode.SelectSingleNode("@IsArray").InnerText)

      liDataType = _
        CType(CInt(loXmlPropertyNode.SelectSingleNode( _
          "@DataType").InnerText), TypeCode)

      ' The class is chosen by the pair of data type and array flag; Boolean, DateTime and Double
      ' have only a single-value class here.
      Select Case liDataType

        Case TypeCode.Boolean
          If lbIsArray = False Then
            loProperty = New TGBoolean(loXmlPropertyNode)

          End If

        Case TypeCode.DateTime
          If lbIsArray = False Then
            loProperty = New TGDateTime(loXmlPropertyNode)

          End If

        Case TypeCode.Double
          If lbIsArray = False Then
            loProperty = New TGDouble(loXmlPropertyNode)

          End If

        Case TypeCode.Int32
          If lbIsArray = True Then
            loProperty = New TGInt32Array(loXmlPropertyNode)

          Else
            loProperty = New TGInt32(loXmlPropertyNode)

          End If

        Case TypeCode.Single
          If lbIsArray = True Then
            loProperty = New TGSingleArray(loXmlPropertyNode)

          Else
            loProperty = New TGSingle(loXmlPropertyNode)

          End If

        Case TypeCode.String
          If lbIsArray = True Then
            loProperty = New TGStringArray(loXmlPropertyNode)

          Else
            loProperty = New TGString(loXmlPropertyNode)

          End If

        Case Else
          MessageBox.Show(liDataType.ToString)

      End Select

      ' The ID is read back from the new object rather than from the node, so the key always
      ' matches whatever LoadStructure parsed.
      liCurrKey = loProperty.ID
      MyBase.BaseAdd(liCurrKey.ToString, loProperty)
    Next loXmlPropertyNode 'aoNodeList

  End Sub

#End Region

#Region " Methods "

#Region " Access "

  ''' <summary>
  ''' BaseGetAllValues returns the stored objects in the order they were added, which is node order.
  ''' </summary>
  Public ReadOnly Property Values() As ICollection
    Get
      Return MyBase.BaseGetAllValues

    End Get

  End Property

#End Region

  Friend Sub Clear()
    MyBase.BaseClear()

  End Sub

#Region " Load / Save "

  ''' <summary>
  ''' Each property finds its own Property element by ID under aoParentNode and overwrites only its
  ''' values there, so the parent must already hold one node per property; the result is True
  ''' whatever happens.
  ''' </summary>
  Public Function Save(ByVal aoParentNode As XmlNode) As Boolean
    Dim loProp As IProperty
    For Each loProp In MyBase.BaseGetAllValues
      loProp.Save(aoParentNode)
    Next
    Return True
  End Function

#End Region

#End Region
#End Region

#Region " Properties "

#Region " Write-only "

#Region " DigitGrouping "

  ''' <summary>
  ''' Sets the Digit Grouping property for all child properties
  ''' </summary>
  Public WriteOnly Property DigitGrouping() As Boolean
    Set(ByVal Value As Boolean)
      Dim loProp As IProperty
      For Each loProp In MyBase.BaseGetAllValues
        ' Only numeric types reach the cast, because the display number format with its group
        ' separator lives on IPropertyUnits.
        If loProp.DataType = TypeCode.Single OrElse _
            loProp.DataType = TypeCode.Int32 OrElse _
            loProp.DataType = TypeCode.Double Then

          CType(loProp, IPropertyUnits).DigitGrouping = Value

        End If
      Next 'loProp
    End Set

  End Property
#End Region

#End Region


#End Region

#Region " SetUnitSystem "

  ''' <summary>
  ''' Sets all properties to a Unit of the given unit system
  ''' </summary>
  ''' <param name="abMetric">True for metric, False for USCS</param>
  Public Sub SetUnitSystem(ByVal abMetric As Boolean)

    Dim loProp As IProperty
    Dim loSingleArrayProp As TGSingleArray
    Dim loSingleProp As TGSingle

    ' Only Single properties that have units are switched; a property is changed only when its
    ' current unit's Metric flag differs from the request. For example, abMetric True on a
    ' property whose unit is USCS moves it to DefaultMetricUnit, and one already metric is left
    ' alone.
    For Each loProp In MyBase.BaseGetAllValues
      If loProp.HasUnits = True And _
          loProp.DataType = TypeCode.Single Then

        ' Convert to metric
        If loProp.IsArray = True Then
          loSingleArrayProp = CType(loProp, TGSingleArray)

          If abMetric <> (loSingleArrayProp.Unit.Metric) Then
            If abMetric = True Then
              loSingleArrayProp.SetUnit( _
                loSingleArrayProp.DefaultMetricUnit, True)

            Else 'abMetric = False
              loSingleArrayProp.SetUnit( _
                loSingleArrayProp.DefaultUSCSUnit, True)

            End If
          End If 'abMetric <> (loSingleArrayProp.Unit.Metric)

        Else
          loSingleProp = CType(loProp, TGSingle)

          If abMetric <> (loSingleProp.Unit.Metric) Then
            If abMetric = True Then
              loSingleProp.SetUnit( _
                loSingleProp.DefaultMetricUnit, True)

            Else 'abMetric = False
              loSingleProp.SetUnit( _
                loSingleProp.DefaultUSCSUnit, True)

            End If
          End If 'abMetric <> (loSingleProp.Unit.Metric)
        End If 'loProp.IsArray

      End If 'loProp.HasUnits = True And _
    Next 'loProp

  End Sub

#End Region

End Class
