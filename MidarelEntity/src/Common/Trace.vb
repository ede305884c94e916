Namespace Global.Midarel.Common

    ''' <summary>
    ''' 例外をトレースに書き出します。
    ''' </summary>
    Public NotInheritable Class Trace

        Private Sub New()
        End Sub

        ''' <summary>
        ''' 例外の内容 (スタックトレースを含む) をトレースリスナーに書き出します。
        ''' </summary>
        Public Shared Sub Write(ByVal ex As Exception)
            If ex Is Nothing Then Return
            System.Diagnostics.Trace.TraceError("{0:yyyy/MM/dd HH:mm:ss} {1}", DateTime.Now, ex)
            System.Diagnostics.Trace.Flush()
        End Sub

    End Class

End Namespace
