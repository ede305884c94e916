Imports VALRIVIA.Framework.Collections

Namespace Entity
    ''' <summary>
    ''' The hourly records of one city, in time order.
    ''' </summary>
    Public Class RecordCollection
        Inherits GenericCollection(Of RecordEntity)

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
