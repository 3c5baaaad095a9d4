''' <summary>
''' The rest of the Project class: its stored properties, its analysis, and the IDs of the
''' properties in the Project/Properties node of the template.
''' </summary>
Partial Friend NotInheritable Class Project

   Private moProperties As Compass.Common.Properties
   Private moAnalysis As Analysis

   ''' <summary>
   ''' Each value is the @ID of a Project/Properties/Property node of Compass.Gradation.Project.xml.
   ''' </summary>
   Friend Enum eProperty As Integer
      ProjectName = 1
      ProjectID
      UserName
      Comments
      Metric
      Analyzed
      CurrentAggregate
   End Enum

End Class
