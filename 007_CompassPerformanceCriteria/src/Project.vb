' Holds one project loaded from an XML node. Typed settings are read from a Properties collection
' looked up by eProperty numbers, next to Geography, KnowledgeBase and Analysis parts built from
' child nodes. The constructor clears MaterialsAnalyzed and re-estimates each climate series whose
' Estimate flag is set. Analyze then runs the main analysis and the materials analysis, each only
' while its flag is False, and sets the flag afterwards. Save writes properties, geography and
' analysis back to child nodes of the same names. DrawHourlyChart plots 73 hourly values of the
' selected climate series, starting at the construction hour.
Imports C1.Win.C1Chart
Imports Compass.Common
Imports System.Drawing
Imports System.Xml

Friend NotInheritable Class Project
    Implements ICompassProject

#Region "  Enumerations  "

    ''' <summary>
    ''' moProperties is indexed with these numbers, and each getter below casts what it finds to one
    ''' TG type. Renumbering a member changes which stored property every matching getter reads, and
    ''' a type mismatch makes that getter's CType fail.
    ''' </summary>
    Private Enum eProperty As Integer

        ProjectName = 1
        [ProjectID] = 2
        UserName = 3
        Comments = 4
        Metric = 5

        JPCPProject = 6
        CRCPProject = 7
        Overlay = 8
        PatchRepair = 9
        ReinforcementType = 10
        CoverDepth = 11
        SlabThickness = 12
        FaceSpacing = 13
        BarSpacing = 14
        ClearSpacing = 15
        FastTrackPaving = 16
        TransportationEquipment = 17
        TransportationDuration = 18
        PlacementMethod = 19
        CuringMethod = 20
        AbrasiveEnvironment = 21
        ASRSusceptibility = 22
        SulfateExposure = 23
        ExposureWater = 24
        ExposureFreeze = 25
        ExposureDeicers = 26
        ExposureSeawater = 27
        ConstructionDate = 28
        SelectedClimateData = 29
        KBEntries = 30
        ConstructionTime = 31

        EstimateAirTemperature = 32
        EstimateWindSpeed = 33
        EstimateHumidity = 34
        EstimateOvercast = 35

        PlotElapsedTime = 36
        HourlyAutoscale = 37

        ProjectImportance = 38

        Analyzed = 39
        NewConstruction = 40

        EarlyOpeningAge = 41
        MaterialsAnalyzed = 42

        SelectedAnalysisProperty = 43

    End Enum

#End Region

#Region "  Class-level Declarations  "

    Private moProperties As Properties
    Private moGeography As Geography
    Private moKB As KnowledgeBase
    Private moAnalysis As Analysis

#End Region

#Region "  Properties  "

    Friend ReadOnly Property Geography() As Geography
        Get
            Return moGeography
        End Get
    End Property

    ''' <summary>
    ''' All typed getters go through this lookup: the enum becomes an Int32 index into moProperties.
    ''' The caller then casts the returned IProperty to its own type.
    ''' </summary>
    Private ReadOnly Property [Property](ByVal ID As eProperty) As IProperty
        Get
            Return moProperties(CType(ID, Int32))
        End Get
    End Property

    Friend ReadOnly Property ProjectName() As TGString
        Get
            Return CType(Me.Property(eProperty.ProjectName), TGString)
        End Get
    End Property

    Friend ReadOnly Property ProjectID() As TGString
        Get
            Return CType(Me.Property(eProperty.ProjectID), TGString)
        End Get
    End Property

    Friend ReadOnly Property UserName() As TGString
        Get
            Return CType(Me.Property(eProperty.UserName), TGString)
        End Get
    End Property

    Friend ReadOnly Property Comments() As TGString
        Get
            Return CType(Me.Property(eProperty.Comments), TGString)
        End Get
    End Property

    Friend ReadOnly Property Metric() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.Metric), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property CRCPProject() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.CRCPProject), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property JPCPProject() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.JPCPProject), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property NewConstruction() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.NewConstruction), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property Overlay() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.Overlay), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property PatchRepair() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.PatchRepair), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property ReinforcementType() As TGInt32
        Get
            Return CType(Me.Property(eProperty.ReinforcementType), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property CoverDepth() As TGSingle
        Get
            Return CType(Me.Property(eProperty.CoverDepth), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property SlabThickness() As TGSingle
        Get
            Return CType(Me.Property(eProperty.SlabThickness), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property FaceSpacing() As TGSingle
        Get
            Return CType(Me.Property(eProperty.FaceSpacing), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property BarSpacing() As TGSingle
        Get
            Return CType(Me.Property(eProperty.BarSpacing), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property ClearSpacing() As TGSingle
        Get
            Return CType(Me.Property(eProperty.ClearSpacing), TGSingle)
        End Get
    End Property

    Friend ReadOnly Property FastTrackPaving() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.FastTrackPaving), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property TransportationEquipment() As TGInt32
        Get
            Return CType(Me.Property(eProperty.TransportationEquipment), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property TransportationDuration() As TGInt32
        Get
            Return CType(Me.Property(eProperty.TransportationDuration), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property PlacementMethod() As TGInt32
        Get
            Return CType(Me.Property(eProperty.PlacementMethod), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property CuringMethod() As TGInt32
        Get
            Return CType(Me.Property(eProperty.CuringMethod), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property AbrasiveEnvironment() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.AbrasiveEnvironment), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property ASRSusceptibility() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.ASRSusceptibility), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property SulfateExposure() As TGInt32
        Get
            Return CType(Me.Property(eProperty.SulfateExposure), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property ExposureWater() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.ExposureWater), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property ExposureFreeze() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.ExposureFreeze), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property ExposureDeicers() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.ExposureDeicers), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property ExposureSeawater() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.ExposureSeawater), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property ConstructionDate() As TGDateTime
        Get
            Return CType(Me.Property(eProperty.ConstructionDate), TGDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Hour count that ConstructionHourOfYear adds to the start of the day and that DrawHourlyChart
    ''' adds to ConstructionDate for the first plotted time.
    ''' </summary>
    Friend ReadOnly Property ConstructionTime() As TGInt32
        Get
            Return CType(Me.Property(eProperty.ConstructionTime), TGInt32)
        End Get
    End Property

    ''' <summary>
    ''' Read by CurrentWeatherData as 0 to 3: air temperature, wind speed, humidity, cloud cover.
    ''' </summary>
    Friend ReadOnly Property SelectedClimateData() As TGInt32
        Get
            Return CType(Me.Property(eProperty.SelectedClimateData), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property KBEntries() As TGInt32Array
        Get
            Return CType(Me.Property(eProperty.KBEntries), TGInt32Array)
        End Get
    End Property

    Friend ReadOnly Property EstimateAirTemperature() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.EstimateAirTemperature), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property EstimateWindSpeed() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.EstimateWindSpeed), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property EstimateHumidity() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.EstimateHumidity), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property EstimateOvercast() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.EstimateOvercast), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property PlotElapsedTime() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.PlotElapsedTime), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property HourlyAutoscale() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.HourlyAutoscale), TGBoolean)
        End Get
    End Property

    ''' <summary>
    ''' The construction date and the three days after it. Any time part of ConstructionDate is kept
    ''' here, unlike in ConstructionHourOfYear.
    ''' </summary>
    Friend ReadOnly Property ConstructionDates() As Date()
        Get
            Dim adDates(3) As Date
            adDates(0) = ConstructionDate.GetValue
            adDates(1) = ConstructionDate.GetValue.AddDays(1)
            adDates(2) = ConstructionDate.GetValue.AddDays(2)
            adDates(3) = ConstructionDate.GetValue.AddDays(3)
            Return adDates
        End Get
    End Property

    ''' <summary>
    ''' The same four days as numbers from ActualDayOfYear, so they follow the 366-day scheme. In a
    ''' non-leap year, a start on 28 February gives 59, 61, 62, 63, and 60 is skipped.
    ''' </summary>
    Friend ReadOnly Property ConstructionDays() As Int32()
        Get
            Dim aiDays(3) As Int32
            aiDays(0) = Globals.ActualDayOfYear(ConstructionDate.GetValue)
            aiDays(1) = Globals.ActualDayOfYear(ConstructionDate.GetValue.AddDays(1))
            aiDays(2) = Globals.ActualDayOfYear(ConstructionDate.GetValue.AddDays(2))
            aiDays(3) = Globals.ActualDayOfYear(ConstructionDate.GetValue.AddDays(3))
            Return aiDays
        End Get
    End Property

    ''' <summary>
    ''' Zero-based hour of the year, built from ActualDayOfYear plus ConstructionTime taken
    ''' as hours. For 2 January with ConstructionTime 8 this gives (2 - 1) * 24 + 8 = 32. Any
    ''' time part of ConstructionDate is dropped by .Date.
    ''' </summary>
    Friend ReadOnly Property ConstructionHourOfYear() As Int32
        Get
            Return ((Globals.ActualDayOfYear(ConstructionDate.GetValue.Date) - 1) * 24) + ConstructionTime.GetValue
        End Get
    End Property

    Friend ReadOnly Property ProjectImportance() As TGInt32
        Get
            Return CType(Me.Property(eProperty.ProjectImportance), TGInt32)
        End Get
    End Property

    ''' <summary>
    ''' Picks one VirtualStation series from SelectedClimateData. Any value other than 0 to 3 falls
    ''' through the Select, and the property then returns Nothing.
    ''' </summary>
    Friend ReadOnly Property CurrentWeatherData() As TGSingleArray
        Get
            Select Case SelectedClimateData.GetValue
                Case 0 : Return moGeography.VirtualStation.AirTemperature
                Case 1 : Return moGeography.VirtualStation.WindSpeed
                Case 2 : Return moGeography.VirtualStation.Humidity
                Case 3 : Return moGeography.VirtualStation.CloudCover
            End Select
        End Get
    End Property

    Friend ReadOnly Property Analyzed() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.Analyzed), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property MaterialsAnalyzed() As TGBoolean
        Get
            Return CType(Me.Property(eProperty.MaterialsAnalyzed), TGBoolean)
        End Get
    End Property

    Friend ReadOnly Property Analysis() As Analysis
        Get
            Return moAnalysis
        End Get
    End Property

    Friend ReadOnly Property EarlyOpeningAge() As TGInt32
        Get
            Return CType(Me.Property(eProperty.EarlyOpeningAge), TGInt32)
        End Get
    End Property

    Friend ReadOnly Property SelectedAnalysisProperty() As TGInt32
        Get
            Return CType(Me.Property(eProperty.SelectedAnalysisProperty), TGInt32)
        End Get
    End Property
#End Region

#Region "  Constructors  "

    ''' <summary>
    ''' Properties is built first because the MaterialsAnalyzed and Estimate lookups below read from
    ''' it. Geography must exist before EstimateClimate is called on it. Each part gets its own
    ''' child node of aoNode.
    ''' </summary>
    Friend Sub New(ByVal aoNode As XmlNode)
        moProperties = New Properties(aoNode.SelectNodes("Properties/Property"))
        moGeography = New Geography(aoNode.SelectSingleNode("Geography"))
        moKB = New KnowledgeBase
        moAnalysis = New Analysis(aoNode.SelectSingleNode("Analysis"))
        ' The materials advice lists are not saved, so an opened project builds them again.
        MaterialsAnalyzed.SetValue(False)

        ' For each Estimate flag that is set, Geography estimates that climate series again after
        ' loading. The order is air temperature, humidity, cloud cover, then wind speed.
        If EstimateAirTemperature.GetValue Then moGeography.EstimateClimate(Common.eClimateData.AirTemperature)
        If EstimateHumidity.GetValue Then moGeography.EstimateClimate(Common.eClimateData.Humidity)
        If EstimateOvercast.GetValue Then moGeography.EstimateClimate(Common.eClimateData.CloudCover)
        If EstimateWindSpeed.GetValue Then moGeography.EstimateClimate(Common.eClimateData.WindSpeed)
    End Sub

#End Region

#Region "  Methods  "

    ''' <summary>
    ''' A repeated call does nothing until something clears Analyzed or MaterialsAnalyzed. Each flag
    ''' is set only after its step returns, so if a step throws, its flag stays False and the next
    ''' call runs that step again. Within one call, the main analysis runs before the materials
    ''' analysis.
    ''' </summary>
    Friend Sub Analyze()
        If Not Analyzed.GetValue Then
            moAnalysis.Analyze(Me)
            Analyzed.SetValue(True)
        End If
        If Not MaterialsAnalyzed.GetValue Then
            moAnalysis.AnalyzeMaterials(Me)
            MaterialsAnalyzed.SetValue(True)
        End If
    End Sub

    ''' <summary>
    ''' Each part saves to the child node of the same name. The result is True whenever all three
    ''' saves return without throwing, and any exception reaches the caller.
    ''' </summary>
    Friend Function Save(ByVal aoProjectNode As XmlNode) As Boolean
        moProperties.Save(aoProjectNode.SelectSingleNode("Properties"))
        moGeography.Save(aoProjectNode.SelectSingleNode("Geography"))
        moAnalysis.Save(aoProjectNode.SelectSingleNode("Analysis"))

        Return True
    End Function

    ''' <summary>
    ''' The interface members only forward to the Friend methods, so calls made through
    ''' ICompassProject run the same code.
    ''' </summary>
    Private Function ICompassProject_Save(ByVal aoProjectNode As System.Xml.XmlNode) As Boolean Implements Common.ICompassProject.Save
        Return Save(aoProjectNode)
    End Function

    ''' <summary>
    ''' Does nothing when the requested system already matches Metric, so values are not converted
    ''' twice. The properties are converted while Metric still holds the old setting; then the flag
    ''' changes, and the virtual station converts last.
    ''' </summary>
    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
        If abMetric <> Metric.GetValue Then
            moProperties.SetUnitSystem(abMetric)
            Metric.SetValue(abMetric)
            moGeography.VirtualStation.SetUnitSystem(abMetric)
        End If
    End Sub

    Private Sub ICompassProject_SetUnitSystem(ByVal abMetric As Boolean) Implements Common.ICompassProject.SetUnitSystem
        SetUnitSystem(abMetric)
    End Sub

    ''' <summary>
    ''' Draws three days of the selected climate series, hour by hour. iTime is the zero-based hour
    ''' index of the first point in the 366-day scheme, and oDate is the clock time shown for that
    ''' point on a time axis.
    ''' </summary>
    Friend Sub DrawHourlyChart(ByVal aoChart As LORDATIX.ChartEx)
        Dim iTime As Int32 = ConstructionHourOfYear
        Dim aValues As TGSingleArray = CurrentWeatherData
        Dim oDate As Date = ConstructionDate.GetValue.AddHours(ConstructionTime.GetValue)

        With aoChart
            ' Configuration happens between SuspendRepaint and ResumeRepaint, so the chart redraws
            ' once at the end instead of after every setting.
            .SuspendRepaint()

            .BackColor = Color.White

            .ChartArea.Margins.SetMargins(0, 25, 0, 0)
            .ChartArea.PlotArea.Boxed = True
            .ChartArea.Style.Border.BorderStyle = BorderStyleEnum.Solid
            .ChartArea.Style.Border.Rounding.All = 0

            .ChartGroups.Group0.ChartType = Chart2DTypeEnum.XYPlot
            ' Clearing the series list makes a repeated call replace the plotted line rather than
            ' add a second one.
            .ChartGroups.Group0.ChartData.SeriesList.Clear()

            .Header.Visible = False
            .Legend.Visible = False

            .Style.Border.BorderStyle = BorderStyleEnum.ThickEtchedInset
            .Style.Border.Rounding.All = 10

            With .ChartArea.AxisX
                .Font = New Font(.Font.FontFamily, 10)
                .ForeColor = Color.Black
                .GridMajor.Pattern = LinePatternEnum.Solid
                .GridMajor.Thickness = 1
                .GridMajor.Visible = True
                .AutoMin = True
                .AutoMax = True
                .Thickness = 1
                ' With PlotElapsedTime, X runs 0 to 72 as plain hour numbers. Otherwise each
                ' point's X is a DateTime taken from oDate and shown as a time of day.
                If PlotElapsedTime.GetValue Then
                    .AnnoFormat = FormatEnum.NumericManual
                    .Text = "Elapsed Time (hours)"
                Else
                    .AnnoFormat = FormatEnum.Time
                    .Text = "Time of Day"
                End If
            End With

            With .ChartArea.AxisY
                .Font = New Font(.Font.FontFamily, 10)
                .ForeColor = Color.Black
                .GridMajor.Pattern = LinePatternEnum.Solid
                .GridMajor.Thickness = 1
                .GridMajor.Visible = True
                .AutoMax = True
                ' The Y axis title joins the series name with its unit text.
                .Text = aValues.Name & " " & aValues.Unit.ToString(True)
                .Thickness = 1
            End With

            Dim oSeries As ChartDataSeries = .ChartGroups.Group0.ChartData.SeriesList.AddNewSeries
            With oSeries
                .SymbolStyle.Color = Color.Red
                .SymbolStyle.Shape = SymbolShapeEnum.None
                .LineStyle.Color = Color.Blue
                .LineStyle.Thickness = 1
                ' The series has 73 points: 72 hours (three days) plus the starting hour, which
                ' matches the loop from 0 to 72 inclusive.
                .PointData.Length = (24 * 3) + 1

                For i As Int32 = 0 To 72
                    ' 8783 = 366 * 24 - 1, the last hour index of a 366-day year. Past it,
                    ' iTime is moved back one year so the index wraps to hour 0.
                    If iTime + i > 8783 Then iTime -= 8784
                    If PlotElapsedTime.GetValue Then
                        .X(i) = i
                    Else
                        .X(i) = oDate.AddHours(i)
                    End If
                    ' Example: a start on 31 December at 10:00 gives iTime = 365 * 24 + 10 = 8770.
                    ' At i = 14, 8784 exceeds 8783, so iTime becomes -14 and the index is 0. Every
                    ' later step reads 1, 2 and so on from the start of the year.
                    .Y(i) = aValues.GetValue((iTime + i))
                Next

            End With

            ' With HourlyAutoscale, the chart chooses the Y minimum. Without it, a series that
            ' stays above zero is anchored at 0, so values of 12 to 30 plot from 0. A series whose
            ' minimum is 0 or below gets an automatic minimum, so -5 to 10 starts near -5.
            If HourlyAutoscale.GetValue Then
                .ChartArea.AxisY.AutoMin = True
            ElseIf oSeries.MinY > 0 Then
                .ChartArea.AxisY.Min = 0
            Else
                .ChartArea.AxisY.AutoMin = True
            End If

            .ResumeRepaint()
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Write-only; the value goes straight to moProperties, and nothing is kept on the project
    ''' itself.
    ''' </summary>
    Public WriteOnly Property DigitGrouping() As Boolean Implements Common.ICompassProject.DigitGrouping
        Set(ByVal Value As Boolean)
            moProperties.DigitGrouping = Value
        End Set
    End Property
End Class
