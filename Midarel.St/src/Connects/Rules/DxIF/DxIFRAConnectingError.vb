Namespace Connects.Rules.DxIF
    ''' <summary>
    ''' DxIF用RA接続不可の理由
    ''' </summary>
    Public Enum DxIFRAConnectingError
        ''' <summary>室内機-RA間接続可能</summary>
        None
        ''' <summary>室内機-RA間接続不可能(DxIF機種以外と接続すると容量オーバー）</summary>
        ExceedingCapacityMixedStandard
        ''' <summary>室内機-RA間接続不可能(DxIF機種同士で接続すると容量オーバー）</summary>
        ExceedingCapacityMixedDxIF
        ''' <summary>室内機-RA間接続不可能(使用できる容量がA)</summary>
        OnlySameCapacity
        ''' <summary>室内機-RA間接続不可能(1対1強制となる場合)</summary>
        OneByOneImpossible
    End Enum
End Namespace
