' Describes an image placed in a cell: the loaded image, the file it came from, a size and a zoom
' factor. The in-memory image is excluded from XML serialization, so a saved entity keeps only the
' path, size and zoom, and the image has to be reloaded from FilePath; FileExists lets callers
' check for the file first. Equality, hashing and the = and <> operators all use those three
' persisted values and never the image itself. Two entities that point at the same file with the
' same size and zoom are therefore equal even if only one has Data loaded.
Imports System.IO
Imports System.Drawing
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Entity
    ''' <summary>
    ''' セル画像属性エンティティ
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CellImageEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements IEquatable(Of CellImageEntity)

        Private _Data As Image
        Private _FilePath As String
        Private _Size As Size
        Private _Zoom As Single

        ''' <summary>
        ''' 画像データ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlIgnore()> _
        Public Property Data() As Image
            Get
                Return Me._Data
            End Get
            Set(ByVal value As Image)
                Me._Data = value
            End Set
        End Property

        ''' <summary>
        ''' 画像ファイルパス
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property FilePath() As String
            Get
                Return Me._FilePath
            End Get
            Set(ByVal value As String)
                Me._FilePath = value
            End Set
        End Property

        ''' <summary></summary>
        Public Property Size() As Size
            Get
                Return Me._Size
            End Get
            Set(ByVal value As Size)
                Me._Size = value
            End Set
        End Property

        ''' <summary></summary>
        <DefaultValue(1.0F)> _
        Public Property Zoom() As Single
            Get
                Return Me._Zoom
            End Get
            Set(ByVal value As Single)
                Me._Zoom = value
            End Set
        End Property

        ''' <summary>
        ''' 画像ファイルが存在するか否か。
        ''' </summary>
        Public Function FileExists() As Boolean
            ' Both operands of And are evaluated, but File.Exists returns False for a Nothing or
            ' empty path, so the result is False in that case either way.
            Return String.IsNullOrEmpty(Me._FilePath) = False And File.Exists(Me._FilePath)
        End Function

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' These values match the DefaultValue attributes on FilePath and Zoom. The XML
            ' serializer leaves out properties that equal their default, so an omitted property
            ' reads back as the same value.
            Me.FilePath = ""
            Me.Zoom = 1
        End Sub

        ''' <summary>
        ''' クローンを作成します。
        ''' </summary>
        ''' <returns>クローン</returns>
        ''' <remarks></remarks>
        Public Function Clone() As CellImageEntity
            Return DirectCast((Me.ShallowClone), CellImageEntity)
        End Function

        ''' <summary>
        ''' 他の Object と等しいか？
        ''' </summary>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Me.Equals(TryCast(obj, CellImageEntity))
        End Function

        Public Overloads Function Equals(ByVal other As CellImageEntity) As Boolean Implements System.IEquatable(Of CellImageEntity).Equals
            If (other Is Nothing) Then
                Return False
            End If

            ' Data is not compared, which keeps this in step with GetHashCode. Zoom is a Single
            ' and is compared exactly, so 1.0 and 1.0000001 count as different.
            Return _
                Me.FilePath.Equals(other.FilePath) And _
                Me.Size.Equals(other.Size) And _
                Me.Zoom.Equals(other.Zoom)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Hashes the same three members that Equals compares, so leaving Data out still gives
            ' equal entities equal hash codes.
            Return (Me.FilePath.GetHashCode() Xor Me.Size.GetHashCode() Xor Me.Zoom.GetHashCode())
        End Function

        Public Shared Operator =(ByVal x As CellImageEntity, ByVal y As CellImageEntity) As Boolean
            If (ReferenceEquals(x, Nothing)) Then
                Return ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As CellImageEntity, ByVal y As CellImageEntity) As Boolean
            Return Not (x = y)
        End Operator
    End Class
End Namespace
