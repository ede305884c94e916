''' <summary>
''' 接続本数妥当性検証結果を表します。
''' </summary>
Public Enum ConnectedQuantityResult
    ''' <summary>規定数量内</summary>
    OK = 0
    ''' <summary>未接続</summary>
    NotConnected
    ''' <summary>接続は1本のみ</summary>
    OnlyOne
    ''' <summary>規定本数以下</summary>
    LessThanStandard
    ''' <summary>最低限規定本数未満</summary>
    LessThanMinimum
    ''' <summary>Names the windows use for the results above.</summary>
    Violation = OnlyOne
    UnderHorsePower = LessThanMinimum
    OverHorsePower = LessThanStandard
End Enum
