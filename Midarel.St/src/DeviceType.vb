''' <summary>
''' Device kinds numbered implicitly from Header at 0 to Software at 4, so reordering changes
''' values.
''' </summary>
Public Enum DeviceType
    ''' <summary>ヘッダー分岐</summary>
    Header
    ''' <summary>ローカルサーバー</summary>
    LocalServer
    ''' <summary>リレーインターフェース</summary>
    RelayInterface
    ''' <summary>セントラルコントローラー</summary>
    CentralController
    ''' <summary>ソフトウェア</summary>
    Software
End Enum
