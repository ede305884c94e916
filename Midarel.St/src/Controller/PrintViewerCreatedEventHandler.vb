Namespace Controller
    ''' <summary>
    ''' 印刷ビューア作成時イベントハンドラー
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Delegate Sub PrintViewerCreatedEventHandler(ByVal sender As Object, ByVal e As PrintViewerCreatedEventArgs)
End Namespace
