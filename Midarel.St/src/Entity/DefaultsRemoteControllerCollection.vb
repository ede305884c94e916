' Holds default remote controller entries that are looked up by a model number's text, with "*"
' matching any model.
Namespace Entity
    Public Class DefaultsRemoteControllerCollection : Inherits VALRIVIA.Framework.Collections.GenericCollection(Of DefaultsRemoteControllerEntity)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returns the No of the first entry in collection order whose Model is modelType's text or
        ''' "*", so a "*" placed earlier beats an exact match. For example, 5 matches Model "5". The
        ''' result is -1 when nothing matches.
        ''' </summary>
        Public Function GetDefaultRemoteControllerNo(ByVal modelType As Integer) As Integer
            For Each entity As DefaultsRemoteControllerEntity In Me
                If entity.Model = modelType.ToString OrElse entity.Model = "*" Then
                    Return entity.No
                End If
            Next

            Return -1
        End Function
    End Class
End Namespace
