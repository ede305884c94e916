Imports VALRIVIA.Framework.Collections

Namespace Entity
    ''' <summary>
    ''' Typed list serialised through ConstantEntity.Cools and ConstantEntity.Heats.
    ''' </summary>
    Public Class TemperatureCollection
        Inherits GenericCollection(Of TemperatureEntity)

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
