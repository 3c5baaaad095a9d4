' Base user control for the content panes that work on a shared Project. Subclasses override
' ActiveGrid, CopyGrid and LoadData, read moProject, and raise SectionChange through
' ChangeSection. The Ready flag lets a subclass mute its own event handlers while it fills
' controls in code. The InitDropDown and InitUnitControl helpers refill combo boxes from
' definitions or unit lists.
Imports LORDATIX
Imports Compass.Common

Friend Class IContentControl
	Inherits System.Windows.Forms.UserControl

	Friend Event SectionChange(ByVal aiNewSection As Application.eSection)

	Protected moProject As Project

	Protected moReady As New BooleanStack(True)

#Region " Properties "

	Friend Overridable ReadOnly Property ActiveGrid() As Integer
		Get

		End Get
	End Property

	Friend WriteOnly Property Project() As Project
		Set(ByVal Value As Project)
			moProject = Value
		End Set
	End Property

	''' <summary>
	''' The getter reads the top of the stack. Setting False pushes and setting True pops, so every
	''' Ready = False needs exactly one matching Ready = True before the earlier state returns.
	''' </summary>
	Protected Property Ready() As Boolean
		Get
			Return moReady.Peek
		End Get
		Set(ByVal Value As Boolean)
			If Value Then
				moReady.Pop()
			Else
				moReady.Push(False)
			End If
		End Set
	End Property

#End Region

#Region " Methods "

	Protected Sub ChangeSection(ByVal aiNewSection As Application.eSection)
		RaiseEvent SectionChange(aiNewSection)
	End Sub

	Friend Overridable Sub CopyGrid()

	End Sub

	Friend Overridable Sub LoadData()

	End Sub

	Protected Sub InitDropDown(ByVal aoDropDown As ComboBox, ByVal aoDefinition As Definition)
		aoDropDown.Items.Clear()
		aoDropDown.Items.AddRange(aoDefinition.Items)
	End Sub

	Protected Sub InitDropDown(ByVal aoDropDown As ComboBox, ByVal aoProperty As TGInt32)
		aoDropDown.Items.Clear()
		' The item list comes from the definition the property names, and the property's current
		' definition item is then selected.
		aoDropDown.Items.AddRange(Definitions.Item(aoProperty.DefinitionID).Items)
		aoDropDown.SelectedItem = aoProperty.DefinitionItem
	End Sub

	Protected Sub InitUnitControl(ByVal aoComboxBox As ComboBox, ByVal aoProperty As IPropertyUnits)
		aoComboxBox.Items.Clear()
		aoComboxBox.Items.AddRange(aoProperty.UnitList)
		aoComboxBox.SelectedItem = aoProperty.Unit
	End Sub

#End Region

End Class
