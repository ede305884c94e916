''' <summary>
''' フォルダブラウザの差し替えに対応する
''' </summary>
''' <remarks>
''' 関数と操作が不自然な箇所があるが、テスト時はファイル選択せず固定パスを返す
''' フォルダブラウザに対応するため入力チェックなどは行わない
''' </remarks>
Public Interface IFolderBrowserAdapter
    Inherits IDisposable

    ''' <summary>
    ''' 選択されたフォルダパスを取得します。
    ''' </summary>
    ''' <remarks>
    ''' プロパティからメソッドへ何らかの変更を加える必要がある為
    ''' </remarks>
    Property [SelectedPath]() As String
    ''' <summary>
    ''' フォルダ選択ダイアログボックスが表示されます。
    ''' </summary>
    ''' <remarks></remarks>
    Function [ShowDialog](owner As IWin32Window) As DialogResult

End Interface
