Imports VALRIVIA.Framework

''' <summary>
''' 集中コントローラ1台の設定です。
''' </summary>
Public Class ControllerSettingEntity
    Inherits AbstractEntity
    Implements ICloneable, IComparable, IComparable(Of ControllerSettingEntity)

    ''' <summary>コントローラNo.</summary>
    Public Property No() As Integer

    ''' <summary>名称</summary>
    Public Property Name() As String = String.Empty

    ''' <summary>スケジュールタイマーの接続有無</summary>
    Public Property ConnectedScheduleTimer() As Boolean

    ''' <summary>BMSシステム</summary>
    Public Property BmsSystem() As SystemTypes = SystemTypes.None

    ''' <summary>BMSサーバー</summary>
    Public Property BmsServer() As ServerTypes = ServerTypes.None

    ''' <summary>BMSグループNo.</summary>
    Public Property BmsGroupNo() As Integer

    ''' <summary>連系している室外機</summary>
    Public Property ConnectSystemCollection() As ConnectSystemColletion = New ConnectSystemColletion

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal no As Integer)
        Me.No = no
    End Sub

    ''' <summary>
    ''' 指定した室外機と連系しているかどうかを返します。
    ''' </summary>
    Public Function IsConnected(ByVal outdoorNo As Integer) As Boolean
        Return Me.ConnectSystemCollection.Any(Function(c) c.No = outdoorNo)
    End Function

    ''' <summary>
    ''' 複製されたオブジェクトを返します。連系システムも複製されます。
    ''' </summary>
    Public Shadows Function Clone() As ControllerSettingEntity
        Dim result As ControllerSettingEntity = DirectCast(Me.ShallowClone, ControllerSettingEntity)
        result.ConnectSystemCollection = Me.ConnectSystemCollection.Clone()
        Return result
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

    Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If TypeOf obj Is ControllerSettingEntity Then
            Return Me.CompareTo(DirectCast(obj, ControllerSettingEntity))
        Else
            Throw New ArgumentException("obj")
        End If
    End Function

    Public Overloads Function CompareTo(ByVal other As ControllerSettingEntity) As Integer Implements System.IComparable(Of ControllerSettingEntity).CompareTo
        If other Is Nothing Then Throw New System.ArgumentNullException("other")
        ' No. 順
        Return Me.No.CompareTo(other.No)
    End Function

End Class
