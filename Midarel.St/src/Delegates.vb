''' <summary>
''' Declares generic delegate types: Action forms take two to four arguments and return nothing, and
''' Func forms take zero to four arguments and return TResult, so any method with a matching
''' signature can be passed as a callback.
''' </summary>
Public Delegate Sub Action(Of T1, T2)(ByVal arg1 As T1, ByVal arg2 As T2)

Public Delegate Sub Action(Of T1, T2, T3)(ByVal arg1 As T1, ByVal arg2 As T2, ByVal arg3 As T3)

Public Delegate Sub Action(Of T1, T2, T3, T4)(ByVal arg1 As T1, ByVal arg2 As T2, ByVal arg3 As T3, ByVal arg4 As T4)

Public Delegate Function Func(Of TResult)() As TResult

Public Delegate Function Func(Of T, TResult)(ByVal arg As T) As TResult

Public Delegate Function Func(Of T1, T2, TResult)(ByVal arg1 As T1, ByVal arg2 As T2) As TResult

Public Delegate Function Func(Of T1, T2, T3, TResult)(ByVal arg1 As T1, ByVal arg2 As T2, ByVal arg3 As T3) As TResult

Public Delegate Function Func(Of T1, T2, T3, T4, TResult)(ByVal arg1 As T1, ByVal arg2 As T2, ByVal arg3 As T3, ByVal arg4 As T4) As TResult
