Namespace Calculater
    ''' <summary>
    ''' 温水利用時の高低差取得タイプ
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum HotWaterHeightDiffType
        ''' <summary>温水実機高低差</summary>
        ToHotWater
        ''' <summary>定格実機高低差</summary>
        ToStandard
    End Enum
End Namespace
