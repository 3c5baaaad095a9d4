' Stand-in for the maker's utility library: UnitControl (a drop-down list of units) and
' UnitChangedArgs, written from the program's calls; not the vendor's code.

Namespace LORDATIX.Units

  ''' <summary>The unit picked, and whether the value shown should be converted into it.</summary>
  Public Class UnitChangedArgs
    Inherits EventArgs

    Private moNewUnit As Unit
    Private mbConvert As Boolean

    Public Sub New(ByVal aoNewUnit As Unit, ByVal abConvert As Boolean)
      moNewUnit = aoNewUnit
      mbConvert = abConvert
    End Sub

    Public ReadOnly Property NewUnit() As Unit
      Get
        Return moNewUnit
      End Get
    End Property

    ''' <summary>True: the value is to be converted into the new unit; False: only relabelled.</summary>
    Public ReadOnly Property Convert() As Boolean
      Get
        Return mbConvert
      End Get
    End Property
  End Class

  ''' <summary>
  ''' A drop-down list of units. Picking a unit other than the current one raises UnitChanged with
  ''' Convert True; filling the list (Initialize, or the first unit selected after the list was
  ''' emptied) raises nothing.
  ''' </summary>
  Public Class UnitControl
    Inherits ComboBox

    Private moCurrent As Unit
    Private mbLoading As Boolean

    Public Event UnitChanged(ByVal sender As Object, ByVal e As UnitChangedArgs)

    Public Sub New()
      MyBase.New()
      Me.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    ''' <summary>Fills the list with aoUnits and selects aoCurrent (matched by ID).</summary>
    Public Sub Initialize(ByVal aoUnits As Unit(), ByVal aoCurrent As Unit)
      mbLoading = True
      Try
        Me.Items.Clear()
        If aoUnits IsNot Nothing Then
          For Each loUnit As Unit In aoUnits
            Me.Items.Add(loUnit)
          Next
        End If
        Me.SelectedIndex = IndexOf(aoCurrent)
        moCurrent = TryCast(Me.SelectedItem, Unit)
      Finally
        mbLoading = False
      End Try
    End Sub

    Private Function IndexOf(ByVal aoUnit As Unit) As Integer
      Dim loUnit As Unit

      If aoUnit Is Nothing Then Return -1
      For i As Integer = 0 To Me.Items.Count - 1
        loUnit = TryCast(Me.Items(i), Unit)
        If loUnit IsNot Nothing AndAlso loUnit.ID = aoUnit.ID Then Return i
      Next
      Return -1
    End Function

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
      Dim loUnit As Unit = TryCast(Me.SelectedItem, Unit)
      Dim loOld As Unit = moCurrent

      MyBase.OnSelectedIndexChanged(e)
      If mbLoading Then Return
      moCurrent = loUnit
      If loUnit IsNot Nothing AndAlso loOld IsNot Nothing AndAlso loUnit.ID <> loOld.ID Then
        OnUnitChanged(New UnitChangedArgs(loUnit, True))
      End If
    End Sub

    Protected Overridable Sub OnUnitChanged(ByVal e As UnitChangedArgs)
      RaiseEvent UnitChanged(Me, e)
    End Sub
  End Class

End Namespace
