Namespace Entity

    ''' <summary>
    ''' 冷媒の情報を保持するコレクションクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class RefrigerantCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of RefrigerantEntity)
    End Class

End Namespace
