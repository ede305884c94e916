Namespace Entity
    ''' <summary>
    ''' 専用の電源線を持つ室内機の種類です。値は ModelTypes の範囲外にあり、
    ''' 機種一覧にこの種類がない場合は一致しません。
    ''' </summary>
    Public Enum IndoorModelTypes
        ''' <summary>低温仕様</summary>
        LowTemperature = 100
        ''' <summary>同時放熱器</summary>
        SimultaneousRadiator = 101
    End Enum
End Namespace
