Imports System.Runtime.CompilerServices

Namespace Extensions

    ''' <summary>
    ''' Provides the extention method for generic type.
    ''' </summary>
    ''' <remarks></remarks>
    <Extension()>
    Public Module GenericExtensions

        ''' <summary>
        ''' Gets the specified function value or return the default value.
        ''' </summary>
        ''' <typeparam name="TSource">The type of the source.</typeparam>
        ''' <typeparam name="TResult">The type of the result.</typeparam>
        ''' <param name="obj">The object.</param>
        ''' <param name="f">The function.</param>
        ''' <param name="defaultValue">The default value is returend when the obj is null.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function GetOrElse(Of TSource, TResult)(ByVal obj As TSource, ByVal f As Func(Of TSource, TResult), Optional defaultValue As TResult = Nothing) As TResult
            ' ReferenceEquals works for an unconstrained TSource. A non-nullable value type boxes
            ' to a non-Nothing object, so f always runs for it.
            If Not Object.ReferenceEquals(obj, Nothing) Then
                Return f(obj)
            End If

            ' Reached only when obj is Nothing, and f is not called. Without an argument this is
            ' the default of TResult, such as False or 0.
            Return defaultValue
        End Function


        ''' <summary>
        ''' Converts to Maybe value.
        ''' </summary>
        ''' <typeparam name="T"></typeparam>
        ''' <param name="obj">The object.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function ToMaybe(Of T)(ByVal obj As T) As Maybe(Of T)
            ' T is taken from the static type of obj, not its runtime type.
            Return Maybe.Create(Of T)(obj)
        End Function

    End Module


End Namespace
