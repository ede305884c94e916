Namespace Connects.Rules.FSUnit
    ''' <summary>
    ''' FSユニットの接続可不可結果を表します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum FSUnitConnectingResult
        ''' <summary>接続可能</summary>
        OK = 0
        ''' <summary>容量オーバー</summary>
        ExceedCapacity = 1
        ''' <summary>分岐管容量オーバー</summary>
        ExceedBranchCapacity = 2
        ''' <summary>接続数オーバー</summary>
        TooMany = 3
        ''' <summary>グループ跨り</summary>
        CrossOverGroup = 4
        ''' <summary>移行中</summary>
        Changing = 5
    End Enum
End Namespace
