Namespace Document
    ''' <summary>
    ''' 生成時イベントのデータ: 出力されたファイルのパスを保持します
    ''' </summary>
    Public Class GeneratedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Set only by the constructor and exposed without a setter, so the path cannot change
        ''' after the event is created.
        ''' </summary>
        Private _filePath As String

        Public ReadOnly Property FilePath As String
            Get
                Return _filePath
            End Get
        End Property

        Public Sub New(ByVal filePath As String)
            _filePath = filePath
        End Sub
    End Class
End Namespace
