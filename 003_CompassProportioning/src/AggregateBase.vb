' Wraps an XML node's Property children in one Properties collection and exposes typed accessors
' keyed by numeric ID. The base class covers IDs 1 to 5, which both aggregate kinds share.
' CoarseAggregate and FineAggregate add their own IDs from 6 upward and read the same inherited
' collection. Save, SetUnitSystem and DigitGrouping hand off to that collection, so a subclass
' needs nothing extra to persist or convert its own values.
Imports Compass.Common
Imports System.Xml

Friend Class AggregateBase

    ''' <summary>
    ''' Members without values count up from 1, so Name is 5; subclass IDs start at 6 to stay clear
    ''' of these keys in the shared collection.
    ''' </summary>
    Private Enum eProperty
        SpecificGravity = 1
        MoistureContent
        Absorption
        BlendProportion
        Name
    End Enum

    ''' <summary>
    ''' Protected so each subclass indexes the same collection the base constructor builds instead
    ''' of keeping its own.
    ''' </summary>
    Protected moProperties As Properties

    ''' <summary>
    ''' The typed properties below return this IProperty as a narrower type, which relies on the
    ''' item stored at each ID actually being that type.
    ''' </summary>
    Private ReadOnly Property [Property](ByVal aiID As eProperty) As IProperty
        Get
            Return moProperties.Item(aiID)
        End Get
    End Property

    Friend ReadOnly Property Absorption() As TGSingle
        Get
            Return [Property](eProperty.Absorption)
        End Get
    End Property

    Friend ReadOnly Property BlendProportion() As TGSingle
        Get
            Return [Property](eProperty.BlendProportion)
        End Get
    End Property

    Friend ReadOnly Property MoistureContent() As TGSingle
        Get
            Return [Property](eProperty.MoistureContent)
        End Get
    End Property

    Friend ReadOnly Property Name() As TGString
        Get
            Return [Property](eProperty.Name)
        End Get
    End Property

    Friend ReadOnly Property SpecificGravity() As TGSingle
        Get
            Return [Property](eProperty.SpecificGravity)
        End Get
    End Property

    Friend Sub New(ByVal aoNode As XmlNode)
        ' SelectNodes("Property") matches only direct children of the node, not deeper
        ' descendants.
        moProperties = New Properties(aoNode.SelectNodes("Property"))
    End Sub

    Friend WriteOnly Property DigitGrouping() As Boolean
        Set(ByVal value As Boolean)
            moProperties.DigitGrouping = value
        End Set
    End Property

    Friend Sub Save(ByVal aoNode As XmlNode)
        moProperties.Save(aoNode)
    End Sub

    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
        moProperties.SetUnitSystem(abMetric)
    End Sub

End Class

Friend NotInheritable Class CoarseAggregate
    Inherits AggregateBase

    ''' <summary>
    ''' Continues from 6 through 9, with UnitWeightSSD as 9.
    ''' </summary>
    Private Enum eProperty
        MaximumSize = 6
        UserDefinedBulkVolume
        EstimateBulkVolume
        UnitWeightSSD
    End Enum

    ''' <summary>
    ''' The base property is private and takes the base enum, so each subclass declares
    ''' its own for its IDs.
    ''' </summary>
    Private ReadOnly Property [Property](ByVal aiID As eProperty) As IProperty
        Get
            Return moProperties.Item(aiID)
        End Get
    End Property

    Friend ReadOnly Property EstimateBulkVolume() As TGBoolean
        Get
            Return [Property](eProperty.EstimateBulkVolume)
        End Get
    End Property

    Friend ReadOnly Property MaximumSize() As TGInt32
        Get
            Return [Property](eProperty.MaximumSize)
        End Get
    End Property

    Friend ReadOnly Property UnitWeightSSD() As TGSingle
        Get
            Return [Property](eProperty.UnitWeightSSD)
        End Get
    End Property

    Friend ReadOnly Property UserDefinedBulkVolume() As TGSingle
        Get
            Return [Property](eProperty.UserDefinedBulkVolume)
        End Get
    End Property

    Friend Sub New(ByVal aoNode As XmlNode)
        MyBase.New(aoNode)
    End Sub

End Class

Friend NotInheritable Class FineAggregate
    Inherits AggregateBase

    Private Enum eProperty
        ''' <summary>
        ''' Reuses ID 6, which CoarseAggregate gives to MaximumSize; this is fine because each
        ''' instance holds only its own collection.
        ''' </summary>
        FinenessModulus = 6
    End Enum

    Private ReadOnly Property [Property](ByVal aiID As eProperty) As IProperty
        Get
            Return moProperties.Item(aiID)
        End Get
    End Property

    Friend ReadOnly Property FinenessModulus() As TGSingle
        Get
            Return [Property](eProperty.FinenessModulus)
        End Get
    End Property

    Friend Sub New(ByVal aoNode As XmlNode)
        MyBase.New(aoNode)
    End Sub

End Class
