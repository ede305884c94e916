''' <summary>
''' 高度選定チェック結果を表します。
''' </summary>
''' <remarks></remarks>
Public Enum TemperatureMatchResult
    ''' <summary>OK</summary>
    OK
    ''' <summary>オーバー</summary>
    Over
    ''' <summary>アンダー</summary>
    Under
End Enum
