Namespace Entity
''' <summary>
''' 面積マッチング処理の対象データを表します。
''' </summary>
Public Interface IAreaMatchTarget

    ''' <summary>
    ''' 周波数(Hz)
    ''' </summary>
    Property Frequency() As System.Nullable(Of Double)

    ''' <summary>
    ''' 得意先名
    ''' </summary>
    Property Customer() As String

    ''' <summary>
    ''' 物件名
    ''' </summary>
    Property Vendor() As String

    ''' <summary>
    ''' 単位
    ''' </summary>
    Property Unit() As Midarel.TemperatureUnits
End Interface
End Namespace
