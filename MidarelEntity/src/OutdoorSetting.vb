Imports System.Xml.Serialization
Imports VALRIVIA.Framework

''' <summary>
''' 室外機の設定です。
''' </summary>
Public Class OutdoorSetting
    Inherits AbstractEntity
    Implements ICloneable, IComparable, IComparable(Of OutdoorSetting)

#Region " プロパティ "
    ''' <summary>ユニットNo.</summary>
    Public Property No() As Integer

    ''' <summary>名称</summary>
    Public Property UnitName() As String = String.Empty

    ''' <summary>機器区分</summary>
    Public Property UnitType() As UnitTypes

    ''' <summary>機種No.</summary>
    Public Property CapacityNo() As Integer

    ''' <summary>機種自動選定</summary>
    Public Property CapacityAuto() As Boolean

    ''' <summary>冷媒系統No.</summary>
    Public Property RefrigerantNo() As String = String.Empty

    ''' <summary>接続している室内機のユニットNo.</summary>
    Public Property ConnectedIndoor() As List(Of Integer) = New List(Of Integer)

    ''' <summary>室内機選定モード</summary>
    Public Property IndoorSelectionMode() As IndoorSelectionMode

    ''' <summary>最大接続率</summary>
    Public Property MaxSelectionRate() As Integer

    ''' <summary>優先する選定条件のキー</summary>
    Public Property PriorityKeys() As List(Of String) = New List(Of String)

    ''' <summary>優先条件の設定有無</summary>
    Public Property PrioritySet() As Boolean

    ''' <summary>外気処理ユニットの吸込冷房湿球温度</summary>
    Public Property CoolingWetForFAIntake() As Double?

    ''' <summary>外気処理ユニットの吸込暖房乾球温度</summary>
    Public Property HeatingDryForFAIntake() As Double?

    ''' <summary>電源</summary>
    Public Property PowerSupply() As Integer

    ''' <summary>高暖房モードの使用</summary>
    Public Property UseHighHeatingMode() As Boolean

    ''' <summary>給湯同時運転</summary>
    Public Property HotWaterSimultaneity() As Boolean

    ''' <summary>配線系統名</summary>
    Public Property WiringSystem() As String = String.Empty

    ''' <summary>接続する室内機の初期値</summary>
    Public Property IndoorConnectingDefaults() As IndoorConnectingDefaults = New IndoorConnectingDefaults

    ''' <summary>主管の実管長</summary>
    Public Property ActualMainPipeLength() As Double

    ''' <summary>主管の相当管長</summary>
    Public Property EquivalentMainPipeLength() As Double

    ''' <summary>配管長 La</summary>
    Public Property OutdoorLa() As PipeLengthEntity = New PipeLengthEntity

    ''' <summary>配管長 Lb</summary>
    Public Property OutdoorLb() As PipeLengthEntity = New PipeLengthEntity

    ''' <summary>配管長 Lc</summary>
    Public Property OutdoorLc() As PipeLengthEntity = New PipeLengthEntity

    ''' <summary>配管長 Ld</summary>
    Public Property OutdoorLd() As PipeLengthEntity = New PipeLengthEntity

    ''' <summary>T字分岐の配管長 LA</summary>
    Public Property TShapeLA() As PipeLengthEntity = New PipeLengthEntity

    ''' <summary>T字分岐の配管長 LB</summary>
    Public Property TShapeLB() As PipeLengthEntity = New PipeLengthEntity

    ''' <summary>室外機間の高低差 A-B</summary>
    Public Property HightAB() As Double

    ''' <summary>室外機間の高低差 A-C</summary>
    Public Property HightAC() As Double

    ''' <summary>室外機間の高低差 A-D</summary>
    Public Property HightAD() As Double

    ''' <summary>ガス管の管径</summary>
    Public Property GasPipe() As DimensionCollection = New DimensionCollection

    ''' <summary>液管の管径</summary>
    Public Property LiquidPipe() As DimensionCollection = New DimensionCollection

    ''' <summary>吐出管の管径</summary>
    Public Property DischargePipe() As DimensionCollection = New DimensionCollection

    ''' <summary>電流値の設定</summary>
    Public Property ElectricCurrent() As ElectricCurrent = New ElectricCurrent

    ''' <summary>描画キー</summary>
    Public Property DrawKey() As String = String.Empty

    ''' <summary>描画親キー</summary>
    Public Property DrawParentKey() As String = String.Empty

    ''' <summary>描画用室外機No.</summary>
    Public Property DrawOutdoorUnitNo() As Integer

    ''' <summary>行座標</summary>
    Public Property Row() As Integer

    ''' <summary>列座標</summary>
    Public Property Column() As Integer

    ''' <summary>子Index</summary>
    Public Property ChildIndex() As Integer

    ''' <summary>系統数</summary>
    Public Property Branch() As Integer
#End Region

    ''' <summary>
    ''' 値を設定します。No. を含む全ての値が複写されます。
    ''' </summary>
    Public Sub CopyFrom(ByVal source As OutdoorSetting)
        ' Stores one outdoor unit's selection, piping, wiring, current and drawing settings, and
        ' copies or orders them. Clone starts from ShallowClone and replaces each list with a new
        ' list and each nested entity with its own Clone result. CopyFrom reuses that Clone and
        ' then writes every writable property onto this instance, so callers keep their reference
        ' while taking all values, including No. Cloning the source first means no list ends up
        ' shared between source and target. CompareTo orders by No. and rejects Nothing and other
        ' types with exceptions instead of sorting them.
        Dim copy As OutdoorSetting = source.Clone()
        ' GetProperties also returns the public properties inherited from AbstractEntity, so those
        ' are copied too; a Nothing source fails already at source.Clone().
        For Each p As Reflection.PropertyInfo In GetType(OutdoorSetting).GetProperties()
            ' Read-only and indexed properties are skipped, because an indexer would need index
            ' arguments that are not passed here.
            If p.CanWrite AndAlso p.GetIndexParameters().Length = 0 Then p.SetValue(Me, p.GetValue(copy, Nothing), Nothing)
        Next
    End Sub

    ''' <summary>
    ''' 複製されたオブジェクトを返します。接続室内機、配管長、管径なども複製されます。
    ''' </summary>
    Public Shadows Function Clone() As OutdoorSetting
        ' ShallowClone already carries the value-type and string properties; the With block then
        ' replaces each reference-type property that ShallowClone copied.
        Dim result As OutdoorSetting = DirectCast(Me.ShallowClone, OutdoorSetting)
        With result
            ' The new lists hold Integers and Strings, which are immutable, so they are fully
            ' independent: adding a connected indoor No. to the copy leaves the original's list
            ' unchanged.
            .ConnectedIndoor = New List(Of Integer)(Me.ConnectedIndoor)
            .PriorityKeys = New List(Of String)(Me.PriorityKeys)
            ' Nested entities are replaced with the result of their own Clone methods.
            .IndoorConnectingDefaults = Me.IndoorConnectingDefaults.Clone()
            .OutdoorLa = Me.OutdoorLa.Clone()
            .OutdoorLb = Me.OutdoorLb.Clone()
            .OutdoorLc = Me.OutdoorLc.Clone()
            .OutdoorLd = Me.OutdoorLd.Clone()
            .TShapeLA = Me.TShapeLA.Clone()
            .TShapeLB = Me.TShapeLB.Clone()
            .GasPipe = Me.GasPipe.Clone()
            .LiquidPipe = Me.LiquidPipe.Clone()
            .DischargePipe = Me.DischargePipe.Clone()
            .ElectricCurrent = Me.ElectricCurrent.Clone()
        End With
        Return result
    End Function

    ''' <summary>
    ''' ICloneable callers get the same result as the public Clone.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

    ''' <summary>
    ''' A Nothing argument fails the TypeOf test too, so it raises ArgumentException rather than
    ''' ArgumentNullException.
    ''' </summary>
    Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If TypeOf obj Is OutdoorSetting Then
            Return Me.CompareTo(DirectCast(obj, OutdoorSetting))
        Else
            Throw New ArgumentException("obj")
        End If
    End Function

    ''' <summary>
    ''' Sorts ascending by unit No.; for example, No. 3 against No. 5 gives a negative value, and
    ''' equal Nos. compare as 0 whatever the other properties hold.
    ''' </summary>
    Public Overloads Function CompareTo(ByVal other As OutdoorSetting) As Integer Implements System.IComparable(Of OutdoorSetting).CompareTo
        If other Is Nothing Then Throw New System.ArgumentNullException("other")
        ' No. 順
        Return Me.No.CompareTo(other.No)
    End Function

End Class
