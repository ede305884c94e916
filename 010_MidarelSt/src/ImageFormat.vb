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

End Enum
