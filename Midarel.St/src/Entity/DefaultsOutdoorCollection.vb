' Outdoor defaults looked up by unit type flags.
Namespace Entity
    Public Class DefaultsOutdoorCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of DefaultsOutdoorEntity)

        Public Function GetDefault(ByVal type As UnitTypes) As DefaultsOutdoorEntity
            For Each def As DefaultsOutdoorEntity In Me
                ' Flag test: the entry's Type must contain every bit of type. The first such entry
                ' in order wins, else Nothing.
                If (def.Type And type) = type Then
                    Return def
                End If
            Next
            Return Nothing
        End Function
    End Class
End Namespace
