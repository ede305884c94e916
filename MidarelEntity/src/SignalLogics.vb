''' <summary>
''' 信号の論理
''' </summary>
Public Enum SignalLogics
    Negative
    Positive
End Enum
