' Per-model-type temperature defaults, with a lookup that returns the entry for a requested type
' or none.
Imports Midarel

Namespace Entity

    Public Class DefaultsModelTypeEntity
        Property Unit As TemperatureUnits
        Property Type As ModelTypes
        ''' <summary>
        ''' The three ranges start as new instances, so they are not Nothing after construction
        ''' unless they are replaced.
        ''' </summary>
        Property CoolingDry As New NullableUpdownRange(Of Double)
        Property CoolingWet As New NullableUpdownRange(Of Double)
        Property HeatingWet As New NullableUpdownRange(Of Double)
    End Class

    Public Class DefaultsModelTypeCollection
        Inherits List(Of DefaultsModelTypeEntity)

        Public Function GetDefault(type As ModelTypes) As Maybe(Of DefaultsModelTypeEntity)
            ' Scans in list order and returns the first entry whose Type matches, so a later entry
            ' with the same type is never returned.
            For Each d In Me
                If d.Type = type Then
                    Return Maybe.Some(d)
                End If
            Next
            Return Maybe.None
        End Function

    End Class

End Namespace
