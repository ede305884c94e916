''' <summary>
''' 集約分岐の接続結果
''' </summary>
''' <remarks></remarks>
Public Enum ConnectingResult
    ''' <summary>接続可能</summary>
    OK = 0
    ''' <summary>容量オーバー</summary>
    ExceedCapacity = 1
    ''' <summary>接続数オーバー</summary>
    TooMany = 2
    ''' <summary>1対1強制</summary>
    OneByOne = 3
    ''' <summary>不明(集合分岐でないかスペック外の組合せ)</summary>
    Unknown = 4
    ''' <summary>Names the windows use for the results above.</summary>
    NoError = OK
    Success = OK
    SuccessConnect = OK
    Logically = OK
    OverCapacity = ExceedCapacity
    OverMessage = ExceedCapacity
    Vertically = ExceedCapacity
    RunOverCapacity = TooMany
    Overheight = TooMany
    ExceedPort = TooMany
    RunOverCapacityJudgeCount = OneByOne
    Physically = OneByOne
    NoOverCapacity = OneByOne
    ExceedHotwaterCapacitySum = OneByOne
End Enum
