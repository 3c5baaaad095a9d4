' Keeps an ordered list of MSKBEntry items. Through these add methods, an ID is stored at most
' once as a recommendation and at most once as a warning. Each add method scans every stored entry
' for the same ID and Warning flag, and it adds a new entry only when none matches, so the time
' each add takes grows with the list length.
Imports Compass.Common

Friend NotInheritable Class MSKBEntries
    Inherits Collections.Specialized.NameObjectCollectionBase

#Region "  Class-level Declarations  "

#End Region

#Region "  Properties  "

    ''' <summary>
    ''' Position is zero-based and follows insertion order; an index outside the list makes the base
    ''' class throw.
    ''' </summary>
    Default Friend Shadows ReadOnly Property Item(ByVal aiIndex As Int32) As MSKBEntry
        Get
            Return CType(MyBase.BaseGet(aiIndex), MSKBEntry)
        End Get
    End Property

    Friend ReadOnly Property Items() As System.Collections.ICollection
        Get
            Return MyBase.BaseGetAllValues()
        End Get
    End Property

#End Region

#Region "  Methods  "

    Friend Sub AddRecommendation(ByVal aiID As Int32)

        Dim bExists As Boolean

        For Each oEntry As MSKBEntry In Items
            If oEntry.ID = aiID And oEntry.Warning = False Then
                bExists = True
                Exit For
            End If
        Next

        If Not bExists Then
            Dim oNewEntry As New MSKBEntry(aiID, False)
            MyBase.BaseAdd("", oNewEntry)
        End If

    End Sub

    ''' <summary>
    ''' Adds a recommendation for a KBEntry only when its Recommendations array holds at least one
    ''' item, so an entry without recommendations is skipped; Recommendations must not be Nothing.
    ''' </summary>
    Friend Sub AddRecommendation(ByVal aoEntry As KBEntry)

        Dim bExists As Boolean

        If aoEntry.Recommendations.Length <> 0 Then

            For Each oEntry As MSKBEntry In Items
                If oEntry.ID = aoEntry.ID And oEntry.Warning = False Then
                    bExists = True
                    Exit For
                End If
            Next

            If Not bExists Then
                Dim oNewEntry As New MSKBEntry(aoEntry.ID, False)
                MyBase.BaseAdd("", oNewEntry)
            End If

        End If

    End Sub

    Friend Sub AddWarning(ByVal aiID As Int32)

        Dim bExists As Boolean

        For Each oEntry As MSKBEntry In Items
            If oEntry.ID = aiID And oEntry.Warning = True Then
                bExists = True
                Exit For
            End If
        Next

        If Not bExists Then
            Dim oNewEntry As New MSKBEntry(aiID, True)
            MyBase.BaseAdd("", oNewEntry)
        End If

    End Sub

    ''' <summary>
    ''' Works like the KBEntry recommendation overload, but it checks Observations and adds a
    ''' warning entry.
    ''' </summary>
    Friend Sub AddWarning(ByVal aoEntry As KBEntry)

        Dim bExists As Boolean

        If aoEntry.Observations.Length <> 0 Then

            For Each oEntry As MSKBEntry In Items
                If oEntry.ID = aoEntry.ID And oEntry.Warning = True Then
                    bExists = True
                    Exit For
                End If
            Next

            If Not bExists Then
                Dim oNewEntry As New MSKBEntry(aoEntry.ID, True)
                MyBase.BaseAdd("", oNewEntry)
            End If

        End If

    End Sub

    Friend Shadows Sub Clear()
        MyBase.BaseClear()
    End Sub

#End Region

End Class
