Namespace Global.Midarel

    ''' <summary>
    ''' IOKitのチャンネル数の種別
    ''' </summary>
    Public Enum IOKitChannelCountTypes
        ''' <summary>
        ''' The only member, with value 0, so it is also the default.
        ''' </summary>
        IOKit1
    End Enum

End Namespace
