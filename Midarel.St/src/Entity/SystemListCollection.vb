' Typed collection of SystemListEntity items that adds no members to its generic base.
Namespace Entity
    Public Class SystemListCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of SystemListEntity)

    End Class
End Namespace
