' Base user control for content panels. The owner hands it a project, and subclasses read that
' project in the overridable LoadData. Readiness is kept as a stack so that busy states can nest.
' Helpers fill combo boxes and unit controls from property definitions, and ChangeSection asks
' listeners to switch panels.
Imports Compass.PerformanceCriteria.ActionFramework

Friend Class IContentControl
   Inherits System.Windows.Forms.UserControl

   Friend Event SectionChange(ByVal aiNewSection As Application.eSection)

   Protected moProject As Project
   Friend WriteOnly Property Project() As Project
      Set(ByVal Value As Project)
         moProject = Value
      End Set
   End Property

   Protected moReady As New LORDATIX.BooleanStack(True)
   ''' <summary>
   ''' Setting False pushes and setting True pops, so the calls nest, and each False needs a
   ''' matching True before Ready reports the earlier state again.
   ''' </summary>
   Protected Property Ready() As Boolean
      Get
         Ready = moReady.Peek()
      End Get
      Set(ByVal Value As Boolean)
         If Value Then
            moReady.Pop()
         Else
            moReady.Push(False)
         End If
      End Set
   End Property


   Protected Sub InitDropDown(ByVal aoDropDown As System.Windows.Forms.ComboBox, ByVal aoProperty As Common.TGInt32)
      ' Clearing first keeps repeated calls from duplicating entries before the current value is
      ' selected.
      aoDropDown.Items.Clear()
      aoDropDown.Items.AddRange(Common.Definitions.Item(aoProperty.DefinitionID).Items)
      aoDropDown.SelectedItem = aoProperty.DefinitionItem
   End Sub

   Protected Sub InitUnitControl(ByVal aoUnitControl As LORDATIX.Units.UnitControl, ByVal aoProperty As Common.IPropertyUnits)
      aoUnitControl.Initialize(aoProperty.UnitList, aoProperty.Unit)
   End Sub

   Friend Overridable Sub LoadData()
   End Sub

   Protected Sub ChangeSection(ByVal aiNewSection As Application.eSection)
      RaiseEvent SectionChange(aiNewSection)
   End Sub

End Class
