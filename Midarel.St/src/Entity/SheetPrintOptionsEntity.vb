' Holds page setup for printing a sheet: four margins, horizontal and vertical centering, limits
' on the number of pages across and down, a paper size code, an orientation code, and an Enabled
' switch. The constructor sets every field that has a DefaultValue attribute to that attribute's
' value and leaves Enabled False. Equals, GetHashCode and the = and <> operators all cover the
' same eleven values, so two option sets are equal only when every setting matches.
Imports System
Imports System.ComponentModel

Namespace Entity
    ''' <summary>
    ''' シート印刷設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SheetPrintOptionsEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements IEquatable(Of SheetPrintOptionsEntity)

        ''' <summary>
        ''' This is the only field whose property has no DefaultValue attribute, so it is always
        ''' written when serialized; it starts as False.
        ''' </summary>
        Private _enabled As Boolean
        ''' <summary>
        ''' No unit or range is enforced on the margins here, so any Double, including a negative
        ''' one, is kept as given.
        ''' </summary>
        Private _leftMargin As Double
        Private _topMargin As Double
        Private _rightMargin As Double
        Private _bottomMargin As Double

        Private _centerHorizontally As Boolean
        Private _centerVertically As Boolean
        ''' <summary>
        ''' Zero is the default for both page limits. The class gives it no special meaning and runs
        ''' no range check, so any Integer is stored as given.
        ''' </summary>
        Private _maxPagesHorizontally As Integer
        Private _maxPagesVertically As Integer

        ''' <summary>
        ''' Paper size and orientation are stored as plain integer codes, and the class does not
        ''' validate them against any list.
        ''' </summary>
        Private _paperSize As Integer
        Private _orientation As Integer

        ''' <summary>
        ''' 印刷設定を有効にするか否か。
        ''' </summary>
        <Browsable(False)> _
        Public Property Enabled() As Boolean
            Get
                Return Me._enabled
            End Get
            Set(ByVal value As Boolean)
                Me._enabled = value
            End Set
        End Property

        ''' <summary>
        ''' 印刷マージン（左）
        ''' </summary>
        <DefaultValue(0.0)> _
        Public Property LeftMargin() As Double
            Get
                Return Me._leftMargin
            End Get
            Set(ByVal value As Double)
                Me._leftMargin = value
            End Set
        End Property

        ''' <summary>
        ''' 印刷マージン（上）
        ''' </summary>
        <DefaultValue(0.0)> _
        Public Property TopMargin() As Double
            Get
                Return Me._topMargin
            End Get
            Set(ByVal value As Double)
                Me._topMargin = value
            End Set
        End Property

        ''' <summary>
        ''' 印刷マージン（右）
        ''' </summary>
        <DefaultValue(0.0)> _
        Public Property RightMargin() As Double
            Get
                Return Me._rightMargin
            End Get
            Set(ByVal value As Double)
                Me._rightMargin = value
            End Set
        End Property

        ''' <summary>
        ''' 印刷マージン（下）
        ''' </summary>
        <DefaultValue(0.0)> _
        Public Property BottomMargin() As Double
            Get
                Return Me._bottomMargin
            End Get
            Set(ByVal value As Double)
                Me._bottomMargin = value
            End Set
        End Property

        ''' <summary>
        ''' 水平方向に中央揃えする。
        ''' </summary>
        <DefaultValue(False)> _
        Public Property CenterHorizontally() As Boolean
            Get
                Return Me._centerHorizontally
            End Get
            Set(ByVal value As Boolean)
                Me._centerHorizontally = value
            End Set
        End Property

        ''' <summary>
        ''' 垂直方向に中央揃えする。
        ''' </summary>
        <DefaultValue(False)> _
        Public Property CenterVertically() As Boolean
            Get
                Return Me._centerVertically
            End Get
            Set(ByVal value As Boolean)
                Me._centerVertically = value
            End Set
        End Property

        ''' <summary>
        ''' 最大水平ページ数
        ''' </summary>
        <DefaultValue(0)> _
        Public Property MaxPagesHorizontally() As Integer
            Get
                Return Me._maxPagesHorizontally
            End Get
            Set(ByVal value As Integer)
                Me._maxPagesHorizontally = value
            End Set
        End Property

        ''' <summary>
        ''' 最大垂直ページ数
        ''' </summary>
        <DefaultValue(0)> _
        Public Property MaxPagesVertically() As Integer
            Get
                Return Me._maxPagesVertically
            End Get
            Set(ByVal value As Integer)
                Me._maxPagesVertically = value
            End Set
        End Property

        ''' <summary>
        ''' 用紙サイズ
        ''' </summary>
        <DefaultValue(9)> _
        Public Property PaperSize() As Integer
            Get
                Return Me._paperSize
            End Get
            Set(ByVal value As Integer)
                Me._paperSize = value
            End Set
        End Property

        ''' <summary>
        ''' 用紙向き
        ''' </summary>
        <DefaultValue(1)> _
        Public Property Orientation() As Integer
            Get
                Return Me._orientation
            End Get
            Set(ByVal value As Integer)
                Me._orientation = value
            End Set
        End Property

        ''' <summary>
        ''' Each value here equals its property's DefaultValue attribute. XML serialization omits
        ''' members that equal that attribute, and on reading an omitted member keeps the
        ''' constructor value, so changing a default in only one of the two places would alter
        ''' loaded settings.
        ''' </summary>
        Public Sub New()
            Me._enabled = False
            Me._leftMargin = 0.0
            Me._topMargin = 0.0
            Me._rightMargin = 0.0
            Me._bottomMargin = 0.0

            Me._centerHorizontally = False
            Me._centerVertically = False
            Me._maxPagesHorizontally = 0
            Me._maxPagesVertically = 0

            ' Codes 9 and 1 mirror the DefaultValue attributes on PaperSize and Orientation.
            Me._paperSize = 9
            Me._orientation = 1
        End Sub

        ''' <summary>
        ''' クローンを作成します。
        ''' </summary>
        ''' <returns>クローン</returns>
        ''' <remarks></remarks>
        Public Function Clone() As SheetPrintOptionsEntity
            ' Casts the base class's ShallowClone result back to this type.
            Return DirectCast((Me.ShallowClone), SheetPrintOptionsEntity)
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing and objects of other types fail the TypeOf test and give False before the
            ' typed overload is called.
            If (Not (TypeOf (obj) Is SheetPrintOptionsEntity)) Then
                Return False
            End If
            Return Me.Equals(DirectCast(obj, SheetPrintOptionsEntity))
        End Function

        Public Overloads Function Equals(ByVal other As SheetPrintOptionsEntity) As Boolean Implements System.IEquatable(Of SheetPrintOptionsEntity).Equals
            If (other Is Nothing) Then
                Return False
            End If

            ' All eleven comparisons run because And does not short-circuit. Margins use
            ' Double.Equals, which compares exactly, so a computed 0.1 + 0.2 does not equal a
            ' stored 0.3.
            Return _
                Me.Enabled.Equals(other.Enabled) And _
                Me.LeftMargin.Equals(other.LeftMargin) And _
                Me.TopMargin.Equals(other.TopMargin) And _
                Me.RightMargin.Equals(other.RightMargin) And _
                Me.BottomMargin.Equals(other.BottomMargin) And _
                Me.CenterHorizontally.Equals(other.CenterHorizontally) And _
                Me.CenterVertically.Equals(other.CenterVertically) And _
                Me.MaxPagesHorizontally.Equals(other.MaxPagesHorizontally) And _
                Me.MaxPagesVertically.Equals(other.MaxPagesVertically) And _
                Me.PaperSize.Equals(other.PaperSize) And _
                Me.Orientation.Equals(other.Orientation)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' XORs the hashes of the same eleven values that Equals compares, so equal option sets
            ' hash alike. A field added to Equals must be added here as well.
            Return _
                Me.Enabled.GetHashCode() Xor _
                Me.LeftMargin.GetHashCode() Xor _
                Me.TopMargin.GetHashCode() Xor _
                Me.RightMargin.GetHashCode() Xor _
                Me.BottomMargin.GetHashCode() Xor _
                Me.CenterHorizontally.GetHashCode() Xor _
                Me.CenterVertically.GetHashCode() Xor _
                Me.MaxPagesHorizontally.GetHashCode() Xor _
                Me.MaxPagesVertically.GetHashCode() Xor _
                Me.PaperSize.GetHashCode() Xor _
                Me.Orientation.GetHashCode()
        End Function

        Public Shared Operator =(ByVal x As SheetPrintOptionsEntity, ByVal y As SheetPrintOptionsEntity) As Boolean
            ' ReferenceEquals keeps this operator from calling itself. Two Nothing operands
            ' compare equal, and a Nothing x with a non-Nothing y does not.
            If (ReferenceEquals(x, Nothing)) Then
                Return ReferenceEquals(y, Nothing)
            End If

            ' A Nothing y reaches Equals(other), which returns False.
            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As SheetPrintOptionsEntity, ByVal y As SheetPrintOptionsEntity) As Boolean
            Return Not (x = y)
        End Operator
    End Class
End Namespace
