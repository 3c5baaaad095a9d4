' Base user control for content panels, sharing a project reference, a nestable ready flag and
' helpers that fill combo boxes and unit controls from typed properties. It also raises requests
' to switch section and copies a grid to the clipboard. Derived panels override LoadData.
Imports Compass.Common
Imports Compass.Common.Definitions
Imports Compass.Common.Documents
Imports LORDATIX.Units
Imports C1.Win.C1FlexGrid
#Region " Namespace "

#End Region

Friend Class IContentControl : Inherits UserControl

    Friend Event SectionChange(ByVal aiNewSection As Application.eSection)
    Protected moProject As Project
    ''' <summary>
    ''' Starts with True, so Ready reads True once every False push has been matched by a pop.
    ''' </summary>
    Protected moReady As New LORDATIX.BooleanStack(True)

    '---------- ReadWrite Properties ----------

    Protected Property Ready() As Boolean
        Get
            Ready = moReady.Peek
        End Get
        Set(ByVal Value As Boolean)
            ' Setting True pops rather than pushes, so nested False settings must each be undone
            ' before Ready returns True.
            If Value = True Then
                moReady.Pop()
            Else
                moReady.Push(False)
            End If
        End Set
    End Property

    '---------- Public Methods ----------

    Friend Overridable Sub LoadData()
    End Sub

    '---------- Protected Methods ----------

    Protected Sub InitDropDown(ByVal aoDropDown As ComboBox, ByVal aoProperty As TGInt32)

        aoDropDown.Items.Clear()
        aoDropDown.Items.AddRange(Definitions.Item(aoProperty.DefinitionID).Items())
        ' Runs after the refill so the property's current item can be selected among the new
        ' entries.
        aoDropDown.SelectedItem = aoProperty.DefinitionItem

    End Sub

    Protected Sub InitUnitControl(ByVal aoUnitControl As UnitControl, ByVal aoProperty As TGSingle)

        aoUnitControl.Initialize(aoProperty.UnitList, aoProperty.Unit)

    End Sub

    Protected Sub ChangeSection(ByVal aiNewSection As Application.eSection)

        RaiseEvent SectionChange(aiNewSection)

    End Sub

    Protected Sub CopyGridToClipboard(ByVal aoGrid As C1FlexGrid)

        ' Copies every cell from 0,0, fixed rows and columns included, and turns each CR row break
        ' into CR LF.
        Clipboard.SetDataObject(aoGrid.GetCellRange(0, 0, aoGrid.Rows.Count - 1, aoGrid.Cols.Count - 1).Clip.Replace(Chr(13), Chr(13) & Chr(10)))

    End Sub

End Class

#Region " Namespace "

#End Region
