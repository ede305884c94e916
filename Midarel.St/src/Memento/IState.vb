' Memento contract: Clone yields an IState copy, and Restore loads state from another IState.
Option Explicit On
Namespace Memento

    Public Interface IState


        Sub Restore(ByVal other As IState)

        Function Clone() As IState

    End Interface
End Namespace
