' Models one aggregate whose settings are held in a Properties collection read from XML "Property"
' nodes and whose gradation is held in a Sieves collection. Typed accessors fetch each setting by
' integer ID. Paired flags choose between an estimated and a user-defined value for specific
' gravity, loose unit weight and packing. Construction runs the specific-gravity estimate and then
' the loose-unit-weight estimate. When an estimate moves past its tolerance, it stores the result,
' marks the global status, raises its event and recomputes packing. Save writes the key,
' properties and sieves back to XML, and DrawChart plots each sieve's passing and retained values.
Option Explicit On 
Option Strict On

Imports C1.Win.C1Chart
Imports Compass.Common
Imports System.Xml
Imports LORDATIX.Units

Public NotInheritable Class Aggregate
    Implements IComparable

    ''' <summary>
    ''' Each member's integer value is the ID looked up in the Properties collection, so reordering
    ''' or inserting members changes which stored property every accessor reads.
    ''' </summary>
    Private Enum eProperty As Integer
        Source = 1
        ID
        Type
        Selected
        Shape
        SpecificGravityEstimated
        SpecificGravityUserDefined
        LooseUnitWeightEstimated
        LooseUnitWeightUserDefined
        CompactedUnitWeightEstimated
        CompactedUnitWeight
        CompactionMethod
        PackingEstimated
        PackingDensityUserDefined
        VoidsRatioUserDefined
        RetainedTotal
        UsePercentPassing
        SpecificGravityEstimatedValue
        LooseUnitWeightEstimatedValue
        PackingDensityEstimatedValue
        VoidsRatioEstimatedValue
    End Enum

    ''' <summary>
    ''' Key under which the owning collection stores this aggregate; Save writes it to the node's
    ''' Key attribute.
    ''' </summary>
    Private msKey As String
    Private moProperties As Properties
    Private moSieves As Sieves

    ''' <summary>
    ''' Matched against the integer in the Type property by EstimateSpecificGravity.
    ''' </summary>
    Private Enum eAggregateType As Integer
        Coarse = 1
        Intermediate = 2
        Fine = 3
    End Enum

    ''' <summary>
    ''' Matched against the Shape property to pick the loose-to-compacted factor in
    ''' EstimateLooseUnitWeight.
    ''' </summary>
    Private Enum eAggregateShape As Integer
        Round = 1
        Angular = 2
        Combination = 3
        Unknown = 4
    End Enum

#Region " Events "

    ''' <summary>
    ''' Each event is raised only when an estimate actually moves past its tolerance.
    ''' </summary>
    Friend Event PackingChanged()
    Friend Event SpecificGravityChanged()
    Friend Event LooseUnitWeightChanged()

#End Region

    ''' <summary>
    ''' Returns the property whose ID equals the enum's integer value; the typed accessors below
    ''' DirectCast the result, so a property of another type at that ID throws InvalidCastException.
    ''' </summary>
    Private ReadOnly Property Item(ByVal aiID As eProperty) As IProperty
        Get
            Return moProperties.Item(CInt(aiID))
        End Get
    End Property

    ''' <summary>
    ''' Forwards the same setting to both the properties and the sieves; nothing is kept on the
    ''' aggregate itself.
    ''' </summary>
    Friend WriteOnly Property DigitGrouping() As Boolean
        Set(ByVal abGroup As Boolean)
            moProperties.DigitGrouping = abGroup
            moSieves.DigitGrouping = abGroup
        End Set
    End Property

    Friend ReadOnly Property Key() As String
        Get
            Return msKey
        End Get
    End Property

    Public ReadOnly Property Sieves() As Sieves
        Get
            Return moSieves
        End Get
    End Property

#Region " Class interface "

#Region " Properties "

    Friend ReadOnly Property Source() As TGString
        Get
            Return DirectCast(Me.Item(eProperty.Source), TGString)
        End Get
    End Property

Friend ReadOnly Property ID() As TGString
Get
Return DirectCast(Me.Item(eProperty.ID), TGString)
End Get
End Property

Friend ReadOnly Property Type() As TGInt32
Get
Return DirectCast(Me.Item(eProperty.Type), TGInt32)
End Get
End Property

Friend ReadOnly Property Selected() As TGBoolean
Get
Return DirectCast(Me.Item(eProperty.Selected), TGBoolean)
End Get
End Property

Friend ReadOnly Property Shape() As TGInt32
Get
Return DirectCast(Me.Item(eProperty.Shape), TGInt32)
End Get
End Property

Friend ReadOnly Property SpecificGravityEstimated() As TGBoolean
Get
Return DirectCast(Me.Item(eProperty.SpecificGravityEstimated), TGBoolean)
End Get
End Property

Friend ReadOnly Property SpecificGravityUserDefined() As TGSingle
Get
Return DirectCast(Me.Item(eProperty.SpecificGravityUserDefined), TGSingle)
End Get
End Property

Friend ReadOnly Property LooseUnitWeightEstimated() As TGBoolean
Get
Return DirectCast(Me.Item(eProperty.LooseUnitWeightEstimated), TGBoolean)
End Get
End Property

Friend ReadOnly Property LooseUnitWeightUserDefined() As TGSingle
Get
Return DirectCast(Me.Item(eProperty.LooseUnitWeightUserDefined), TGSingle)
End Get
End Property

Friend ReadOnly Property CompactedUnitWeight() As TGSingle
Get
Return DirectCast(Me.Item(eProperty.CompactedUnitWeight), TGSingle)
End Get
End Property

Friend ReadOnly Property CompactionMethod() As TGInt32
Get
Return DirectCast(Me.Item(eProperty.CompactionMethod), TGInt32)
End Get
End Property

Friend ReadOnly Property PackingEstimated() As TGBoolean
Get
Return DirectCast(Me.Item(eProperty.PackingEstimated), TGBoolean)
End Get
End Property

Friend ReadOnly Property PackingDensityUserDefined() As TGSingle
Get
Return DirectCast(Me.Item(eProperty.PackingDensityUserDefined), TGSingle)
End Get
End Property

Friend ReadOnly Property VoidsRatioUserDefined() As TGSingle
Get
Return DirectCast(Me.Item(eProperty.VoidsRatioUserDefined), TGSingle)
End Get
End Property

Friend ReadOnly Property RetainedTotal() As TGSingle
Get
Return DirectCast(Me.Item(eProperty.RetainedTotal), TGSingle)
End Get
End Property

    Friend ReadOnly Property UsePercentPassing() As TGBoolean
        Get
            Return DirectCast(Me.Item(eProperty.UsePercentPassing), TGBoolean)
        End Get
    End Property

#Region " Estimated values "

    Friend ReadOnly Property SpecificGravityEstimatedValue() As TGSingle
        Get
            Return DirectCast(Me.Item(eProperty.SpecificGravityEstimatedValue), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property LooseUnitWeightEstimatedValue() As TGSingle
        Get
            Return DirectCast(Me.Item(eProperty.LooseUnitWeightEstimatedValue), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property PackingDensityEstimatedValue() As TGSingle
        Get
            Return DirectCast(Me.Item(eProperty.PackingDensityEstimatedValue), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property VoidsRatioEstimatedValue() As TGSingle
        Get
            Return DirectCast(Me.Item(eProperty.VoidsRatioEstimatedValue), TGSingle)
        End Get
    End Property

#End Region

#End Region

#Region " Estimations "

    ''' <summary>
    ''' Sums every sieve's Retained value into RetainedTotal, giving 0 when there are no sieves.
    ''' Unlike the estimates, it raises no event and leaves the status flags untouched.
    ''' </summary>
    Friend Sub CalculateRetainedTotal()
        Dim lfValue As Single = 0

        For Each loSieve As Sieve In moSieves
            lfValue += loSieve.Retained.GetValue
        Next

        Me.RetainedTotal.SetValue(lfValue)
    End Sub

    ''' <summary>
    ''' Multiplies compacted unit weight by a shape factor: angular 0.87, combination or unknown
    ''' 0.92, round 0.96. For example, a compacted 1800 with combination shape gives 1800 × 0.92 =
    ''' 1656. A shape value outside these four leaves the estimate equal to the compacted value.
    ''' </summary>
    Friend Sub EstimateLooseUnitWeight()
        Dim lfLooseUnitWeightEstimate As Single = Me.CompactedUnitWeight.GetValue

        Select Case Me.Shape.GetValue
            Case eAggregateShape.Angular
                lfLooseUnitWeightEstimate *= 0.87!
            Case eAggregateShape.Combination, eAggregateShape.Unknown
                lfLooseUnitWeightEstimate *= 0.92!
            Case eAggregateShape.Round
                lfLooseUnitWeightEstimate *= 0.96!
        End Select

        ' Differences under 0.01 are ignored, so repeated calls that change nothing do not touch
        ' the status or re-run packing.
        If Math.Abs(lfLooseUnitWeightEstimate - Me.LooseUnitWeightEstimatedValue.GetValue) >= 0.01 Then
            Me.LooseUnitWeightEstimatedValue.SetValue(lfLooseUnitWeightEstimate)

            ' Changed is set when the estimated value is the one in use; NotSaved is set when the
            ' user-defined value is in use and only the stored estimate moved.
            If Me.LooseUnitWeightEstimated.GetValue = True Then
                goStatus.Changed = True
            Else
                goStatus.NotSaved = True
            End If

            ' Packing depends on loose unit weight, so it is recomputed after every accepted
            ' change.
            RaiseEvent LooseUnitWeightChanged()
            EstimatePacking()
        End If
    End Sub

    ''' <summary>
    ''' Computes voids ratio as 1000 × specific gravity ÷ loose unit weight − 1, and packing density
    ''' as compacted unit weight ÷ (1000 × specific gravity). Each uses whichever estimated or
    ''' user-defined value is in use. With gravity 2.6 and loose weight 1600, voids ratio is 2600 ÷
    ''' 1600 − 1 = 0.625, and a compacted 1800 gives packing density 1800 ÷ 2600 ≈ 0.692. Each
    ''' result is stored only when it moves by 0.001 or more, so PackingChanged can fire twice in
    ''' one call.
    ''' </summary>
    Friend Sub EstimatePacking()
        Dim lfSpecificGravity As Single
        Dim lfLooseUnitWeight As Single
        Dim lfVoidsRatioEstimate As Single
        Dim lfPackingDensityEstimate As Single

        If Me.SpecificGravityEstimated.GetValue = True Then
            lfSpecificGravity = Me.SpecificGravityEstimatedValue.GetValue
        Else
            lfSpecificGravity = Me.SpecificGravityUserDefined.GetValue
        End If

        If Me.LooseUnitWeightEstimated.GetValue = True Then
            ' Both loose unit weights are read in eUnit.Recipricol_Density, the same unit later
            ' used for compacted unit weight.
            lfLooseUnitWeight = Me.LooseUnitWeightEstimatedValue.GetValue(eUnit.Recipricol_Density)
        Else
            lfLooseUnitWeight = Me.LooseUnitWeightUserDefined.GetValue(eUnit.Recipricol_Density)
        End If

        ' Single arithmetic means a loose unit weight of 0 yields infinity here rather than an
        ' exception.
        lfVoidsRatioEstimate = 1000 * lfSpecificGravity / lfLooseUnitWeight - 1

        If Math.Abs(lfVoidsRatioEstimate - Me.VoidsRatioEstimatedValue.GetValue) >= 0.001 Then
            Me.VoidsRatioEstimatedValue.SetValue(lfVoidsRatioEstimate)

            If Me.PackingEstimated.GetValue Then
                goStatus.Changed = True
            Else
                goStatus.NotSaved = True
            End If

            RaiseEvent PackingChanged()
        End If

        ' The local is reused to hold compacted unit weight, so packing density does not depend on
        ' loose unit weight at all.
        lfLooseUnitWeight = Me.CompactedUnitWeight.GetValue(eUnit.Recipricol_Density)
        lfPackingDensityEstimate = lfLooseUnitWeight / (1000 * lfSpecificGravity)

        If Math.Abs(lfPackingDensityEstimate - Me.PackingDensityEstimatedValue.GetValue) >= 0.001 Then
            Me.PackingDensityEstimatedValue.SetValue(lfPackingDensityEstimate)

            If Me.PackingEstimated.GetValue = True Then
                goStatus.Changed = True
            Else
                goStatus.NotSaved = True
            End If

            RaiseEvent PackingChanged()
        End If
    End Sub

    ''' <summary>
    ''' Chooses a fixed gravity by type: coarse 2.55, intermediate 2.57, fine 2.6. Any other type
    ''' leaves the local at its default 0, which is then compared and stored like any other
    ''' estimate.
    ''' </summary>
    Friend Sub EstimateSpecificGravity()
        Dim lfSpecificGravity As Single

        Select Case Me.Type.GetValue
            Case CInt(eAggregateType.Coarse)
                lfSpecificGravity = 2.55!
            Case CInt(eAggregateType.Fine)
                lfSpecificGravity = 2.6!
            Case CInt(eAggregateType.Intermediate)
                lfSpecificGravity = 2.57!
        End Select

        ' The comparison is strictly greater-than, so a difference of exactly 0.001 is not treated
        ' as a change, unlike the >= tests in the other estimates.
        If Math.Abs(lfSpecificGravity - Me.SpecificGravityEstimatedValue.GetValue) > 0.001 Then
            Me.SpecificGravityEstimatedValue.SetValue(lfSpecificGravity)

            If Me.SpecificGravityEstimated.GetValue = True Then
                goStatus.Changed = True
            Else
                goStatus.NotSaved = True
            End If

            RaiseEvent SpecificGravityChanged()
            ' Specific gravity feeds both packing formulas, so packing is refreshed after every
            ' accepted change.
            EstimatePacking()
        End If
    End Sub

    ''' <summary>
    ''' Returns the estimated or the user-defined property according to LooseUnitWeightEstimated;
    ''' the next three properties follow the same pattern with their own flags.
    ''' </summary>
    Friend ReadOnly Property LooseUnitWeight() As TGSingle
        Get
            If Me.LooseUnitWeightEstimated.GetValue = True Then
                Return Me.LooseUnitWeightEstimatedValue
            Else
                Return Me.LooseUnitWeightUserDefined
            End If
        End Get
    End Property

    Friend ReadOnly Property PackingDensity() As TGSingle
        Get
            If Me.PackingEstimated.GetValue = True Then
                Return Me.PackingDensityEstimatedValue
            Else
                Return Me.PackingDensityUserDefined
            End If
        End Get
    End Property

    Friend ReadOnly Property SpecificGravity() As TGSingle
        Get
            If Me.SpecificGravityEstimated.GetValue = True Then
                Return Me.SpecificGravityEstimatedValue
            Else
                Return Me.SpecificGravityUserDefined
            End If
        End Get
    End Property

    ''' <summary>
    ''' VoidsRatio and PackingDensity share the PackingEstimated flag, so the two always switch
    ''' between estimated and user-defined together.
    ''' </summary>
    Friend ReadOnly Property VoidsRatio() As TGSingle
        Get
            If Me.PackingEstimated.GetValue = True Then
                Return Me.VoidsRatioEstimatedValue
            Else
                Return Me.VoidsRatioUserDefined
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Properties and sieves must be loaded before the estimates, which read them. Gravity is
    ''' estimated first, so the packing recomputed by the loose-weight estimate uses the current
    ''' gravity. Both estimates may set status flags while loading.
    ''' </summary>
    Friend Sub New(ByVal asKey As String, ByVal aoNode As XmlNode)
        msKey = asKey
        moProperties = New Properties(aoNode.SelectNodes("Property"))
        moSieves = New Sieves(aoNode.SelectSingleNode("Sieves"))
        EstimateSpecificGravity()
        EstimateLooseUnitWeight()
    End Sub

    ''' <summary>
    ''' Orders aggregates by ID value; Aggregates.SelectedItems relies on this when sorting. For an
    ''' object that is not an Aggregate, the function ends without a Return and yields 0.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If TypeOf obj Is Aggregate Then
            Dim loNext As Aggregate = DirectCast(obj, Aggregate)
            Return Me.ID.GetValue.CompareTo(loNext.ID.GetValue)
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the chart on every call. The series list is cleared, then a blue Passing series and
    ''' a red Retained series each get one point per sieve, in collection order. Repaint is off
    ''' during setup and switched back on at the end.
    ''' </summary>
    Friend Overloads Sub DrawChart(ByVal aoChart As C1Chart)
        With aoChart
            .Repaint = False
            .BackColor = Color.White

            'format the chart area
            .ChartArea.Margins.SetMargins(0, 0, 0, 0)

            .ChartArea.PlotArea.Boxed = False

            'legend formatting
            .Legend.Compass = CompassEnum.North
            .Legend.Style.Border.BorderStyle = BorderStyleEnum.None
            .Legend.Visible = True

            .UseAntiAliasedGraphics = True
            .UseAntiAliasedText = False
            .ChartArea.PlotArea.UseAntiAlias = True

            'global X axis formatting
            With .ChartArea.AxisX
                .GridMajor.Pattern = LinePatternEnum.Solid
                .GridMajor.Thickness = 1
                .GridMajor.Visible = True
                ' The size axis is reversed and logarithmic, so larger sieve sizes appear toward
                ' the left.
                .Reversed = True
                .Text = "Size (mm)"
                .Thickness = 1
                .IsLogarithmic = True
            End With

            'global Y axis formatting
            With .ChartArea.AxisY
                .GridMajor.Pattern = LinePatternEnum.Solid
                .GridMajor.Thickness = 1
                .GridMajor.Visible = True
                ' The y range is fixed at 0 to 100, whatever the plotted values are.
                .Min = 0
                .Max = 100
                .Text = "Percent (%)"
                .Thickness = 1
            End With

            'group 0 gets the aggregate plots

            'set the chart type
            .ChartGroups.Group0.ChartType = Chart2DTypeEnum.XYPlot

            With .ChartGroups.Group0.ChartData
                'set the layout direction
                .SeriesList.Clear()
                .Layout = Chart2DLayoutEnum.Normal

                'add passing series
                Dim loPassing As ChartDataSeries = .SeriesList.AddNewSeries()
                With loPassing
                    .SymbolStyle.Shape = SymbolShapeEnum.Dot
                    .SymbolStyle.Color = Color.Blue
                    .LineStyle.Thickness = 2
                    .LineStyle.Color = Color.Blue
                    .PointData.Length = moSieves.Count
                    .Label = "Passing"
                End With

                'add retained series
                Dim loRetained As ChartDataSeries = .SeriesList.AddNewSeries()
                With loRetained
                    .SymbolStyle.Shape = SymbolShapeEnum.Box
                    .SymbolStyle.Color = Color.Red
                    .LineStyle.Thickness = 2
                    .LineStyle.Color = Color.Red
                    .PointData.Length = moSieves.Count
                    .Label = "Retained"
                End With

                'add these values to the series
                For liPoint As Integer = 0 To moSieves.Count - 1
                    ' X values are sieve sizes converted to eUnit.Length_Large, while y values are
                    ' read without a unit argument.
                    loPassing.X(liPoint) = moSieves.Item(liPoint).Size.GetValue(eUnit.Length_Large)
                    loRetained.X(liPoint) = moSieves.Item(liPoint).Size.GetValue(eUnit.Length_Large)

                    loPassing.Y(liPoint) = moSieves.Item(liPoint).Passing.GetValue
                    loRetained.Y(liPoint) = moSieves.Item(liPoint).Retained.GetValue
                Next

            End With

            .Repaint = True

        End With
    End Sub

    ''' <summary>
    ''' The node must already have a Key attribute and a Sieves child; otherwise SelectSingleNode
    ''' returns Nothing and the access throws.
    ''' </summary>
    Friend Sub Save(ByVal aoNode As XmlNode)
        aoNode.SelectSingleNode("@Key").InnerText = msKey

        moProperties.Save(aoNode)
        moSieves.Save(aoNode.SelectSingleNode("Sieves"))
    End Sub

    ''' <summary>
    ''' Only the properties receive the unit system; the sieves are not passed it here.
    ''' </summary>
    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
        moProperties.SetUnitSystem(abMetric)
    End Sub

    ''' <summary>
    ''' Formats the display text as the ID followed by the type in parentheses, using each
    ''' property's own ToString.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.ID.ToString & " (" & Me.Type.ToString & ")"
    End Function

#End Region

End Class
