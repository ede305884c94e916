' Declares a typed collection holding CapacityNotationEntity items, built on the framework's
' generic collection base.
Namespace Entity
    ''' <summary>
    ''' 能力内数コレクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CapacityNotationCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of CapacityNotationEntity)

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
