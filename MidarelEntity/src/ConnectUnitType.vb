Namespace Global.Midarel

    ''' <summary>
    ''' 連系システムのユニット種別
    ''' </summary>
    Public Enum ConnectUnitType
        Outdoor
    End Enum

End Namespace
