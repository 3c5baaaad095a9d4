' Base user control for content panes. It holds the Project assigned through the write-only
' Project property, keeps a nested Ready flag on a stack, and has helpers that fill a combo box or
' a unit control from a property's definition and units. Derived controls override LoadData, which
' does nothing here.
Imports System.Windows.Forms
Imports Compass.Common
Imports LORDATIX.Units
Imports LORDATIX.Utility
Imports LORDATIX.EventLog

Partial Friend Class IContentControl
	Inherits System.Windows.Forms.UserControl

#Region " Friend methods and properties "
	Protected moReady As New LORDATIX.BooleanStack(True)
	Protected moProject As Project

	Public Sub New()

	End Sub

#End Region

#Region " Protected Methods and Properties "


       Friend WriteOnly Property Project() As Project
           Set(ByVal Value As Project)

               moProject = Value

           End Set
       End Property


       Protected Property Ready() As Boolean
		Get
			Return Me.moReady.Peek()
		End Get

		Set(ByVal Value As Boolean)

			' Each Ready = False pushes a False and each Ready = True pops one, so the calls must
			' be paired; the getter reads whatever is on top.
			If Value Then
				Me.moReady.Pop()
			Else
				Me.moReady.Push(False)
			End If

		End Set
	End Property

	Protected Sub InitDropDown(ByVal aoDropDown As ComboBox, ByVal aoProperty As TGInt32)

		aoDropDown.Items.Clear()
		aoDropDown.Items.AddRange(Definitions.Item(aoProperty.DefinitionID).Items)
		aoDropDown.SelectedItem = aoProperty.DefinitionItem

	End Sub

	Protected Sub InitUnitControl(ByVal aoUnitControl As UnitControl, ByVal aoProperty As IPropertyUnits)

		aoUnitControl.Initialize(aoProperty.UnitList, aoProperty.Unit)

	End Sub

       Friend Overridable Sub LoadData()

       End Sub

#End Region

   End Class
