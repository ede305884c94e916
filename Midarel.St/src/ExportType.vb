'==========================================================================
''' <summary>
''' 機器表の出力形式を定義します。
''' </summary>
''' <remarks></remarks>
'==========================================================================
Public Enum ExportType

    ''' <summary>Excelファイル</summary>
    Excel = 0

    ''' <summary>図面</summary>
    Dxf

    ''' <summary>一体図面＋機器表</summary>
    Combined

    ''' <summary>Pdfファイル</summary>
    Pdf

    ''' <summary>レポート</summary>
    Report

    ''' <summary>画面の描画 (既定の Excel と同じ設定) と、図面の画面表示 (PDF と同じ設定)</summary>
    Normal = Excel
    Preview = Excel
    Blueprint = Pdf
End Enum
