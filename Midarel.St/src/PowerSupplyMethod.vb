'==========================================================================
''' <summary>
''' 電源供給方式を定義します。
''' </summary>
''' <remarks></remarks>
'==========================================================================
Public Enum PowerSupplyMethod

    ''' <summary>個別</summary>
    Individual = 0

    ''' <summary>パワーサプライによる一括給電</summary>
    Bulk

    ''' <summary>渡り配線</summary>
    CrossWire

End Enum
