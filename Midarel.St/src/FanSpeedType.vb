''' <summary>
''' 風速を表します。
''' </summary>
''' <remarks></remarks>
Public Enum FanSpeedType
    ''' <summary>強</summary>
    High = 4
    ''' <summary>中</summary>
    Mid = 3
    Middle2 = Mid
    ''' <summary>弱</summary>
    Low = 2
End Enum
