''' <summary>
''' One knowledge-base item as MSKBEntries stores it: an ID, plus a Warning flag set by the
''' constructor that separates a warning from a recommendation. Accepted and Expanded start False
''' and change only through their setters. ID and Warning also have setters, so changing either
''' after the entry has been added bypasses the duplicate check that MSKBEntries makes when adding.
''' </summary>
Friend NotInheritable Class MSKBEntry

#Region "  Class-level Declarations  "

    Private miID As Int32
    Private mbWarning As Boolean
    Private mbAccepted As Boolean
    Private mbExpanded As Boolean

#End Region

#Region "  Constructors  "

    Friend Sub New(ByVal aiID As Int32, ByVal abWarning As Boolean)
        miID = aiID
        mbWarning = abWarning
    End Sub

#End Region

#Region "  Properties  "

    Friend Property ID() As Integer
        Get
            Return miID
        End Get
        Set(ByVal Value As Integer)
            miID = Value
        End Set
    End Property

    Friend Property Accepted() As Boolean
        Get
            Return mbAccepted
        End Get
        Set(ByVal Value As Boolean)
            mbAccepted = Value
        End Set
    End Property

    Friend Property Expanded() As Boolean
        Get
            Return mbExpanded
        End Get
        Set(ByVal Value As Boolean)
            mbExpanded = Value
        End Set
    End Property

    Friend Property Warning() As Boolean
        Get
            Return mbWarning
        End Get
        Set(ByVal Value As Boolean)
            mbWarning = Value
        End Set
    End Property

#End Region

End Class
