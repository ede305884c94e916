' Holds the drawable shapes of a design and the collection that groups them. Each DesignEntity
' stores its box as four edges, from which Width, Height and Bounds are derived. It also holds
' style and text settings as integers and color strings, plus an ordered list of points.
' DesignCollection moves or deep-copies its items by calling each entity's Offset or Clone.
' Entities sort by Type, then ID, then Name, while equality and hashing take in every field and
' the points, so both change whenever a property is set.
Imports System.Drawing
Imports System.Xml.Serialization
Imports VALRIVIA.Framework.Collections
Namespace Entity
''' <summary>
''' DesignEntity集合类。
''' </summary>
Public Class DesignCollection
    Inherits GenericCollection(Of DesignEntity)
    Implements ICloneable
#Region "Constructor"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
    ''' <summary>
    ''' Shifts every item by the same amounts through DesignEntity.Offset. An empty collection is
    ''' left as is.
    ''' </summary>
    Public Sub Offset(ByVal x As Int32, ByVal y As Int32)
        For Each item As DesignEntity In Me
            item.Offset(x, y)
        Next
    End Sub
#Region "ICloneable"
    ''' <summary>
    ''' Typed wrapper over the ICloneable implementation. Shadows hides any Clone of the base
    ''' collection by name, so callers get a DesignCollection without casting.
    ''' </summary>
    Public Shadows Function Clone() As DesignCollection
        Return CType(CloneableClone(), DesignCollection)
    End Function
    ''' <summary>
    ''' Builds a new collection that holds a clone of each item, so changing or offsetting the copy
    ''' never touches the original entities.
    ''' </summary>
    Private Function CloneableClone() As Object Implements ICloneable.Clone
        Dim collection As New DesignCollection
        For Each item As DesignEntity In Me
            Dim item2 As DesignEntity = item
            collection.Add(item2.Clone())
        Next
        Return collection
    End Function
#End Region
End Class

''' <summary>
''' DesignEntity实体类。
''' </summary>
Public Class DesignEntity
    Inherits Object
    Implements ICloneable, IComparable, IComparable(Of DesignEntity), IEquatable(Of DesignEntity)


#Region " Private Fields "
    ''' <summary>
    ''' String fields start as empty strings rather than Nothing. Equals, GetHashCode and CompareTo
    ''' call methods on them directly and depend on this.
    ''' </summary>
    Private _ID As String = ""
    Private _Name As String = ""
    Private _Type As Int32 = 0
    ''' <summary>
    ''' The box is stored by its four edges, so Right and Bottom are positions, not sizes.
    ''' </summary>
    Private _Top As Int32 = 0
    Private _Left As Int32 = 0
    Private _Right As Int32 = 0
    Private _Bottom As Int32 = 0
    Private _Rotation As Single = 0
    Private _Layer As Int32 = 0
    Private _FillStyle As Int32 = 0
    ''' <summary>
    ''' Colors are kept as strings and compared as strings in Equals. All of them default to #FFFFFF
    ''' except TextColor, which starts as #000000.
    ''' </summary>
    Private _FillColor As String = "#FFFFFF"
    Private _BackStyle As Int32 = 0
    Private _BackColor As String = "#FFFFFF"
    Private _LineStyle As Int32 = 0
    Private _LineColor As String = "#FFFFFF"
    Private _LineWidth As Single = 0
    Private _Text As String = ""
    Private _TextHAlign As Int32 = 0
    Private _TextVAlign As Int32 = 0
    Private _TextStyle As Int32 = 0
    Private _TextColor As String = "#000000"
    Private _FontName As String = ""
    Private _FontSize As Single = 0
#End Region

#Region " Public Properties "
    Public Property ID() As String
        Get
            Return Me._ID
        End Get
        Set(ByVal Value As String)
            Me._ID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal Value As String)
            Me._Name = Value
        End Set
    End Property
    Public Property Type() As Int32
        Get
            Return Me._Type
        End Get
        Set(ByVal Value As Int32)
            Me._Type = Value
        End Set
    End Property

    Public Property Top() As Int32
        Get
            Return _Top
        End Get
        Set(value As Int32)
            _Top = value
        End Set
    End Property

    Public Property Left() As Int32
        Get
            Return _Left
        End Get
        Set(value As Int32)
            _Left = value
        End Set
    End Property

    Public Property Right() As Int32
        Get
            Return _Right
        End Get
        Set(value As Int32)
            _Right = value
        End Set
    End Property

    Public Property Bottom() As Int32
        Get
            Return _Bottom
        End Get
        Set(value As Int32)
            _Bottom = value
        End Set
    End Property

    ''' <summary>
    ''' Derived on each read, not stored: Left 10 and Right 40 give 30. If Right is less than Left,
    ''' the result is negative.
    ''' </summary>
    Public ReadOnly Property Width() As Int32
        Get
            Return _Right - _Left
        End Get
    End Property

    ''' <summary>
    ''' Derived like Width: Top 20 and Bottom 60 give 40.
    ''' </summary>
    Public ReadOnly Property Height() As Int32
        Get
            Return _Bottom - _Top
        End Get
    End Property

    ''' <summary>
    ''' Built from the derived Width and Height, so Left 10, Top 20, Right 40 and Bottom 60 give a
    ''' Rectangle at (10, 20) sized 30 by 40.
    ''' </summary>
    Public ReadOnly Property Bounds() As System.Drawing.Rectangle
        Get
            Return New Rectangle(Left, Top, Width, Height)
        End Get
    End Property

    Public Property Rotation() As Single
        Get
            Return Me._Rotation
        End Get
        Set(ByVal Value As Single)
            Me._Rotation = Value
        End Set
    End Property
    Public Property Layer() As Int32
        Get
            Return Me._Layer
        End Get
        Set(ByVal Value As Int32)
            Me._Layer = Value
        End Set
    End Property
    Public Property FillStyle() As Int32
        Get
            Return Me._FillStyle
        End Get
        Set(ByVal Value As Int32)
            Me._FillStyle = Value
        End Set
    End Property
    Public Property FillColor() As String
        Get
            Return Me._FillColor
        End Get
        Set(ByVal Value As String)
            Me._FillColor = Value
        End Set
    End Property
    Public Property BackStyle() As Int32
        Get
            Return Me._BackStyle
        End Get
        Set(ByVal Value As Int32)
            Me._BackStyle = Value
        End Set
    End Property
    Public Property BackColor() As String
        Get
            Return Me._BackColor
        End Get
        Set(ByVal Value As String)
            Me._BackColor = Value
        End Set
    End Property
    Public Property LineStyle() As Int32
        Get
            Return Me._LineStyle
        End Get
        Set(ByVal Value As Int32)
            Me._LineStyle = Value
        End Set
    End Property
    Public Property LineColor() As String
        Get
            Return Me._LineColor
        End Get
        Set(ByVal Value As String)
            Me._LineColor = Value
        End Set
    End Property
    Public Property LineWidth() As Single
        Get
            Return Me._LineWidth
        End Get
        Set(ByVal Value As Single)
            Me._LineWidth = Value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return Me._Text
        End Get
        Set(ByVal Value As String)
            Me._Text = Value
        End Set
    End Property
    Public Property TextHAlign() As Int32
        Get
            Return Me._TextHAlign
        End Get
        Set(ByVal Value As Int32)
            Me._TextHAlign = Value
        End Set
    End Property
    Public Property TextVAlign() As Int32
        Get
            Return Me._TextVAlign
        End Get
        Set(ByVal Value As Int32)
            Me._TextVAlign = Value
        End Set
    End Property
    Public Property TextStyle() As Int32
        Get
            Return Me._TextStyle
        End Get
        Set(ByVal Value As Int32)
            Me._TextStyle = Value
        End Set
    End Property
    Public Property TextColor() As String
        Get
            Return Me._TextColor
        End Get
        Set(ByVal Value As String)
            Me._TextColor = Value
        End Set
    End Property
    Public Property FontName() As String
        Get
            Return Me._FontName
        End Get
        Set(ByVal Value As String)
            Me._FontName = Value
        End Set
    End Property
    Public Property FontSize() As Single
        Get
            Return Me._FontSize
        End Get
        Set(ByVal Value As Single)
            Me._FontSize = Value
        End Set
    End Property

    ''' <summary>
    ''' The list is created once, and only its contents change. There is no setter, so code that
    ''' needs different points must edit this list.
    ''' </summary>
    Private _points As New List(Of Point)
    ''' <summary>
    ''' Because the property is read-only, XmlSerializer fills this same list on deserialization,
    ''' and it writes each entry as a Point element.
    ''' </summary>
    <XmlArrayItem(GetType(Point), ElementName:="Point")> _
    Public ReadOnly Property Points() As List(Of Point)
        Get
            Return _points
        End Get
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Moves all four edges together, so Width and Height stay the same. Offset(5, -2) turns Left
    ''' 10 and Right 40 into 15 and 45, and Top 20 and Bottom 60 into 18 and 58. The Points list is
    ''' not moved.
    ''' </summary>
    Public Sub Offset(ByVal x As Int32, ByVal y As Int32)
        _Left += x
        _Right += x
        _Top += y
        _Bottom += y
    End Sub
#End Region

#Region "ICloneable"

    ''' <summary>
    ''' 克隆当前对象，返回当前对象的副本。
    ''' </summary>
    ''' <returns>当前对象的副本。</returns>
    Public Shadows Function Clone() As DesignEntity
        ' Typed entry point. CloneableClone makes the copy.
        Return CType(CloneableClone(), DesignEntity)
    End Function

    ''' <summary>
    ''' 克隆当前对象。
    ''' </summary>
    ''' <returns>当前对象的副本。</returns>
    Private Function CloneableClone() As Object Implements ICloneable.Clone
        ' Copies each field through the setters. Strings are shared between original and copy,
        ' which is harmless because .NET strings are immutable.
        Dim tp As New DesignEntity
        tp.ID = _ID
        tp.Name = _Name
        tp.Type = _Type
        tp.Top = _Top
        tp.Left = _Left
        tp.Right = _Right
        tp.Bottom = _Bottom
        tp.Rotation = _Rotation
        tp.Layer = _Layer
        tp.FillStyle = _FillStyle
        tp.FillColor = _FillColor
        tp.BackStyle = _BackStyle
        tp.BackColor = _BackColor
        tp.LineStyle = _LineStyle
        tp.LineColor = _LineColor
        tp.LineWidth = _LineWidth
        tp.Text = _Text
        tp.TextHAlign = _TextHAlign
        tp.TextVAlign = _TextVAlign
        tp.TextStyle = _TextStyle
        tp.TextColor = _TextColor
        tp.FontName = _FontName
        tp.FontSize = _FontSize

        ' Adds Point values to the copy's own list, so adding or removing points on the clone
        ' leaves this instance's list untouched.
        For Each pt As Point In _points
            tp.Points.Add(New Point(pt.X, pt.Y))
        Next

        Return tp
    End Function

#End Region

#Region " IComparable "

    ''' <summary>
    ''' 比较当前实例与具有相同类型的另一个对象，并返回一个整数，该整数指示当前实例在排序顺序中的位置是位于该对象之前、之后还是与其位置相同。
    ''' </summary>
    ''' <param name="obj">一个与此实例进行比较的对象。</param>
    ''' <exception cref="System.ArgumentException">obj 的类型不是DesignEntity</exception>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Nothing also fails this TypeOf test, so Nothing raises ArgumentException here instead of
        ' the ArgumentNullException of the typed overload.
        If Not TypeOf obj Is DesignEntity Then
            Throw New ArgumentException("obj")
        End If
        Return CompareTo(CType(obj, DesignEntity))
    End Function

    ''' <summary>
    ''' 比较当前实例与同一类型的另一个实体对象，并返回一个整数，该整数指示当前实例在排列顺序中的位置位于另一个实体对象之前、之后还是与其位置相同。
    ''' </summary>
    ''' <param name="other">与此实例比较的另一个实体对象。</param>
    ''' <exception cref="System.ArgumentNullException">other 为空引用（在Visual Basic中则为 Nothing）。</exception>
    Public Function CompareTo(ByVal other As DesignEntity) As Integer Implements System.IComparable(Of DesignEntity).CompareTo
        If other Is Nothing Then
            Throw New ArgumentNullException("other")
        End If
        ' With the same Type, entities order by ID using String.CompareTo, which is
        ' culture-sensitive, and then by Name when the IDs match. Position, style and points are
        ' ignored, so entities that differ only in those compare as 0.
        If Me.Type = other.Type Then
            If Not Me.ID.Equals(other.ID) Then
                Return Me.ID.CompareTo(other.ID)
            Else
                Return Me.Name.CompareTo(other.Name)
            End If
        Else
            ' Different Types order by descending Type: this Type 1 against other Type 3 returns
            ' 2, which places this instance after the other.
            Return other.Type - Me.Type
        End If
    End Function

#End Region

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not TypeOf obj Is DesignEntity Then
            Return False
        End If
        Return Me.Equals(CType(obj, DesignEntity))
    End Function

    Public Overloads Function Equals(ByVal other As DesignEntity) As Boolean Implements IEquatable(Of DesignEntity).Equals
        If other Is Nothing Then
            Return False
        End If
        ' Points must match in count and in order, so the same points in another order are not
        ' equal.
        If Me.Points.Count <> other.Points.Count Then
            Return False
        End If
        For i As Int32 = 0 To Me.Points.Count - 1
            If Not Me.Points(i).Equals(other.Points(i)) Then
                Return False
            End If
        Next
        ' And does not short-circuit, so every field comparison runs even after one fails. String
        ' fields are compared with String.Equals, which is ordinal and case-sensitive.
        Return Me.ID.Equals(other.ID) _
    And Me.Name.Equals(other.Name) _
    And Me.Type.Equals(other.Type) _
    And Me.Top.Equals(other.Top) _
    And Me.Left.Equals(other.Left) _
    And Me.Right.Equals(other.Right) _
    And Me.Bottom.Equals(other.Bottom) _
    And Me.Rotation.Equals(other.Rotation) _
    And Me.Layer.Equals(other.Layer) _
    And Me.FillStyle.Equals(other.FillStyle) _
    And Me.FillColor.Equals(other.FillColor) _
    And Me.BackStyle.Equals(other.BackStyle) _
    And Me.BackColor.Equals(other.BackColor) _
    And Me.LineStyle.Equals(other.LineStyle) _
    And Me.LineColor.Equals(other.LineColor) _
    And Me.LineWidth.Equals(other.LineWidth) _
    And Me.Text.Equals(other.Text) _
    And Me.TextHAlign.Equals(other.TextHAlign) _
    And Me.TextVAlign.Equals(other.TextVAlign) _
    And Me.TextStyle.Equals(other.TextStyle) _
    And Me.TextColor.Equals(other.TextColor) _
    And Me.FontName.Equals(other.FontName) _
    And Me.FontSize.Equals(other.FontSize)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Points are folded in with XOR, which ignores order, so lists with the same points in a
        ' different order hash alike, and two identical points cancel to 0. Equal entities still
        ' get equal hashes.
        Dim pointsHash As Integer = 0
        For Each pt As Point In Me.Points
            pointsHash = pointsHash Xor pt.GetHashCode
        Next
        ' Every field feeds the hash, so changing any property while the entity is a key in a
        ' hash-based collection leaves it filed under its old hash.
        Return Me.ID.GetHashCode Xor _
    Me.Name.GetHashCode Xor _
    Me.Type.GetHashCode Xor _
    Me.Top.GetHashCode Xor _
    Me.Left.GetHashCode Xor _
    Me.Right.GetHashCode Xor _
    Me.Bottom.GetHashCode Xor _
    Me.Rotation.GetHashCode Xor _
    Me.Layer.GetHashCode Xor _
    Me.FillStyle.GetHashCode Xor _
    Me.FillColor.GetHashCode Xor _
    Me.BackStyle.GetHashCode Xor _
    Me.BackColor.GetHashCode Xor _
    Me.LineStyle.GetHashCode Xor _
    Me.LineColor.GetHashCode Xor _
    Me.LineWidth.GetHashCode Xor _
    Me.Text.GetHashCode Xor _
    Me.TextHAlign.GetHashCode Xor _
    Me.TextVAlign.GetHashCode Xor _
    Me.TextStyle.GetHashCode Xor _
    Me.TextColor.GetHashCode Xor _
    Me.FontName.GetHashCode Xor _
    Me.FontSize.GetHashCode Xor _
    pointsHash
    End Function

    ''' <summary>
    ''' Nothing equals only Nothing. Otherwise the typed Equals decides, and it returns False when
    ''' the right-hand side is Nothing.
    ''' </summary>
    Public Shared Operator =(ByVal x As DesignEntity, ByVal y As DesignEntity) As Boolean
        If System.Object.ReferenceEquals(x, Nothing) Then
            Return System.Object.ReferenceEquals(y, Nothing)
        End If
        Return x.Equals(y)
    End Operator
    Public Shared Operator <>(ByVal x As DesignEntity, ByVal y As DesignEntity) As Boolean
        ' Defined by negating =, so the two operators always agree.
        Return Not (x = y)
    End Operator
End Class
End Namespace
