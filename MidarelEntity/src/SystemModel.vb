Imports VALRIVIA.Framework

''' <summary>
''' 集中管理システムを構成する機器 (ヘッダ、集中コントローラ、サーバ、インターフェース等) のモデルです。
''' </summary>
Public Class SystemModel
    Inherits AbstractEntity
    Implements IComparable, IComparable(Of SystemModel)

    ''' <summary>
    ''' No is the only key CompareTo uses, so two models with equal No sort as equal whatever their
    ''' other values are.
    ''' </summary>
    Public Property No As Integer
    Public Property Name As String = String.Empty
    Public Property ModelName As String = String.Empty
    Public Property SystemType As SystemTypes
    Public Property ServerType As ServerTypes
    Public Property GroupNo As Integer
    ''' <summary>機器種別 (DeviceType の値)</summary>
    Public Property DeviceType As Integer
    ''' <summary>配電方式</summary>
    Public Property PowerDistribution As Boolean
    ''' <summary>接続できる室内機の台数</summary>
    Public Property MaxConnection As Integer
    Public Property IsDiscontinued As Boolean
    Public Property Image As String = String.Empty
    Public Property Metafile As String = String.Empty

    Public Function CompareTo(ByVal other As SystemModel) As Integer Implements IComparable(Of SystemModel).CompareTo
        ' A Nothing argument sorts before any model.
        If other Is Nothing Then Return 1
        Return Me.No.CompareTo(other.No)
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' TryCast turns an object that is not a SystemModel into Nothing, so such an argument
        ' returns 1 rather than throwing.
        Return Me.CompareTo(TryCast(obj, SystemModel))
    End Function

End Class
