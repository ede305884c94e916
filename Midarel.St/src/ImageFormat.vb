'==========================================================================
''' <summary>
''' イメージの形式を定義します。
''' </summary>
''' <remarks></remarks>
'==========================================================================
Public Enum ImageFormat

    ''' <summary>ラスタ</summary>
    Raster = 0

    ''' <summary>ベクター</summary>
    Vector

    ''' <summary>Raster と Vector の別名 (画像ファイルとメタファイル)</summary>
    Bitmap = Raster
    Metafile = Vector

End Enum
