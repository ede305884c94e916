Imports VALRIVIA.Framework.Collections

Namespace Entity

    ''' <summary>
    ''' スペック変更履歴のコレクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ChangeStatusCollection
        Inherits GenericCollection(Of ChangeStatusEntity)
    End Class
End Namespace
