Imports VALRIVIA.Framework.Collections

Namespace Entity
    ''' <summary>
    ''' Typed list serialised through ConstantEntity.Standards.
    ''' </summary>
    Public Class StandardCollection
        Inherits GenericCollection(Of StandardEntity)

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
