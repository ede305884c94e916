Imports System.Runtime.CompilerServices

Namespace Extensions

    ''' <summary>
    ''' Provides the extension method for handling a decision execution.
    ''' </summary>
    ''' <remarks></remarks>
    <Extension()>
    Public Module BooleanExtensions

        ''' <summary>
        ''' Match the specified cond.
        ''' </summary>
        ''' <typeparam name="T"></typeparam>
        ''' <param name="cond">if set to <c>true</c> [cond].</param>
        ''' <param name="true">The true.</param>
        ''' <param name="false">The false.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function Match(Of T)(ByVal cond As Boolean, ByVal [true] As T, ByVal [false] As T) As T
            ' Both arguments are evaluated before the call, so unlike If(cond, a, b), side effects
            ' or exceptions in either argument always happen.
            If cond Then
                Return [true]
            Else
                Return [false]
            End If
        End Function

    End Module


End Namespace
