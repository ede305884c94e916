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
End Enum
