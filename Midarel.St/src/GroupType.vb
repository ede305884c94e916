'==========================================================================
''' <summary>
''' グループの種別を表します
''' </summary>
''' <remarks></remarks>
'==========================================================================
Public Enum GroupType

    ''' <summary>個別</summary>
    Individual = 0

    ''' <summary>集合分岐ヘッダー</summary>
    Header

    ''' <summary>集合分岐フォロワー</summary>
    Followor

End Enum
