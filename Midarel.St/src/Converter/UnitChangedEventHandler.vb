Namespace Converter
	''' <summary>
	''' 単位変更時イベントハンドラー
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
    Public Delegate Sub UnitChangedEventHandler(ByVal sender As Object, ByVal e As UnitChangedEventArgs)
End Namespace
