Imports VALRIVIA.Framework

''' <summary>
''' 室外機の機種 (能力) のマスタデータです。
''' </summary>
Public Class OutdoorCapacity
    Inherits AbstractEntity
    Implements IProduct

    ''' <summary>機種No.</summary>
    Public Property No() As Integer

    ''' <summary>機種名</summary>
    Public Property Name() As String = String.Empty Implements IProduct.Name

    ''' <summary>機器区分</summary>
    Public Property UnitType() As UnitTypes

    ''' <summary>馬力</summary>
    Public Property HorsePower() As Double

    ''' <summary>能力ランク</summary>
    Public Property CapacityRank() As String = String.Empty

    ''' <summary>冷房能力</summary>
    Public Property CoolingCapacity() As Double

    ''' <summary>暖房能力</summary>
    Public Property HeatingCapacity() As Double

    ''' <summary>冷房運転電流</summary>
    Public Property CoolingRunningCurrent() As Double

    ''' <summary>暖房運転電流</summary>
    Public Property HeatingRunningCurrent() As Double

    ''' <summary>最小回路電流</summary>
    Public Property MinimumCircuit() As Double

    ''' <summary>過電流保護</summary>
    Public Property OvercurrentProtection() As Double

    ''' <summary>最大追加冷媒量</summary>
    Public Property MaximumAdditionalRefrigerant() As Double

    ''' <summary>最大接続台数</summary>
    Public Property MaxConnection() As Integer

    ''' <summary>冷房専用機</summary>
    Public Property IsCoolingOnly() As Boolean

    ''' <summary>電源の相</summary>
    Public Property PhaseSystem() As PhaseSystem

    ''' <summary>表示順の段階</summary>
    Public Property SetLevel() As Integer

    ''' <summary>優先度 (大きいほど先)</summary>
    Public Property Priority() As Integer

    ''' <summary>製造国</summary>
    Public Property Manufacturer() As String = String.Empty

    ''' <summary>生産終了</summary>
    Public Property IsDiscontinued() As Boolean

    ''' <summary>冷房の能力式タイプ</summary>
    Public Property EquationType() As EquationTypes

    ''' <summary>暖房の能力式タイプ</summary>
    Public Property HeatingEquationType() As EquationTypes

    ''' <summary>冷媒補正量</summary>
    Public Property RefrigerantCompensation() As Double

    ''' <summary>冷媒補正係数</summary>
    Public Property RefrigerantCoefficient() As Double = 1.0

    ''' <summary>組合せモデル (単独機は空)</summary>
    Public Property CombinedModel() As List(Of String) = New List(Of String)

    ''' <summary>画像ファイル</summary>
    Public Property Image() As String = String.Empty

    ''' <summary>メタファイル</summary>
    Public Property Metafile() As String = String.Empty

End Class
