' Typed collection of CoefficientEntity items held by ConstantEntity.
Imports VALRIVIA.Framework.Collections

Namespace Entity
    Public Class CoefficientCollection
        Inherits GenericCollection(Of CoefficientEntity)

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
