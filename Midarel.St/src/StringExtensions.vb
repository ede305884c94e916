' Returns the last count characters of a string.
Option Strict On

Public Module StringExtensions

    <System.Runtime.CompilerServices.Extension()> _
    Public Function TakeRight(ByVal source As String, ByVal count As Integer) As String

        If source Is Nothing Then
            Throw New ArgumentNullException("source")
        End If
        If count < 0 Then
            Throw New System.IndexOutOfRangeException()
        End If
        ' Counts past the end are clamped: "ABCDE" with 3 gives "CDE", with 10 the whole string,
        ' with 0 an empty string; a negative count throws IndexOutOfRangeException.
        Dim n As Integer = If(count > source.Length, source.Length, count)
        Return source.Substring(source.Length - n)
    End Function

End Module
