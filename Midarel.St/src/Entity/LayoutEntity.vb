' Defines named layout elements. Each one carries its own type and its parent's type, bounds,
' margin and padding, alignment, sizing modes, borders, colour and font settings, an action list
' and free text lines; LayoutCollection groups them for XML serialization. Drawing objects are not
' stored: Pen and Font build new instances from the stored name and size on every read. Sorting
' uses the name only, while equality compares every stored setting, with borders compared by their
' four sides.
Imports System.ComponentModel
Imports System.Linq
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Util

Namespace Entity

#Region " レイアウト定義クラス "

    Public Class LayoutEntity : Inherits AbstractEntity : Implements IComparable, IComparable(Of LayoutEntity), IEquatable(Of LayoutEntity)

        '名前（キー）
        Private _name As String
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value
            End Set
        End Property

        '種類
        Private _type As LayoutType
        Public Property Type As LayoutType
            Get
                Return _type
            End Get
            Set(value As LayoutType)
                _type = value
            End Set
        End Property

        Private _parentType As LayoutType
        Public Property ParentType As LayoutType
            Get
                Return _parentType
            End Get
            Set(value As LayoutType)
                _parentType = value
            End Set
        End Property

        '位置領域
        Private _bounds As Rectangle
        Public Property Bounds As Rectangle
            Get
                Return _bounds
            End Get
            Set(value As Rectangle)
                _bounds = value
            End Set
        End Property

        'マージン（外枠）
        Private _margin As Padding
        Public Property Margin As Padding
            Get
                Return _margin
            End Get
            Set(value As Padding)
                _margin = value
            End Set
        End Property

        'パディング（内枠）
        Private _padding As Padding
        Public Property Padding As Padding
            Get
                Return _padding
            End Get
            Set(value As Padding)
                _padding = value
            End Set
        End Property

        '要素の配置方法
        Private _alignment As ContentAlignment
        Public Property Alignment As ContentAlignment
            Get
                Return _alignment
            End Get
            Set(value As ContentAlignment)
                _alignment = value
            End Set
        End Property

        '幅タイプ
        Private _widthType As SizeType
        Public Property WidthType As SizeType
            Get
                Return _widthType
            End Get
            Set(value As SizeType)
                _widthType = value
            End Set
        End Property

        '高さタイプ
        Private _heightType As SizeType
        Public Property HeightType As SizeType
            Get
                Return _heightType
            End Get
            Set(value As SizeType)
                _heightType = value
            End Set
        End Property

        '罫線
        Private _borders As BorderEntity
        Public Property Borders As BorderEntity
            Get
                Return _borders
            End Get
            Set(value As BorderEntity)
                _borders = value
            End Set
        End Property

        ''' <summary>
        ''' A colour name that ColorConverter can read. It is turned into a Color only when Pen is
        ''' read, so an unreadable name fails there rather than on assignment.
        ''' </summary>
        Private _colorName As String
        Public Property ColorName As String
            Get
                Return _colorName
            End Get
            Set(value As String)
                _colorName = value
            End Set
        End Property

        Public ReadOnly Property Pen As Pen
            Get
                ' Each read allocates a new Pen, and disposing it is left to the caller.
                Dim colorConverter As New ColorConverter()
                Return New Pen(DirectCast(colorConverter.ConvertFrom(_colorName), System.Drawing.Color))
            End Get
        End Property

        '書体
        Public ReadOnly Property Font As Font
            Get
                ' Each read also builds a new Font from FontName and FontSize, measured in points,
                ' the default unit of this Font constructor. Disposing it is left to the caller.
                Return New Font(_fontName, _fontSize)
            End Get
        End Property

        Private _fontName As String
        Public Property FontName As String
            Get
                Return _fontName
            End Get
            Set(value As String)
                _fontName = value
            End Set
        End Property

        Private _fontSize As Single
        Public Property FontSize As Single
            Get
                Return _fontSize
            End Get
            Set(value As Single)
                _fontSize = value
            End Set
        End Property

        'アクションリスト
        Private _actions As ActionCollection
        ''' <summary>
        ''' Read-only and created in the constructor. XmlSerializer adds each "Action" element to
        ''' this existing instance.
        ''' </summary>
        <XmlArrayItem("Action", GetType(ActionEntity))> _
        Public ReadOnly Property Actions As ActionCollection
            Get
                Return _actions
            End Get
        End Property

        'レイアウト定義用：備考欄
        Private _texts As List(Of String)
        ''' <summary>
        ''' Serialized as "Text" elements and filled the same way as Actions. Equals compares the
        ''' lines in order.
        ''' </summary>
        <XmlArrayItem("Text", GetType(String))> _
        Public ReadOnly Property Texts As List(Of String)
            Get
                Return _texts
            End Get
        End Property

        '--------------------------------------------------------------------------
        ' 公開コンストラクタ
        '--------------------------------------------------------------------------
        Public Sub New()
            ' Every reference field is given a value here, including the border entity and both
            ' lists, so Equals and GetHashCode can call into them without a Nothing check.
            _name = String.Empty
            _type = LayoutType.None
            _parentType = LayoutType.None
            _bounds = Rectangle.Empty
            _margin = Padding.Empty
            _padding = Padding.Empty
            _alignment = ContentAlignment.TopLeft
            _widthType = SizeType.Fixed
            _heightType = SizeType.Fixed
            _borders = New BorderEntity()
            _colorName = "Black"
            _fontName = "MS UI Gothic"
            _fontSize = 10
            _texts = New List(Of String)()
            _actions = New ActionCollection()
        End Sub

        '--------------------------------------------------------------------------
        ' 公開メソッド
        '--------------------------------------------------------------------------
        ''' <summary>
        ''' ソート用インターフェイス
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            ' Nothing and objects of any other type raise ArgumentException.
            If TypeOf obj Is LayoutEntity = False Then
                Throw New ArgumentException("obj")
            End If
            Return CompareTo(DirectCast(obj, LayoutEntity))
        End Function

        ''' <summary>
        ''' ソート用インターフェイス
        ''' </summary>
        ''' <param name="other"></param>
        ''' <returns></returns>
        Public Function CompareTo(other As LayoutEntity) As Integer Implements IComparable(Of LayoutEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            ' Orders by Name only, using culture-sensitive comparison. Two entries with the same
            ' name compare as 0 even when Equals finds them different.
            Return Name.CompareTo(other.Name)
        End Function

        ''' <summary>
        ''' 等値比較インターフェイス
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        Public Overloads Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is LayoutEntity = False Then
                Return False
            End If
            Return Equals(DirectCast(obj, LayoutEntity))
        End Function

        ''' <summary>
        ''' 等値比較インターフェイス
        ''' </summary>
        ''' <param name="other"></param>
        ''' <returns></returns>
        Public Overloads Function Equals(other As LayoutEntity) As Boolean Implements IEquatable(Of LayoutEntity).Equals
            If other Is Nothing Then
                Return False
            End If
            ' Border sides are compared one by one instead of through BorderEntity itself. Actions
            ' and Texts use SequenceEqual, which needs the same items in the same order under each
            ' item's default equality. And evaluates every part.
            Return Name.Equals(other.Name) And Type.Equals(other.Type) And ParentType.Equals(other.ParentType) And _
                Bounds.Equals(other.Bounds) And Margin.Equals(other.Margin) And Padding.Equals(other.Padding) And _
                Alignment.Equals(other.Alignment) And WidthType.Equals(other.WidthType) And HeightType.Equals(other.HeightType) And _
                Borders.Top.Equals(other.Borders.Top) And Borders.Left.Equals(other.Borders.Left) And _
                Borders.Right.Equals(other.Borders.Right) And Borders.Bottom.Equals(other.Borders.Bottom) And _
                ColorName.Equals(other.ColorName) And _
                FontName.Equals(other.FontName) And FontSize.Equals(other.FontSize) And _
                Actions.SequenceEqual(other.Actions) And Texts.SequenceEqual(other.Texts)
        End Function

        ''' <summary>
        ''' ハッシュコードの取得
        ''' </summary>
        ''' <returns></returns>
        Public Overrides Function GetHashCode() As Integer
            ' Structure fields hash by value. Borders, Actions and Texts are compared by content,
            ' so they are left out of the hash.
            Return Name.GetHashCode Xor Type.GetHashCode Xor ParentType.GetHashCode Xor _
                Bounds.GetHashCode Xor Margin.GetHashCode Xor Padding.GetHashCode Xor _
                Alignment.GetHashCode Xor WidthType.GetHashCode Xor HeightType.GetHashCode Xor _
                ColorName.GetHashCode Xor _
                FontName.GetHashCode Xor FontSize.GetHashCode
        End Function

        ''' <summary>
        ''' 等値演算子
        ''' </summary>
        ''' <param name="x"></param>
        ''' <param name="y"></param>
        ''' <returns></returns>
        Public Shared Operator =(x As LayoutEntity, y As LayoutEntity) As Boolean
            ' A Nothing left side equals only Nothing. Otherwise Equals returns False for a
            ' Nothing right side.
            If ReferenceEquals(x, Nothing) Then
                Return ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        ''' <summary>
        ''' 非等値演算子
        ''' </summary>
        ''' <param name="x"></param>
        ''' <param name="y"></param>
        ''' <returns></returns>
        Public Shared Operator <>(x As LayoutEntity, y As LayoutEntity) As Boolean
            Return Not (x = y)
        End Operator

    End Class

#End Region

#Region " レイアウト定義リストクラス "

    ''' <summary>
    ''' XmlInclude makes LayoutEntity known to XmlSerializer when it handles this collection. The
    ''' class adds no behaviour to its base collection.
    ''' </summary>
    <XmlInclude(GetType(LayoutEntity))> _
    Public Class LayoutCollection : Inherits VALRIVIA.Framework.Collections.GenericCollection(Of LayoutEntity)

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

    End Class

#End Region

End Namespace
