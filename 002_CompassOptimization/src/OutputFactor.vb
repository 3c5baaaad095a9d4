' Wraps one output factor's property set, read either from a saved XML node or built from an input
' factor and a blank template. It exposes the factor's value, type and factor key as typed
' properties. Unit system, digit grouping and saving are passed straight to the underlying
' property collection.
Imports System.Xml

Friend NotInheritable Class OutputFactor
    Private moProperties As Common.Properties

    Private Enum eProperty As Integer
        Value = 1
        Type
        FactorKey
    End Enum

    Friend ReadOnly Property Value() As Common.TGSingle
        Get
            Value = DirectCast(Item(eProperty.Value), Common.TGSingle)
        End Get
    End Property

    Friend ReadOnly Property Type() As Common.TGInt32
        Get
            Type = DirectCast(Item(eProperty.Type), Common.TGInt32)
        End Get
    End Property

    Friend ReadOnly Property FactorKey() As Common.TGString
        Get
            FactorKey = DirectCast(Item(eProperty.FactorKey), Common.TGString)
        End Get
    End Property

    Private ReadOnly Property Item(ByVal aiID As eProperty) As Common.IProperty
        Get
            Return moProperties.Item(aiID)
        End Get
    End Property

    Friend Sub New(ByVal aoNode As XmlNode)
        moProperties = New Common.Properties(aoNode.SelectNodes("Property"))
    End Sub

    Friend Sub New(ByVal aoFactor As InputFactor)
        Dim leType As eFactorType = aoFactor.Type.GetValue

        ' Copies the properties of the blank OutputFactor template whose type property equals the
        ' input's type, then stamps the key and type onto them. For example, a factor of type 3
        ' loads the template whose ID 2 property has Value 3.
        moProperties = New Common.Properties(goXMLBlank.SelectNodes("Blank/OutputFactor[Property[@ID=2]/Value=" & CStr(CInt(leType)) & "]/Property"))
        FactorKey.SetValue(aoFactor.Key)
        Type.SetValue(CInt(leType))
        ' Value takes the fixed value's unit only when that value has units, so a unitless factor
        ' keeps the template's unit.
        If CType(aoFactor.FixedValue, Common.IProperty).HasUnits Then
            Value.SetUnit(CType(aoFactor.FixedValue, Common.IPropertyUnits).Unit, False)
        End If
    End Sub

    Friend WriteOnly Property DigitGrouping() As Boolean
        Set(ByVal value As Boolean)
            moProperties.DigitGrouping = value
        End Set
    End Property

    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
        moProperties.SetUnitSystem(abMetric)
    End Sub

    Friend Sub Save(ByVal aoNode As XmlNode)
        moProperties.Save(aoNode)
    End Sub
End Class
