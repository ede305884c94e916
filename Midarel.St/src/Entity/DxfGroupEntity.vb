' Represents one rule inside a DXF definition: a code, a pattern, an occurrence count, a
' condition, a replacement value and a format, all stored as plain values. Sorting uses only code
' and count, while equality and hashing use all six fields. Two rules that sort as equal can
' therefore still be unequal.
Imports System.Xml.Serialization
Imports VALRIVIA.Framework

Namespace Entity

  Public Class DxfGroupEntity : Inherits AbstractEntity : Implements IComparable, IComparable(Of DxfGroupEntity), IEquatable(Of DxfGroupEntity)

    'コード
    Private _code As String
    Public Property Code As String
      Get
        Return _code
      End Get
      Set(value As String)
        _code = value
      End Set
    End Property

    'パターン
    Private _pattern As String
    Public Property Pattern As String
      Get
        Return _pattern
      End Get
      Set(value As String)
        _pattern = value
      End Set
    End Property

    '出現回数
    Private _count As Integer
    Public Property Count As Integer
      Get
        Return _count
      End Get
      Set(value As Integer)
        _count = value
      End Set
    End Property

    '条件式
    Private _condition As String
    Public Property Condition As String
      Get
        Return _condition
      End Get
      Set(value As String)
        _condition = value
      End Set
    End Property

    '置き換え値
    Private _value As String
    Public Property Value As String
      Get
        Return _value
      End Get
      Set(value As String)
        _value = value
      End Set
    End Property

    '書式
    Private _format As String
    Public Property Format As String
      Get
        Return _format
      End Get
      Set(value As String)
        _format = value
      End Set
    End Property

    '------------------------------ 実装メンバ ---------------------------------

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
      ' The strings start empty rather than Nothing, because CompareTo, Equals and GetHashCode
      ' call methods on them directly.
      _code = String.Empty
      _pattern = String.Empty
      _count = 0
      _condition = String.Empty
      _value = String.Empty
      _format = String.Empty
    End Sub

    ''' <summary>
    ''' ソート用インターフェイス
    ''' </summary>
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
      ' Nothing and objects of any other type raise ArgumentException.
      If TypeOf obj Is DxfGroupEntity = False Then
        Throw New ArgumentException("obj")
      End If
      Return CompareTo(DirectCast(obj, DxfGroupEntity))
    End Function

    ''' <summary>
    ''' ソート用インターフェイス
    ''' </summary>
    Public Function CompareTo(other As DxfGroupEntity) As Integer Implements IComparable(Of DxfGroupEntity).CompareTo
      If other Is Nothing Then
        Throw New ArgumentNullException("other")
      End If
      ' Code decides first by culture-sensitive string order, and Count breaks ties numerically.
      ' For example, code "10" with count 1 sorts before code "9" with count 0, because "1"
      ' precedes "9" as text.
      Dim ret As Integer = Code.CompareTo(other.Code)
      If ret <> 0 Then
        Return ret
      End If
      Return Count.CompareTo(other.Count)
    End Function

    ''' <summary>
    ''' 等値比較インターフェイス
    ''' </summary>
    Public Overloads Overrides Function Equals(obj As Object) As Boolean
      If TypeOf obj Is DxfGroupEntity = False Then
        Return False
      End If
      Return Equals(DirectCast(obj, DxfGroupEntity))
    End Function

    ''' <summary>
    ''' 等値比較インターフェイス
    ''' </summary>
    Public Overloads Function Equals(other As DxfGroupEntity) As Boolean Implements IEquatable(Of DxfGroupEntity).Equals
      If other Is Nothing Then
        Return False
      End If
      ' Every field is evaluated because And does not short-circuit. A string field set to Nothing
      ' on this side throws when its Equals is called.
      Return (Code.Equals(other.Code) And Pattern.Equals(other.Pattern) And Count.Equals(other.Count) And _
        Condition.Equals(other.Condition) And Value.Equals(other.Value) And Format.Equals(other.Format))
    End Function

    ''' <summary>
    ''' ハッシュコードの取得
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
      ' XOR of the same six fields that Equals compares, so equal rules produce equal hashes.
      Return Code.GetHashCode Xor Pattern.GetHashCode Xor Count.GetHashCode Xor _
        Condition.GetHashCode Xor Value.GetHashCode Xor Format.GetHashCode
    End Function

    ''' <summary>
    ''' 等値演算子
    ''' </summary>
    Public Shared Operator =(x As DxfGroupEntity, y As DxfGroupEntity) As Boolean
      ' A Nothing left side equals only Nothing. Otherwise Equals returns False for a Nothing
      ' right side.
      If ReferenceEquals(x, Nothing) Then
        Return ReferenceEquals(y, Nothing)
      End If
      Return x.Equals(y)
    End Operator

    ''' <summary>
    ''' 非等値演算子
    ''' </summary>
    Public Shared Operator <>(x As DxfGroupEntity, y As DxfGroupEntity) As Boolean
      Return Not (x = y)
    End Operator

  End Class

End Namespace
