' Represents one DXF definition, keyed by section and name, that owns a collection of group rules.
' Sorting uses section and then name. Equality and hashing also take the group collection into
' account, through that collection's own Equals and GetHashCode.
Imports System.Xml.Serialization
Imports VALRIVIA.Framework

Namespace Entity

  Public Class DxfEntity : Inherits AbstractEntity : Implements IComparable, IComparable(Of DxfEntity), IEquatable(Of DxfEntity)

    '区分
    Private _section As String
    Public Property Section As String
      Get
        Return _section
      End Get
      Set(value As String)
        _section = value
      End Set
    End Property

    '名称
    Private _name As String
    Public Property Name As String
      Get
        Return _name
      End Get
      Set(value As String)
        _name = value
      End Set
    End Property

    'Dxf要素
    Private _items As DxfGroupCollection
    ''' <summary>
    ''' Read-only: the list is created once in the constructor, and XmlSerializer fills that
    ''' existing instance, writing each element as a DxfGroupEntity.
    ''' </summary>
    <XmlArrayItem(GetType(DxfGroupEntity))> _
    Public ReadOnly Property Items As DxfGroupCollection
      Get
        Return _items
      End Get
    End Property

    '------------------------------ 実装メンバ ---------------------------------

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
      ' Both keys start as empty strings, so CompareTo, Equals and GetHashCode can call methods on
      ' them without a Nothing check.
      _section = String.Empty
      _name = String.Empty
      _items = New DxfGroupCollection()
    End Sub

    ''' <summary>
    ''' ソート用インターフェイス
    ''' </summary>
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
      ' Nothing and objects of any other type fail the TypeOf test and raise ArgumentException.
      If TypeOf obj Is DxfEntity = False Then
        Throw New ArgumentException("obj")
      End If
      Return CompareTo(DirectCast(obj, DxfEntity))
    End Function

    ''' <summary>
    ''' ソート用インターフェイス
    ''' </summary>
    Public Function CompareTo(other As DxfEntity) As Integer Implements IComparable(Of DxfEntity).CompareTo
      If other Is Nothing Then
        Throw New ArgumentNullException("other")
      End If
      ' String.CompareTo is culture-sensitive. Section decides first, and name only breaks ties.
      Dim ret As Integer = Section.CompareTo(other.Section)
      If ret <> 0 Then
        Return ret
      End If
      Return Name.CompareTo(other.Name)
    End Function

    ''' <summary>
    ''' 等値比較インターフェイス
    ''' </summary>
    Public Overloads Overrides Function Equals(obj As Object) As Boolean
      If TypeOf obj Is DxfEntity = False Then
        Return False
      End If
      Return Equals(DirectCast(obj, DxfEntity))
    End Function

    ''' <summary>
    ''' 等値比較インターフェイス
    ''' </summary>
    Public Overloads Function Equals(other As DxfEntity) As Boolean Implements IEquatable(Of DxfEntity).Equals
      If other Is Nothing Then
        Return False
      End If
      ' Each part is evaluated because And does not short-circuit. The group collection is
      ' compared through its own Equals, not item by item here.
      Return (Section.Equals(other.Section) And Name.Equals(other.Name) And Items.Equals(other.Items))
    End Function

    ''' <summary>
    ''' ハッシュコードの取得
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
      Return Section.GetHashCode Xor Name.GetHashCode Xor Items.GetHashCode
    End Function

    ''' <summary>
    ''' 等値演算子
    ''' </summary>
    Public Shared Operator =(x As DxfEntity, y As DxfEntity) As Boolean
      ' A Nothing left side equals only Nothing. Otherwise Equals handles a Nothing right side by
      ' returning False.
      If ReferenceEquals(x, Nothing) Then
        Return ReferenceEquals(y, Nothing)
      End If
      Return x.Equals(y)
    End Operator

    ''' <summary>
    ''' 非等値演算子
    ''' </summary>
    Public Shared Operator <>(x As DxfEntity, y As DxfEntity) As Boolean
      Return Not (x = y)
    End Operator

  End Class

End Namespace
