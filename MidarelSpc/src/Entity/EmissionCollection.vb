' Typed collection of EmissionEntity items held by ConstantEntity.
Imports VALRIVIA.Framework.Collections

Namespace Entity
    Public Class EmissionCollection
        Inherits GenericCollection(Of EmissionEntity)

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
