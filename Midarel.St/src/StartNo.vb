''' <summary>
''' NO番号の開始値を表します
''' </summary>
Public Enum StartNo
    ''' <summary>FSユニット</summary>
    FSUnit = 1000
    ''' <summary>ジョイント</summary>
    Joint = 10000
    ''' <summary>ダミー</summary>
    Dummy = 100000
End Enum
