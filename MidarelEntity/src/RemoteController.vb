Imports System.Xml.Serialization
Imports VALRIVIA.Framework

''' <summary>
''' 室内機モデルに接続できるリモコンです。
''' </summary>
Public Class RemoteController
    Inherits AbstractEntity
    Implements IComparable, IComparable(Of RemoteController)

    ''' <summary>
    ''' Master record for a remote controller: which indoor capacity ranks it fits, how many may be
    ''' connected, and its drawing images. CanConnectTo tests a capacity's rank against
    ''' CapacityRank, and CompareTo orders by No., with Nothing sorting first and other object types
    ''' treated as Nothing.
    ''' </summary>
    Public Property No As Integer
    Public Property Name As String = String.Empty
    ''' <summary>優先度 (大きいものほど先に候補になります)</summary>
    Public Property Priority As Integer
    ''' <summary>接続できる台数 (1 のとき 1 台のみ)</summary>
    Public Property MaxConnection As Integer
    Public Property IsDiscontinued As Boolean
    ''' <summary>ワイヤレスリモコンかどうか</summary>
    Public Property Wireless As Boolean
    ''' <summary>対象の系列 (空のときは全ての系列で使えます)</summary>
    Public Property SeriesFilter As String = String.Empty
    ''' <summary>接続できる能力ランクの一覧</summary>
    <XmlArrayItem("Rank")> _
    Public Property CapacityRank As New List(Of String)
    ''' <summary>図面用の画像ファイル名 (ラスタ)</summary>
    Public Property Images As New List(Of String)
    ''' <summary>図面用の画像ファイル名 (メタファイル)</summary>
    Public Property Metafiles As New List(Of String)

    ''' <summary>室内機能力の能力ランクに接続できるかどうかを返します。</summary>
    Public Function CanConnectTo(ByVal capacity As IndoorCapacity) As Boolean
        If capacity Is Nothing Then Return False
        ' Exact, case-sensitive string match: a list holding "40" accepts rank "40" but not "040",
        ' an empty list accepts nothing, and SeriesFilter is not consulted here.
        Return Me.CapacityRank.Contains(capacity.CapacityRank)
    End Function

    Public Function CompareTo(ByVal other As RemoteController) As Integer Implements IComparable(Of RemoteController).CompareTo
        If other Is Nothing Then Return 1
        Return Me.No.CompareTo(other.No)
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Return Me.CompareTo(TryCast(obj, RemoteController))
    End Function

End Class
