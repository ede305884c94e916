''' <summary>
''' FS-unitへの室内ユニットの登録結果
''' </summary>
Public Enum FSUnitConnectingResult
    ''' <summary>
    ''' 登録成功
    ''' </summary>
    OK = 0
    ''' <summary>
    ''' 登録容量超え
    ''' </summary>
    ExceedCapacity
    ''' <summary>
    ''' 登録台数超え
    ''' </summary>
    TooMany
    ''' <summary>
    ''' 登録中
    ''' </summary>
    Changing
End Enum
