' Describes one drawable labelled item: a Key/Value text pair, a rectangle, a colour name, font
' settings and a line size. Pen and Font are built fresh on every read from ColorName, FontName
' and FontSize, so changing those properties changes the next object handed out. Ordering uses
' only Key, while equality and hashing use all seven stored values, so two items can sort as equal
' yet not be Equal. The = and <> operators route through Equals after handling Nothing on the
' left.
Imports VALRIVIA.Framework

Namespace Entity
    ''' <summary>
    ''' ActionのEntity
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ActionEntity
        Inherits AbstractEntity
        Implements System.IComparable
        Implements System.IComparable(Of ActionEntity)
        Implements System.IEquatable(Of ActionEntity)

        ''' <summary>
        ''' Key項目
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Key As String = String.Empty

        ''' <summary>
        ''' Value項目
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Value As String = String.Empty

        ''' <summary>
        ''' 範囲
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Bounds As Rectangle = Rectangle.Empty

        ''' <summary>
        ''' 色
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ColorName As String = "Black"

        ''' <summary>
        ''' Pen
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Pen As Pen
            Get
                ' ColorConverter parses a colour name such as the default "Black" into a Color; a
                ' name it cannot parse raises an exception here, so ColorName must hold a
                ' recognised colour text.
                Dim converter As New ColorConverter
                ' A new Pen is created on each read with no caching, so each caller receives its
                ' own instance to dispose.
                Return New Pen(DirectCast(converter.ConvertFrom(_ColorName), Color))
            End Get
        End Property

        ''' <summary>
        ''' Font
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _FontName As String
        Public ReadOnly Property Font As Font
            Get
                ' Builds a new Font from FontName and FontSize on every read; with the
                ' constructor's default name and FontSize 10 this is a 10-point font of that
                ' family.
                Return New Font(_FontName, _FontSize)
            End Get
        End Property

        ''' <summary>
        ''' FontName用プロパティ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property FontName As String
            Get
                Return _FontName
            End Get
            Set(ByVal value As String)
                _FontName = value
            End Set
        End Property

        ''' <summary>
        ''' FontSizeのプロパティ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property FontSize As Single = 10

        ''' <summary>
        ''' ペンサイズ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property LineSize As Single = 0.5

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()
            ' Goes through the FontName setter so that _FontName, which Font reads, starts with a
            ' default family instead of Nothing.
            FontName = "MS UI Gothic"
        End Sub

#Region "IComparable"

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Nothing also fails this TypeOf test, so a Nothing argument ends in ArgumentException
            ' rather than ArgumentNullException.
            If TypeOf obj Is ActionEntity Then
                Return CompareTo(DirectCast(obj, ActionEntity))
            End If

            Throw New ArgumentException("obj")
        End Function

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="other"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal other As ActionEntity) As Integer Implements IComparable(Of ActionEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' Orders by Key alone using String.CompareTo, which is culture-sensitive; Value,
            ' Bounds and the style fields do not affect sort order.
            Return Me.Key.CompareTo(other.Key)
        End Function

#End Region

#Region "IEquatable"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not (TypeOf obj Is ActionEntity) Then
                Return False
            End If

            Return Equals(DirectCast(obj, ActionEntity))
        End Function

        Public Overloads Function Equals(ByVal other As ActionEntity) As Boolean Implements IEquatable(Of ActionEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' Uses And rather than AndAlso, so every comparison runs; all seven properties must
            ' match, with the strings compared by ordinal Equals.
            Return Me.Key.Equals(other.Key) And
                   Me.Value.Equals(other.Value) And
                   Me.Bounds.Equals(other.Bounds) And
                   Me.ColorName.Equals(other.ColorName) And
                   Me.FontName.Equals(other.FontName) And
                   Me.FontSize.Equals(other.FontSize) And
                   Me.LineSize.Equals(other.LineSize)

        End Function

        Public Overrides Function GetHashCode() As Integer
            ' XORs the hashes of exactly the fields Equals compares, so Equal instances always
            ' hash alike; swapping the Key and Value texts of an item leaves the hash unchanged.
            Return Me.Key.GetHashCode() Xor
                    Me.Value.GetHashCode() Xor
                    Me.Bounds.GetHashCode() Xor
                    Me.ColorName.GetHashCode() Xor
                    Me.FontName.GetHashCode() Xor
                    Me.FontSize.GetHashCode() Xor
                    Me.LineSize.GetHashCode()

        End Function

        Public Shared Operator =(ByVal x As ActionEntity, ByVal y As ActionEntity) As Boolean
            ' Two Nothing operands are equal and a Nothing left operand never equals an instance;
            ' a Nothing right operand reaches Equals, which returns False.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As ActionEntity, ByVal y As ActionEntity) As Boolean
            ' Defined as the negation of =, so the two operators always agree.
            Return Not (x = y)
        End Operator
#End Region

    End Class
End Namespace
