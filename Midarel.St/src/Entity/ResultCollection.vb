' Typed collection of ResultEntity items; all behaviour is inherited from GenericCollection.
Imports VALRIVIA.Framework.Collections

Namespace Entity
Public Class ResultCollection
    Inherits GenericCollection(Of ResultEntity)
End Class
End Namespace
