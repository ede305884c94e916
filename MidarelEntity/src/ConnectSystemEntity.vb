''' <summary>
''' 連系しているグループデータを連系システムとして扱うためのエンティティです。
''' </summary>
''' <remarks></remarks>
Public Class ConnectSystemEntity
    Implements ICloneable, IComparable, IComparable(Of ConnectSystemEntity)

#Region " フィールド"
    ''' <summary>コントローラのリンク番号 </summary>
    Private _lantaliaLinkNo As Integer

    ''' <summary>連系システムNo.</summary>
    Private _no As Integer

    ''' <summary>連系システム名</summary>
    Private _systemName As String

    ''' <summary>系統名</summary>
    Private _lineName As String

    ''' <summary>屋内機全数</summary>
    Private _indoorCount As Integer

#End Region

#Region " プロパティ"
    ''' <summary>ユニット種別を取得または設定します。</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConnectUnitType() As ConnectUnitType = Midarel.ConnectUnitType.Outdoor

    ''' <summary>
    ''' コントローラのリンク番号を取得または設定します。
    ''' </summary>
    Public Property LantaliaLinkNo() As Integer
        Get
            Return Me._lantaliaLinkNo
        End Get
        Set(ByVal value As Integer)
            Me._lantaliaLinkNo = value
        End Set
    End Property

    ''' <summary>
    ''' 連系システムNo.を取得または設定します。
    ''' </summary>
    Public Property No() As Integer
        Get
            Return Me._no
        End Get
        Set(ByVal Value As Integer)
            Me._no = Value
        End Set
    End Property

    ''' <summary>
    ''' 連系システム名を取得または設定します。
    ''' </summary>
    Public Property SystemName() As String
        Get
            Return Me._systemName
        End Get
        Set(ByVal Value As String)
            Me._systemName = Value
        End Set
    End Property

    ''' <summary>
    ''' 系統名を取得または設定します。
    ''' </summary>
    Public Property LineName() As String
        Get
            Return Me._lineName
        End Get
        Set(ByVal Value As String)
            Me._lineName = Value
        End Set
    End Property

    ''' <summary>
    ''' 屋内機全数を取得または設定します。
    ''' </summary>
    Public Property IndoorCount() As Integer
        Get
            Return Me._indoorCount
        End Get
        Set(ByVal Value As Integer)
            Me._indoorCount = Value
        End Set
    End Property

#End Region

#Region " ICloneable インターフェイスの実装"
    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As ConnectSystemEntity
        ' Typed wrapper over CloneableClone, so callers get a ConnectSystemEntity without a
        ' cast.
        Return DirectCast(Me.CloneableClone, ConnectSystemEntity)
    End Function

    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CloneableClone() As Object
        ' Copies all six values into a new instance. A field added to this class must be added
        ' here too, or clones will drop it.
        Return New ConnectSystemEntity With { _
            .ConnectUnitType = Me.ConnectUnitType, _
            .LantaliaLinkNo = Me._lantaliaLinkNo, _
            .No = Me._no, _
            .SystemName = Me._systemName, _
            .LineName = Me._lineName, _
            .IndoorCount = Me._indoorCount}
    End Function

    ''' <summary>
    ''' ICloneable.Clone goes to the same copy as Clone, so both give the same result.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.CloneableClone()
    End Function

#End Region

#Region " IComparable インターフェイスの実装 "
    ''' <summary>
    ''' 現在のインスタンスを指定したオブジェクトと比較し、相対順序を示す整数を返します。
    ''' </summary>
    ''' <param name="obj">比較する <see cref="ConnectSystemEntity"/></param>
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
    Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Nothing fails the TypeOf test as well, so Nothing throws ArgumentException here
        ' rather than ArgumentNullException.
        If TypeOf obj Is ConnectSystemEntity Then
            Return Me.CompareTo(DirectCast(obj, ConnectSystemEntity))
        Else
            Throw New ArgumentException("obj")
        End If
    End Function

    ''' <summary>
    ''' 現在のインスタンスを同じ型の別のオブジェクトと比較し、相対順序を示す整数を返します。
    ''' </summary>
    ''' <param name="other">比較する <see cref="ConnectSystemEntity"/></param>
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
    Public Overloads Function CompareTo(ByVal other As ConnectSystemEntity) As Integer _
        Implements System.IComparable(Of ConnectSystemEntity).CompareTo
        ' Checked first so the key comparisons below never read from Nothing.
        If other Is Nothing Then
            Throw New System.ArgumentNullException("other")

        End If
        ' Sort keys in order are unit type, link number, system number, system name and line
        ' name. The first key that differs decides. For example, Outdoor link 1 No 5 sorts
        ' before Outdoor link 2 No 1. IndoorCount takes no part, so entries that differ only
        ' in it compare as 0.
        Dim cnt As Integer = Me.ConnectUnitType.CompareTo(other.ConnectUnitType)
        If cnt <> 0 Then
            Return cnt
        Else
            cnt = Me.LantaliaLinkNo.CompareTo(other.LantaliaLinkNo)
            If cnt <> 0 Then
                Return cnt
            Else
                cnt = Me.No.CompareTo(other.No)
                If cnt <> 0 Then
                    Return cnt
                Else
                    ' Names are compared with String.Compare, which is culture-sensitive. A
                    ' Nothing name on the other entity sorts first. A Nothing name on this
                    ' entity sorts first as well.
                    cnt = String.Compare(Me.SystemName, other.SystemName)
                    If cnt <> 0 Then
                        Return cnt
                    Else
                        ' The same Nothing rule applies to LineName.
                        Return String.Compare(Me.LineName, other.LineName)
                    End If
                End If
            End If
        End If
    End Function

#End Region

End Class
