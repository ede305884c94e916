Namespace Entity

    ''' <summary>
    ''' パイプの情報を保持するコレクションクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class PipeCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of PipeEntity)

    End Class

End Namespace
