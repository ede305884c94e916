Imports VALRIVIA.Framework

''' <summary>
''' 室内機の機種 (能力) のマスタデータです。
''' </summary>
Public Class IndoorCapacity
    Inherits AbstractEntity
    Implements IProduct

    ''' <summary>機種No.</summary>
    Public Property No() As Integer

    ''' <summary>機種名</summary>
    Public Property Name() As String = String.Empty Implements IProduct.Name

    ''' <summary>接続できる機器区分 (論理和)</summary>
    Public Property UnitType() As UnitTypes

    ''' <summary>馬力</summary>
    Public Property HorsePower() As Double

    ''' <summary>能力ランク</summary>
    Public Property CapacityRank() As String = String.Empty

    ''' <summary>冷房能力</summary>
    Public Property CoolingCapacity() As Double

    ''' <summary>暖房能力</summary>
    Public Property HeatingCapacity() As Double

    ''' <summary>顕熱能力</summary>
    Public Property SensibleCapacity() As Double

    ''' <summary>風量</summary>
    Public Property AirFlowVolume() As Double

    ''' <summary>消費電力</summary>
    Public Property PowerConsumption() As Double

    ''' <summary>運転電流</summary>
    Public Property RunningCurrent() As Double

    ''' <summary>最小回路電流</summary>
    Public Property MinimumCircuit() As Double

    ''' <summary>過電流保護</summary>
    Public Property OvercurrentProtection() As Double

    ''' <summary>冷媒補正量</summary>
    Public Property RefrigerantCompensation() As Double

    ''' <summary>PMVの接続可否 (未指定は Nothing)</summary>
    Public Property IsConnectableToPmv() As Boolean?

    ''' <summary>画像ファイル</summary>
    Public Property Image() As String = String.Empty

    ''' <summary>メタファイル</summary>
    Public Property Metafile() As String = String.Empty

    ''' <summary>製造国</summary>
    Public Property Manufacturer() As String = String.Empty

    ''' <summary>能力ランク内の開発番号</summary>
    Public Property DevelopmentNo() As Integer

    ''' <summary>優先度 (大きいほど先)</summary>
    Public Property Priority() As Integer

    ''' <summary>
    ''' 馬力が境界値未満 (境界値以上は単独接続となる範囲) かどうかを返します。
    ''' </summary>
    Public Function IsInSpecifiedRange(ByVal boundary As Double) As Boolean
        ' Strict comparison of HorsePower alone. With boundary 10, a unit of 9.9 returns True and
        ' a unit of exactly 10 returns False, so the boundary value itself lies outside the range.
        ' No tolerance is applied, so a stored 9.9999 still counts as inside. No other field, such
        ' as UnitType or CapacityRank, affects the result. A NaN on either side makes the
        ' comparison, and so the result, False.
        Return Me.HorsePower < boundary
    End Function

End Class
