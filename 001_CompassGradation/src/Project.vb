' Holds one project loaded from an XML node: named properties, a list of aggregates and an
' analysis. Each part is built from its own child nodes, and Save writes it back to the same child
' names. Typed accessors read properties by eProperty ID. Unit-system and digit-grouping changes
' are passed to all three parts. Analyze runs the analysis over the aggregates and stores the
' outcome in Analyzed, and adding an aggregate resizes the analysis mass array.
Imports System.Xml
Imports LORDATIX.Units
Imports Compass.Common
Imports Compass.Common.CompassProject
Imports LORDATIX.Utility
Imports LORDATIX.EventLog

#Region " Project class "

Partial Friend NotInheritable Class Project
       Implements Compass.Common.ICompassProject

#Region " Private methods and properties "
       ''' <summary>
       ''' Declared WithEvents so that moAggregates_ItemAdded below can keep the analysis sized to
       ''' the aggregate count.
       ''' </summary>
       Private WithEvents moAggregates As Aggregates
       Private moProperties As Compass.Common.Properties
       Private moAnalysis As Analysis
       ''' <summary>
       ''' Indexer used by the typed accessors below, which cast to the property's concrete
       ''' type.
       ''' </summary>
       Private ReadOnly Property [Property](ByVal ID As Project.eProperty) As Common.IProperty
           Get
               ' The accessors below CType this result to a concrete type, which throws
               ' InvalidCastException if the property stored under that ID is of another type.
               Return moProperties(ID)
           End Get
       End Property
#End Region

#Region " Friend methods and properties "

       ''' <summary>
       ''' Each value is the @ID of a Project/Properties/Property node of Compass.Gradation.Project.xml.
       ''' </summary>
       Friend Enum eProperty As Integer
          ''' <summary>
          ''' Numbering starts at 1, so the members take IDs 1 through 7 in order; inserting or
          ''' reordering a member shifts every later ID.
          ''' </summary>
          ProjectName = 1
          ProjectID
          UserName
          Comments
          Metric
          Analyzed
          CurrentAggregate
       End Enum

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

       Friend ReadOnly Property Analyzed() As TGBoolean
           Get
               Return CType(Me.Property(eProperty.Analyzed), TGBoolean)
           End Get
       End Property

       Friend ReadOnly Property CurrentAggregate() As TGString
           Get
               Return CType(Me.Property(eProperty.CurrentAggregate), TGString)
           End Get
       End Property

       ''' <summary>
       ''' The one flag is copied to properties, aggregates and analysis, so all three format
       ''' numbers the same way.
       ''' </summary>
       Friend WriteOnly Property DigitGrouping() As Boolean Implements Compass.Common.ICompassProject.DigitGrouping
           Set(ByVal Value As Boolean)

               moProperties.DigitGrouping = Value
               moAggregates.DigitGrouping = Value
               moAnalysis.DigitGrouping = Value

           End Set
       End Property

       Friend ReadOnly Property Aggregates() As Aggregates
           Get
               Return Me.moAggregates
           End Get
       End Property

       ''' <summary>
       ''' Kept only in memory: Save writes properties, aggregates and analysis, not this value.
       ''' </summary>
       Friend Property AggregateTab() As Integer
           Get
               Return Me.miAggregateTab
           End Get

           Set(ByVal Value As Integer)

               Me.miAggregateTab = Value

           End Set
       End Property
       Private miAggregateTab As Integer = 0

       Friend ReadOnly Property Analysis() As Analysis
           Get
               Return moAnalysis
           End Get
       End Property

#End Region

#Region " Friend methods and properties "

       ''' <summary>
       ''' The node must have Properties/Property, Aggregates/Aggregate and Analysis children; the
       ''' paths are relative to aoNode.
       ''' </summary>
       Friend Sub New(ByVal aoNode As XmlNode)

           moProperties = New Properties(aoNode.SelectNodes("Properties/Property"))

           moAggregates = New Aggregates(aoNode.SelectNodes("Aggregates/Aggregate"))

           moAnalysis = New Analysis(aoNode.SelectSingleNode("Analysis"))

       End Sub

       Friend Function Analyze() As Boolean

           ' Analyzed is cleared before the run, so a run that throws leaves it False. The
           ' exception is logged and swallowed, and lbAnalyzed keeps its default False.
           Globals.goStatus.Enabled = False
           Analyzed.SetValue(False)
           Dim lbAnalyzed As Boolean

           Try
               lbAnalyzed = moAnalysis.Analyze(moAggregates)
           Catch loEx As Exception
               Globals.LogEvent(loEx, eEventType.Error)
           End Try

           Analyzed.SetValue(lbAnalyzed)
           ' Status is re-enabled and the flag is set on both the success path and the
           ' caught-exception path.
           Globals.goStatus.Enabled = True
           Return lbAnalyzed

       End Function

	''' <summary>
	''' aoProjectNode needs the same child names the constructor reads. The result is always True.
	''' </summary>
	Friend Function Save(ByVal aoProjectNode As XmlNode) As Boolean Implements Compass.Common.ICompassProject.Save

		moProperties.Save(aoProjectNode.SelectSingleNode("Properties"))
		moAggregates.Save(aoProjectNode.SelectSingleNode("Aggregates"))
		moAnalysis.Save(aoProjectNode.SelectSingleNode("Analysis"))

		Return True

	End Function

	Friend Sub SetUnitSystem(ByVal abMetric As Boolean) Implements Compass.Common.ICompassProject.SetUnitSystem

		' Values are converted only when the requested system differs from the stored Metric flag.
		' Metric is updated after the three parts convert. For example, Metric True and a call
		' with True converts nothing.
		If abMetric <> Me.Metric.GetValue Then

               moProperties.SetUnitSystem(abMetric)
               moAggregates.SetUnitSystem(abMetric)
               moAnalysis.SetUnitSystem(abMetric)
               Me.Metric.SetValue(abMetric)

           End If

           ' Set on every call, even when no conversion ran, so the aggregates' flag always
           ' matches the request.
           moAggregates.Metric = abMetric


       End Sub

       ''' <summary>
       ''' Runs after each added aggregate, so UserDefinedMass gets one entry per aggregate.
       ''' </summary>
       Private Sub moAggregates_ItemAdded() Handles moAggregates.ItemAdded

           moAnalysis.UserDefinedMass.SetArraySize(moAggregates.Count, True)


       End Sub

#End Region

   End Class

#End Region
