' Typed collection of SelectionEntity items; all behaviour is inherited from GenericCollection.
Imports VALRIVIA.Framework.Collections

Namespace Entity
Public Class SelectionCollection
    Inherits GenericCollection(Of SelectionEntity)
End Class
End Namespace
