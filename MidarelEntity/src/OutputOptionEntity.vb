Imports VALRIVIA.Framework

''' <summary>
''' 図面・一覧の出力項目に関する設定です。
''' </summary>
Public Class OutputOptionEntity
    Inherits AbstractEntity

    ''' <summary>
    ''' Holds the on/off choices for which unit, pipe and controller items are written to drawings
    ''' and lists, the line type to output, and the column visibility of the three lists. Every
    ''' check flag starts True and the line type starts at All, so a new instance outputs
    ''' everything. Clone relies on ShallowClone for the Booleans and the enum, and replaces only
    ''' the three column collections, which are the reference-type properties.
    ''' </summary>
    Public Property IndoorNameCheck As Boolean = True
    Public Property IndoorTypeCheck As Boolean = True
    Public Property IndoorModelCheck As Boolean = True
    Public Property IndoorPowerCheck As Boolean = True
    Public Property IndoorCoolingCapacityCheck As Boolean = True
    Public Property IndoorHeatingCapacityCheck As Boolean = True
    Public Property IndoorFloorCheck As Boolean = True
    Public Property IndoorTenantCheck As Boolean = True
    Public Property OutdoorNameCheck As Boolean = True
    Public Property OutdoorTypeCheck As Boolean = True
    Public Property OutdoorModelCheck As Boolean = True
    Public Property OutdoorPowerCheck As Boolean = True
    Public Property OutdoorCentralCheck As Boolean = True
    Public Property PipeSizeCheck As Boolean = True
    Public Property PipeLengthCheck As Boolean = True
    Public Property CentralControllerCheck As Boolean = True
    ''' <summary>出力する線 (配管/配線/両方)</summary>
    Public Property OutputLineType As OutputLineTypes = OutputLineTypes.All
    ''' <summary>一覧表 (系統・室内機・室外機) の列の表示</summary>
    Public Property SystemColumnVisibilities As New ColumnVisibilityCollection
    Public Property IndoorColumnVisibilities As New ColumnVisibilityCollection
    Public Property OutdoorColumnVisibilities As New ColumnVisibilityCollection

    Public Shadows Function Clone() As OutputOptionEntity
        Dim result As OutputOptionEntity = DirectCast(Me.ShallowClone(), OutputOptionEntity)
        result.SystemColumnVisibilities = Me.SystemColumnVisibilities.Clone()
        result.IndoorColumnVisibilities = Me.IndoorColumnVisibilities.Clone()
        result.OutdoorColumnVisibilities = Me.OutdoorColumnVisibilities.Clone()
        Return result
    End Function

End Class
