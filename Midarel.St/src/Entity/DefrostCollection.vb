' Maps a temperature to a defrost value by threshold.
Namespace Entity
    Public Class DefrostCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of DefrostEntity)

        Private Const DefaultValue As Double = 1

        Public Function GetValue(ByVal temperature As Double) As Double
            Dim result As Double = DefaultValue
            Dim f As DefrostEntity
            For Each f In Me
                ' Keeps the last entry, in order, at or below temperature; with -5→0.8 then 0→0.9,
                ' a temperature of 2 gives 0.9 and -10 gives 1.
                If f.Temperature <= temperature Then
                    result = f.Value
                End If
            Next
            Return result
        End Function
    End Class
End Namespace
