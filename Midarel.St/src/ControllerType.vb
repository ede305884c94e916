''' <summary>
''' コントローラー種別を表します
''' </summary>
''' <remarks></remarks>
Public Enum ControllerType
    ''' <summary>互換機器</summary>
    Compliant = 1
    ''' <summary>セントラル</summary>
    Central
    ''' <summary>ON/OFF</summary>
    OnOff
    ''' <summary>スケジュールタイマー</summary>
    ScheduleTimer
End Enum
