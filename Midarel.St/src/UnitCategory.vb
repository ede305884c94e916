''' <summary>
''' ユニットの区分を表します。
''' </summary>
Public Enum UnitCategory
    ''' <summary>
    ''' 区分なし
    ''' </summary>
    None = 0
    ''' <summary>
    ''' 室外ユニット
    ''' </summary>
    Outdoor
    ''' <summary>
    ''' T-SHAPE型室外ユニット
    ''' </summary>
    TShape
    ''' <summary>
    ''' 室内ユニット
    ''' </summary>
    Indoor
    ''' <summary>
    ''' PMV
    ''' </summary>
    Pmv
    ''' <summary>
    ''' 天カセパネル
    ''' </summary>
    CeilingPanel
    ''' <summary>
    ''' 継ぎ手
    ''' </summary>
    Joint
    ''' <summary>
    ''' ヘッダー
    ''' </summary>
    Header
    ''' <summary>
    ''' FS-unit
    ''' </summary>
    FSunit
    ''' <summary>
    ''' リモコン
    ''' </summary>
    Remocon
    ''' <summary>
    ''' コントローラー
    ''' </summary>
    Controller
    ''' <summary>
    ''' BMS
    ''' </summary>
    Bms
    ''' <summary>
    ''' ソフトウェア
    ''' </summary>
    Software

End Enum
