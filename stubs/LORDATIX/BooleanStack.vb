' Stand-in for the maker's utility library: a stack of Boolean flags, written from the program's calls.

Namespace LORDATIX

    ''' <summary>
    ''' A stack of Boolean values for nestable flags (Push to suspend, Pop to restore). A stack
    ''' created with an initial value keeps that value at the bottom: Pop never removes it, so an
    ''' extra Pop leaves the flag at its initial state. An empty stack gives False.
    ''' </summary>
    Public Class BooleanStack

        Private moStack As New Stack(Of Boolean)
        Private mbHasBase As Boolean

        Public Sub New()
            mbHasBase = False
        End Sub

        Public Sub New(ByVal abInitial As Boolean)
            moStack.Push(abInitial)
            mbHasBase = True
        End Sub

        Public Sub Push(ByVal abValue As Boolean)
            moStack.Push(abValue)
        End Sub

        ''' <summary>Removes and returns the top value (the bottom value is only returned).</summary>
        Public Function Pop() As Boolean
            If moStack.Count = 0 Then Return False
            If mbHasBase AndAlso moStack.Count = 1 Then Return moStack.Peek()
            Return moStack.Pop()
        End Function

        ''' <summary>The top value.</summary>
        Public Function Peek() As Boolean
            If moStack.Count = 0 Then Return False
            Return moStack.Peek()
        End Function

    End Class

End Namespace
