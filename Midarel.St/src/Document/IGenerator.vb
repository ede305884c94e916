Namespace Document
    ''' <summary>
    ''' ジェネレーターの共通処理を提供します
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IGenerator
        ''' <summary>
        ''' 図面形式を返します
        ''' </summary>
        ReadOnly Property DocumentType As DocumentType
        ''' <summary>
        ''' ページ種別を返します
        ''' </summary>
        ReadOnly Property PageType As PageType
        ''' <summary>
        ''' 生成します
        ''' </summary>
        ''' <param name="filePath"></param>
        ''' <remarks></remarks>
        Sub Generate(ByVal filePath As String)
        ''' <summary>
        ''' ファイルを出力するたびに発生します
        ''' </summary>
        Event Generated As GeneratedEventHandler
    End Interface
End Namespace
