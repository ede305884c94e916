Namespace Excel
    ''' <summary>
    ''' 帳票 (設計書) を出力する Excel マネージャーです。ブックの読み書き・書式・印刷は
    ''' SpreadsheetGear 版のマネージャーが行います。
    ''' </summary>
    Public Class AdvantageExcelManager
        Inherits SpreadsheetGearManager

    End Class
End Namespace
