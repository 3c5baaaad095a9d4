' Extends Analysis with three groups read from child elements of the analysis node: general
' properties under Properties, mix adjustments under MixAdjustments, and a WaterAdjustments
' object. Save first lets the base write its part, then writes each group back into the child it
' was read from, so that node layout has to be present when saving. SetUnitSystem passes the
' choice to the base and to both Properties collections.
Imports Compass.Common

''' <summary>
''' The Refined Proportion Analysis object.
''' </summary>
Public NotInheritable Class RefinedAnalysis
    Inherits Analysis

    Private Enum eProperty
        BatchSize = 1
        Moisture = 2
    End Enum

    Private moProperties As Properties
    ''' <summary>
    ''' Looked up by ID: key 1 is read as the adjustment type, and other keys are reached through
    ''' ePropMixAdjustment.
    ''' </summary>
    Private moMixAdjustments As Properties
    Private moWaterAdjustments As WaterAdjustments

    Private ReadOnly Property [Property](ByVal aiID As eProperty) As IProperty
        Get
            Return moProperties.Item(aiID)
        End Get
    End Property

    Friend ReadOnly Property BatchSize() As TGSingle
        Get
            Return [Property](eProperty.BatchSize)
        End Get
    End Property

    Friend ReadOnly Property Moisture() As TGBoolean
        Get
            Return [Property](eProperty.Moisture)
        End Get
    End Property

    Friend ReadOnly Property WaterAdjustments() As WaterAdjustments
        Get
            Return moWaterAdjustments
        End Get
    End Property

    Friend ReadOnly Property AdjustmentType() As TGInt32
        Get
            ' The key 1 is fixed here rather than taken from an enum.
            Return moMixAdjustments.Item(1)
        End Get
    End Property

    Friend ReadOnly Property Adjustment(ByVal aiID As ePropMixAdjustment) As TGSingle
        Get
            Return moMixAdjustments.Item(aiID)
        End Get
    End Property

    Friend Sub New(ByVal aoNode As Xml.XmlNode)
        MyBase.New(aoNode)

        ' Paths are relative to the analysis node, so only Property elements directly under its
        ' Properties child are loaded.
        moProperties = New Properties(aoNode.SelectNodes("Properties/Property"))
        moMixAdjustments = New Properties(aoNode.SelectNodes("MixAdjustments/Property"))

        moWaterAdjustments = New WaterAdjustments(aoNode.SelectSingleNode("WaterAdjustments"))
    End Sub

    Friend Overrides Sub Save(ByVal aoAnalysisNode As Xml.XmlNode)
        MyBase.Save(aoAnalysisNode)
        moProperties.Save(aoAnalysisNode.SelectSingleNode("Properties"))
        moMixAdjustments.Save(aoAnalysisNode.SelectSingleNode("MixAdjustments"))
        moWaterAdjustments.Save(aoAnalysisNode.SelectSingleNode("WaterAdjustments"))
    End Sub

    Friend Overrides Sub SetUnitSystem(ByVal abMetric As Boolean)
        MyBase.SetUnitSystem(abMetric)
        moProperties.SetUnitSystem(abMetric)
        ' The WaterAdjustments object is not given the unit system in this method.
        moMixAdjustments.SetUnitSystem(abMetric)
    End Sub

End Class
