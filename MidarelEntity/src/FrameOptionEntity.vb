Imports VALRIVIA.Framework

''' <summary>
''' 図枠 (図面名・図番・日付) と CAD 出力に関する設定です。
''' </summary>
Public Class FrameOptionEntity
    Inherits AbstractEntity

    Public Property DrawingFrameName As String = String.Empty
    Public Property DrawingNo As String = String.Empty
    Public Property DrawingName As String = String.Empty
    Public Property DrawingPropertyName As String = String.Empty
    ''' <summary>
    ''' Defaults to the date on which the instance is constructed, not a fixed date, so a new entity
    ''' starts at that day.
    ''' </summary>
    Public Property DrawingDate As Date = Date.Today
    ''' <summary>漏電遮断器を描く</summary>
    Public Property ElectricalProtectionCheck As Boolean
    ''' <summary>実寸で出力する</summary>
    Public Property ActualSizeCheck As Boolean
    ''' <summary>シールド線を描く (未設定は描かない)</summary>
    Public Property ShieldWireDrawingCheck As Boolean?
    ''' <summary>
    ''' DXF is value 0 of DxfFormats, so this initializer and the enum's default value agree.
    ''' </summary>
    Public Property DxfFormat As DxfFormats = DxfFormats.DXF

End Class
