' Stand-in for the maker's utility library: array helpers, written from the program's calls.

Namespace LORDATIX

    ''' <summary>Element-wise operations and searches on Single arrays.</summary>
    Public Class Arrays

        ''' <summary>Multiplies every element of afValues by afFactor, in place.</summary>
        Public Shared Sub MultiplyByScalar(ByVal afFactor As Single, ByVal afValues() As Single)
            If afValues Is Nothing Then Return
            For i As Integer = 0 To afValues.Length - 1
                afValues(i) *= afFactor
            Next
        End Sub

        ''' <summary>Adds afAddend element by element to afTarget, in place (over the shorter length).</summary>
        Public Shared Sub AddTo(ByVal afTarget() As Single, ByVal afAddend() As Single)
            If afTarget Is Nothing OrElse afAddend Is Nothing Then Return
            For i As Integer = 0 To Math.Min(afTarget.Length, afAddend.Length) - 1
                afTarget(i) += afAddend(i)
            Next
        End Sub

        ''' <summary>
        ''' Index of the largest element between aiFirst and aiLast (inclusive; the first one on a
        ''' tie), or -1 when the range holds no element. The last argument is 0 at every call; its
        ''' meaning is not visible from the callers, so it is not used.
        ''' </summary>
        Public Shared Function Maximum(ByVal afValues() As Single, ByVal aiFirst As Integer, ByVal aiLast As Integer, ByVal aiFlag As Integer) As Integer
            Return Find(afValues, aiFirst, aiLast, True)
        End Function

        ''' <summary>Index of the smallest element between aiFirst and aiLast, or -1; see Maximum.</summary>
        Public Shared Function Minimum(ByVal afValues() As Single, ByVal aiFirst As Integer, ByVal aiLast As Integer, ByVal aiFlag As Integer) As Integer
            Return Find(afValues, aiFirst, aiLast, False)
        End Function

        Private Shared Function Find(ByVal afValues() As Single, ByVal aiFirst As Integer, ByVal aiLast As Integer, ByVal abMaximum As Boolean) As Integer
            Dim liIndex As Integer = -1
            If afValues Is Nothing Then Return -1
            For i As Integer = Math.Max(aiFirst, 0) To Math.Min(aiLast, afValues.Length - 1)
                If Single.IsNaN(afValues(i)) Then Continue For
                If liIndex = -1 Then
                    liIndex = i
                ElseIf abMaximum AndAlso afValues(i) > afValues(liIndex) Then
                    liIndex = i
                ElseIf Not abMaximum AndAlso afValues(i) < afValues(liIndex) Then
                    liIndex = i
                End If
            Next
            Return liIndex
        End Function

    End Class

End Namespace
