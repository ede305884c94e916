' XML collection of manual entries.
Namespace Entity
    Public Class ManualCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of ManualEntity)
    End Class
End Namespace
