Namespace Document
    ''' <summary>
    ''' 生成時イベントハンドラー
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Delegate Sub GeneratedEventHandler(ByVal sender As Object, ByVal e As GeneratedEventArgs)
End Namespace
