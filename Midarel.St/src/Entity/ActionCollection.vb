' Typed collection of ActionEntity items, with all behaviour inherited from GenericCollection.
Imports VALRIVIA.Framework.Collections

Namespace Entity
    Public Class ActionCollection
        Inherits GenericCollection(Of ActionEntity)
    End Class
End Namespace
