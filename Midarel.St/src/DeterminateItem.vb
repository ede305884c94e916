''' <summary>
''' 判定項目を表します。
''' </summary>
''' <remarks></remarks>
Public Enum DeterminateItem
    ''' <summary>なし</summary>
    None = 0
    ''' <summary>範囲外</summary>
    OutofRange = 1
    ''' <summary>ゼロを含む</summary>
    ContainingZero = 2
    ''' <summary>スペック外</summary>
    OverSpec = 3
    ''' <summary>関係性なし</summary>
    NoRelationship = 4
    ''' <summary>能力オーバー</summary>
    OverCapacity = 5
    ''' <summary>長さゼロ</summary>
    LengthZero = 6
    ''' <summary>負荷分担</summary>
    LoadShare = 7
    ''' <summary>個別混在</summary>
    MixedIndividual = 8

    ''' <summary>集合分岐なし</summary>
    HeaderNotFound = 9
    ''' <summary>集合分岐多重接続</summary>
    HeaderMultiplexed = 10
    ''' <summary>ユニットグループに0m区間あり</summary>
    ContainingZeroInFSGroup = 11
''' <summary>1Tc上限超過</summary>
OverLimitOfOneLantaliaLink = 12
''' <summary>要代理店確認</summary>
ContactAgent = 13

''' <summary>The names the spec checks give the items above.</summary>
ERROR_CAPACITY_RANGE = OutofRange
ERROR_ACTUAL_PIPE_PER_INDOOR = ContainingZero
ERROR_OF_INDORR_PIPE_RULE = OverSpec
INDOOR_PARENT_NOT_SELECTED = NoRelationship
SETTING_DIVIDE_CAPACITY = OverCapacity
NO_ENTRY = LengthZero
PREFER_CENTER_MODE = LoadShare
NO_FSUNIT_HEADER = MixedIndividual
NOT_SELECT_FSUNIT_HEADER = HeaderNotFound
HEADER_MULTIPLEXED = HeaderMultiplexed
HEADER_PIPE_SETTING_NOTHING = ContainingZeroInFSGroup
CONFIRM_LARGE_PIPING = ContactAgent
End Enum
