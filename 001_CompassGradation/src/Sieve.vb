' Keeps a list of sieves for an aggregate gradation, each built from an XML node whose Property
' children hold its size, name, percent passing and percent retained. New sieves are cloned from
' the first Sieve node in the global project template, given a size and name, and re-sorted so the
' largest size comes first. The percent calculations walk the list in that order, turning
' per-sieve retained values into cumulative passing values and back. Save writes the sieves into
' an XML node by cloning its first child once per sieve.
Option Explicit On
Option Strict On

Imports System.Xml
Imports Compass.Common
Imports LORDATIX.Units

Public Class Sieves
    Inherits ArrayList
    Friend Sub New()
    End Sub

    Friend Sub New(ByVal aoNode As XmlNode)
        Dim oSieveNode As XmlNode

        For Each oSieveNode In aoNode.SelectNodes("Sieve")
            MyBase.Add(New Sieve(oSieveNode))
        Next
    End Sub

    ''' <summary>
    ''' Shadows the untyped ArrayList indexer so callers get a Sieve without casting.
    ''' </summary>
    Friend Shadows ReadOnly Property Item(ByVal aiIndex As Int32) As Sieve
        Get
            Return CType(MyBase.Item(aiIndex), Sieve)
        End Get
    End Property

    Friend WriteOnly Property DigitGrouping() As Boolean
        Set(ByVal aValue As Boolean)
            Dim oSieve As Sieve
            For Each oSieve In Me
                oSieve.DigitGrouping = aValue
            Next
        End Set
    End Property

    ''' <summary>
    ''' Sizes are stored as one number per sieve: millimeters are multiplied by 1000 (4.75 mm gives
    ''' 4750). Inches go through ConvertUnit to eUnit.Thousandth. Any other unit leaves the size at
    ''' 0.
    ''' </summary>
    Friend Overloads Sub Add(ByVal afSize As Single, ByVal asName As String, ByVal aiSizeUnit As eUnit)
        Dim oSieve As New Sieve(goXMLProject.SelectSingleNode("Project/Aggregates/Aggregate/Sieves/Sieve"))
        Dim fMicrons As Single

        If aiSizeUnit = eUnit.Millimeter Then
            fMicrons = afSize * 1000
        ElseIf aiSizeUnit = eUnit.Inch Then
            UnitConversion.ConvertUnit(afSize, fMicrons, eUnit.Inch, eUnit.Thousandth)
        End If
        oSieve.Size.SetValue(fMicrons)
        oSieve.Name.SetValue(asName)
        MyBase.Add(oSieve)
        ' Keeps the list in descending size order, which the percent calculations depend on.
        Sort()
    End Sub

    ''' <summary>
    ''' Copies only size and name onto a fresh template sieve, so Passing and Retained keep their
    ''' template values.
    ''' </summary>
    Friend Overloads Sub Add(ByVal aoSieve As Sieve)
        Dim oNewSieve As New Sieve(goXMLProject.SelectSingleNode("Project/Aggregates/Aggregate/Sieves/Sieve"))
        oNewSieve.Size.SetValue(aoSieve.Size.GetValue)
        oNewSieve.Name.SetValue(aoSieve.Name.GetValue)
        MyBase.Add(oNewSieve)
        Sort()
    End Sub

    ''' <summary>
    ''' Accumulates retained percentages from the largest sieve down. Retained values 10 and 20 give
    ''' passing values 90 and 70.
    ''' </summary>
    Friend Sub CalculatePercentPassing()
        Dim fPercentRetained As Single
        Dim oSieve As Sieve

        For Each oSieve In Me
            fPercentRetained += oSieve.Retained.GetValue
            oSieve.Passing.SetValue(100 - fPercentRetained)
        Next
    End Sub

    ''' <summary>
    ''' Inverse of CalculatePercentPassing: each retained value is the drop in passing from the
    ''' sieve above, starting from 100. Passing values 90 and 70 give retained values 10 and 20.
    ''' </summary>
    Friend Sub CalculatePercentRetained()
        Dim fPercentPassing As Single = 100
        Dim oSieve As Sieve

        For Each oSieve In Me
            oSieve.Retained.SetValue(fPercentPassing - oSieve.Passing.GetValue)
            fPercentPassing = oSieve.Passing.GetValue
        Next
    End Sub

    ''' <summary>
    ''' CInt rounds the stored size before comparing. Returns the first matching index, or -1.
    ''' </summary>
    Friend Overloads Function IndexOf(ByVal aiMicronSize As Int32) As Integer
        Dim liResult As Integer = -1
        Dim liIndex As Integer

        For liIndex = 0 To Count - 1
            If CInt(Item(liIndex).Size.GetValue) = aiMicronSize Then
                liResult = liIndex
                Exit For
            End If
        Next

        Return liResult
    End Function

    ''' <summary>
    ''' Discards the current sieves and rebuilds the list from every Sieve node in the project
    ''' template.
    ''' </summary>
    Friend Sub Reset()
        Dim oSieveNode As XmlNode

        Clear()

        For Each oSieveNode In goXMLProject.SelectNodes("Project/Aggregates/Aggregate/Sieves/Sieve")
            MyBase.Add(New Sieve(oSieveNode))
        Next
    End Sub

    ''' <summary>
    ''' The first child of aoNode is kept as a template, so aoNode needs at least one child.
    ''' </summary>
    Friend Sub Save(ByVal aoNode As XmlNode)
        Dim oSieve As Sieve
        Dim oSieveTemplate As XmlNode
        Dim poSieveNode As XmlNode
        Dim liIndex As Integer

        oSieveTemplate = aoNode.ChildNodes.Item(0)

        ' Removes from the end backwards so the remaining indices stay valid, stopping before
        ' index 0.
        For liIndex = aoNode.ChildNodes.Count - 1 To 1 Step -1
            aoNode.RemoveChild(aoNode.ChildNodes.Item(liIndex))
        Next

        For Each oSieve In Me
            poSieveNode = oSieveTemplate.CloneNode(True)
            oSieve.Save(poSieveNode)
            aoNode.AppendChild(poSieveNode)
        Next

        ' The template is removed last, because each clone is made from it.
        aoNode.RemoveChild(oSieveTemplate)
    End Sub
End Class

Public NotInheritable Class Sieve
    Implements IComparable

    Public ReadOnly Property Size() As TGSingle
        Get
            Return CType(Properties(eProperty.Size), TGSingle)
        End Get
    End Property

    Public ReadOnly Property Name() As TGString
        Get
            Return CType(Properties(eProperty.Name), TGString)
        End Get
    End Property

    Public ReadOnly Property Passing() As TGSingle
        Get
            Return CType(Properties(eProperty.Passing), TGSingle)
        End Get
    End Property

    Public ReadOnly Property Retained() As TGSingle
        Get
            Return CType(Properties(eProperty.Retained), TGSingle)
        End Get
    End Property

    Friend Sub New(ByVal aoNode As XmlNode)
        moProperties = New Global.Compass.Common.Properties(aoNode.SelectNodes("Property"))
    End Sub

    Private moProperties As Global.Compass.Common.Properties

    Private ReadOnly Property Properties(ByVal aiID As eProperty) As IProperty
        Get
            Return moProperties.Item(aiID)
        End Get
    End Property

    Friend WriteOnly Property DigitGrouping() As Boolean
        Set(ByVal aValue As Boolean)
            moProperties.DigitGrouping = aValue
        End Set
    End Property

    ''' <summary>
    ''' Compares the other sieve's size against this one, which reverses the order so Sort puts
    ''' larger sizes first. Any non-Sieve object yields 0.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If TypeOf obj Is Sieve Then
            Dim oSieve As Sieve = CType(obj, Sieve)
            Return oSieve.Size.GetValue.CompareTo(Size.GetValue)
        End If
    End Function

    ''' <summary>
    ''' Equality depends only on size; any non-Sieve object gives False.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is Sieve Then
            Dim oSieve As Sieve = CType(obj, Sieve)
            Return oSieve.Size.GetValue = Size.GetValue
        End If
    End Function

    Friend Sub Save(ByVal aoNode As XmlNode)
        moProperties.Save(aoNode)
    End Sub

    ''' <summary>
    ''' The values start at 1 and act as keys into moProperties through the Properties accessor.
    ''' </summary>
    Private Enum eProperty
        Size = 1
        Name
        Passing
        Retained
    End Enum
End Class
