''' <summary>
''' タイプを表します
''' </summary>
Public Enum DataType
    ''' <summary>室外機</summary>
    Outdoor = 1
    ''' <summary>室内機</summary>
    Indoor
    ''' <summary>ジョイント</summary>
    Joint
    ''' <summary>ユニットグループ</summary>
    FSUnit
    ''' <summary>ユニット</summary>
    Dummy
    ''' <summary>Names the windows use for the types above.</summary>
    OutdoorData = Outdoor
    IndoorData = Indoor
    JointData = Joint
    ''' <summary>The free place ("No Component") that the menu pastes onto and does not delete.</summary>
    FSUnitData = Dummy
    FSUnitNew = FSUnit
    FresnAir = FSUnit
    ''' <summary>熱源機 (室外機)</summary>
    HeatSource = Outdoor
    ''' <summary>配管</summary>
    Pipe = 6
End Enum

''' <summary>
''' 三角フラッグの状態を表します
''' </summary>
Public Enum ThreeCheckedState
    ''' <summary>オフ</summary>
    UnChecked
    ''' <summary>オン</summary>
    Checked
    ''' <summary>不確定</summary>
    Indeteminate
End Enum

''' <summary>
''' サイクルパイプチェックでの製品種別を表します
''' </summary>
Public Enum ProductCategory
    ''' <summary>
    ''' None is zero, so an unset ProductCategory reads as None. The other members count up from
    ''' 1 in declaration order, so reordering them changes their numbers.
    ''' </summary>
    None
    ''' <summary>室外機</summary>
    Outdoor
    ''' <summary>T形</summary>
    TShape
    ''' <summary>室内機</summary>
    Indoor
    ''' <summary>PMV</summary>
    Pmv
    ''' <summary>オプション品</summary>
    Optionals
    ''' <summary>ジョイント</summary>
    Joint
    ''' <summary>集合分岐</summary>
    Header
    ''' <summary>FSユニット</summary>
    FSunit
    ''' <summary>リモコン</summary>
    Remocon
    ''' <summary>集中コントローラ</summary>
    Controller
    ''' <summary>BMS</summary>
    Bms
    ''' <summary>ソフトウェア</summary>
    Software
End Enum
