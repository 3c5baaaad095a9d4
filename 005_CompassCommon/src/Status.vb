#Region "Status"


''' <summary>
''' This class is used to track the status of objects in the app. For
''' example, a Job object would have a status that would tell it whether
''' its data had been modified since it had last been saved in order
''' to indicate that the job needed to be saved or not (i.e. does the
''' save icon "flash").  Additionally, any object can set itslef to be
''' enabled or disabled which means that modifications
'''  will be applied or not.
''' </summary>
Public NotInheritable Class Status

#Region " Instance "

#Region " Enumerations "

#Region " eStatusEvent "

  ''' <summary>
  ''' Kinds of status change passed with the StatusChange event.
  ''' </summary>
  Public Enum eStatusEvent
    Change = 1
    NotSaved
  End Enum

#End Region

#End Region

#Region " Attributes "
#Region " Events "

  ''' <summary>
  ''' When the Changed value changes, this event is fired with whether
  ''' it just changed or if it was never saved as arguments. These eventArgs
  ''' can be passed into something handling this state change object.
  ''' </summary>
  Public Event StatusChange(ByVal aiEvent As eStatusEvent)

#End Region

  ''' <summary>
  ''' Starts saved and enabled.
  ''' </summary>
  Private mbChanged As Boolean = False
  Private mbEnabled As Boolean = True

#End Region

#Region " Properties "

#Region " Read-write "

#Region " Changed "

  ''' <summary>
  ''' When set to true, the object flashes the save icon. When
  ''' set to false, it denotes the save icon should stop flashing.
  ''' </summary>
  Public Property Changed() As Boolean
    Get
      Return mbChanged
    End Get

    Set(ByVal Value As Boolean)
      ' While disabled, every assignment is ignored, including False.
      If mbEnabled = True Then

        ' Only want to save if it was previously in a saved state.
        If Value = True And mbChanged = False Then
          ' Going from saved to changed raises NotSaved and then Change. Setting True again
          ' raises only Change, and setting False raises nothing.
          mbChanged = Value

          RaiseEvent StatusChange(eStatusEvent.NotSaved)

        End If

        ' Don't want to return if it's already changed. 
        ' We do not want the icon to flash (and thus changed to go 'false'),
        ' if the object changed (thus flagging the 'changed to true') again.
        If Value Then
          mbChanged = Value

          RaiseEvent StatusChange(eStatusEvent.Change)

        End If

        mbChanged = Value

      End If
    End Set

  End Property

#End Region

#Region " Enabled "

  ''' <summary>
  ''' Defines if adding changes are enabled.
  ''' </summary>
  Public WriteOnly Property Enabled() As Boolean
    Set(ByVal Value As Boolean)
      ' Disabling blocks only the Changed setter; NotSaved still marks the object changed.
      mbEnabled = Value

    End Set
  End Property

#End Region

#End Region

#Region " Write-only "

#Region " NotSaved "

  ''' <summary>
  ''' Writeonly property sets the object to be not saved - flashing
  ''' </summary>
  Public WriteOnly Property NotSaved() As Boolean
    Set(ByVal Value As Boolean)
      ' The assigned value is not read: any assignment marks the object changed and raises
      ' NotSaved, even while disabled.
      mbChanged = True
      RaiseEvent StatusChange(eStatusEvent.NotSaved)
    End Set

  End Property

#End Region

#End Region

#End Region

#Region " Constructors "

  Public Sub New()
    MyBase.New()
  End Sub

#End Region

#End Region

End Class

#End Region
