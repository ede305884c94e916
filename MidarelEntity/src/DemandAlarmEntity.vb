Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' デマンドアラームのエンティティーです。
''' </summary>
''' <remarks></remarks>
Public Class DemandAlarmEntity
    Implements ICloneable, IComparable, IComparable(Of DemandAlarmEntity), IEquatable(Of DemandAlarmEntity)

#Region " プロパティー "

    ''' <summary>
    ''' サーバーNoを取得または設定します。
    ''' </summary>
    <XmlAttribute()> Public Property ServerNo() As Integer = 0

    ''' <summary>
    ''' インターフェースNoを取得または設定します。
    ''' </summary>
    <XmlAttribute()> Public Property InterfaceNo() As Integer = 0

    ''' <summary>
    ''' チャンネルNoを取得または設定します。
    ''' </summary>
    <XmlAttribute()> Public Property ChannelNo() As Integer = 0

    ''' <summary>
    ''' デマンドアラーム値を取得または設定します。
    ''' </summary>
    <XmlAttribute()> _
    <DefaultValue(-1)> _
    Public Property DemandAlarm() As Integer = -1

#End Region

#Region " インターフェイス"
    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As DemandAlarmEntity
        Return DirectCast(Me.CloneableClone, DemandAlarmEntity)

    End Function

    Protected Function CloneableClone() As Object
        ' Copies all four values, DemandAlarm included, though only the other three identify
        ' the entry.
        Return New DemandAlarmEntity() _
            With {.ServerNo = Me.ServerNo, _
                .InterfaceNo = Me.InterfaceNo, _
                .ChannelNo = Me.ChannelNo, _
                .DemandAlarm = Me.DemandAlarm}

    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.CloneableClone()

    End Function

    ''' <summary>
    ''' 現在のインスタンスを指定したオブジェクトと比較し、相対順序を示す整数を返します。
    ''' </summary>
    ''' <param name="obj">比較する <see cref="DemandAlarmEntity"/></param>
    ''' <returns>
    ''' 並べ替え順序における現在のインスタンスと値の相対的な位置を示す符号付き数。
    ''' 戻り値の意味は次のとおりです。
    ''' 値内容
    ''' 負よりも小さい値現在のインスタンスは <paramref name="obj"/> より前に置かれます。
    ''' 0現在のインスタンスは <paramref name="obj"/> と同じ位置に置かれます。
    ''' 0よりも大きい値現在のインスタンスは <paramref name="obj"/> より後ろに置かれます。
    ''' </returns>
    ''' <exception cref="System.ArgumentException"><paramref name="obj"/> が異なる型のオブジェクトである場合にスローされます。</exception>
    ''' <remarks></remarks>
    Public Overloads Function CompareTo(ByVal obj As Object) As Integer _
        Implements System.IComparable.CompareTo

        ' Nothing fails the TypeOf test as well, so it throws ArgumentException.
        If TypeOf obj Is DemandAlarmEntity Then
            Return Me.CompareTo(DirectCast(obj, DemandAlarmEntity))
        Else
            Throw New ArgumentException("obj")
        End If

    End Function

    ''' <summary>
    ''' 現在のインスタンスを同じ型の別のオブジェクトと比較し、相対順序を示す整数を返します。
    ''' </summary>
    ''' <param name="other">比較する <see cref="DemandAlarmEntity"/></param>
    ''' <returns>
    ''' 並べ替え順序における現在のインスタンスと値の相対的な位置を示す符号付き数。
    ''' 戻り値の意味は次のとおりです。
    ''' 値内容
    ''' 負よりも小さい値現在のインスタンスは <paramref name="other"/> より前に置かれます。
    ''' 0現在のインスタンスは <paramref name="other"/> と同じ位置に置かれます。
    ''' 0よりも大きい値現在のインスタンスは <paramref name="other"/> より後ろに置かれます。
    ''' </returns>
    ''' <exception cref="ArgumentNullException"><paramref name="other"/> が Nothing 参照である場合にスローされます。</exception>
    ''' <remarks></remarks>
    Public Overloads Function CompareTo(ByVal other As DemandAlarmEntity) As Integer _
        Implements System.IComparable(Of DemandAlarmEntity).CompareTo

        If other Is Nothing Then
            Throw New System.ArgumentNullException("other")
        End If

        ' Key order is ServerNo, then InterfaceNo, then ChannelNo. For example, server 1
        ' interface 2 sorts before server 1 interface 3 whatever their channels. DemandAlarm
        ' is not a key, so two entries that differ only in alarm value compare as 0.
        Dim cnt As Integer = Me.ServerNo.CompareTo(other.ServerNo)
        If cnt <> 0 Then
            Return cnt
        Else
            cnt = Me.InterfaceNo.CompareTo(other.InterfaceNo)
            If cnt <> 0 Then
                Return cnt
            Else
                Return ChannelNo.CompareTo(other.ChannelNo)
            End If
        End If

    End Function

    ''' <summary>
    ''' 指定されたオブジェクトが、現在のオブジェクトに等しいかどうかを示す値を返します。
    ''' </summary>
    ''' <param name="obj">現在のオブジェクトと比較するオブジェクト。</param>
    ''' <returns>指定されたオブジェクトと現在のオブジェクトが等しい場合は <c>True</c>、等しくない場合は <c>False</c>。</returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Any object that is not a DemandAlarmEntity, Nothing included, is unequal.
        If TypeOf obj Is DemandAlarmEntity Then
            Return Equals(DirectCast(obj, DemandAlarmEntity))
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' 指定されたオブジェクトが、現在のオブジェクトに等しいかどうかを示す値を返します。
    ''' </summary>
    ''' <param name="other">現在のオブジェクトと比較するオブジェクト。</param>
    ''' <returns>指定されたオブジェクトと現在のオブジェクトが等しい場合は <c>True</c>、等しくない場合は <c>False</c>。</returns>
    ''' <remarks></remarks>
    Public Overloads Function Equals(ByVal other As DemandAlarmEntity) As Boolean _
        Implements IEquatable(Of DemandAlarmEntity).Equals
        If other Is Nothing Then
            Return False
        Else
            ' Equality uses the same three keys as CompareTo. So Equals and a zero CompareTo
            ' agree, and DemandAlarm is ignored here as well.
            Return Me.ServerNo.Equals(other.ServerNo) _
                    AndAlso Me.InterfaceNo.Equals(other.InterfaceNo) _
                    AndAlso ChannelNo.Equals(other.ChannelNo)
        End If

    End Function

    ''' <summary>
    ''' 現在のオブジェクトのハッシュ コードを返します。
    ''' </summary>
    ''' <returns>ハッシュ コードを返します。</returns>
    ''' <remarks>このハッシュ値を使って、オブジェクトをハッシュ テーブルに格納して下さい。</remarks>
    Public Overrides Function GetHashCode() As Integer
        ' XOR of the three keys, matching Equals. Different keys may collide: (1, 2, 3) and
        ' (0, 0, 0) both give 0, since 1 Xor 2 Xor 3 is 0. Equals still tells them apart.
        Return Me.ServerNo.GetHashCode() _
            Xor Me.InterfaceNo.GetHashCode() _
            Xor Me.ChannelNo.GetHashCode()
    End Function

#End Region

End Class
