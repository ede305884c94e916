'==========================================================================
''' <summary>
''' 純正／非純正図面形式
''' </summary>
''' <remarks></remarks>
'==========================================================================
Public Enum DocumentType

    ''' <summary>Excel（純正図面形式）</summary>
    Excel = 0

    ''' <summary>Autocad DXF形式</summary>
    Dxf

    ''' <summary>Pdf（非純正図面形式）</summary>
    Pdf

End Enum
