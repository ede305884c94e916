''' <summary>
''' マニュアルの種類を表します。
''' </summary>
Public Enum ManualType
    ''' <summary>
    ''' 概要
    ''' </summary>
    GeneralOutline
    ''' <summary>施工説明書</summary>
    InstallationManual
    ''' <summary>取扱説明書</summary>
    OwnersManual
    ''' <summary>設計マニュアル</summary>
    DesignManual
    ''' <summary>データブック</summary>
    DataBook
    ''' <summary>施工説明書（エリア専用）</summary>
    InstallationBook

End Enum
