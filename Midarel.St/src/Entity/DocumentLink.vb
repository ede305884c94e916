Namespace Entity
    ''' <summary>
    ''' Holds document links. The lookups below are linear scans that stop at the first match.
    ''' </summary>
    Public Class DocumentLinkCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of DocumentLinkEntity)

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="collection">コレクション</param>
        Public Sub New(ByVal collection As IEnumerable(Of DocumentLinkEntity))
            MyBase.New(collection)
        End Sub

        ''' <summary>
        ''' 指定された名称が存在するか判定します。
        ''' </summary>
        ''' <param name="name">名称</param>
        ''' <returns>判定結果</returns>
        Public Function NameExists(ByVal name As String) As Boolean
            ' An empty collection returns False. VB string "=" treats Nothing and "" as equal, and
            ' its case handling follows the Option Compare setting.
            For Each de As DocumentLinkEntity In Me
                If name = de.Name Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' 指定されたパスが存在するか判定します。
        ''' </summary>
        ''' <param name="filePath">パス</param>
        ''' <returns>判定結果</returns>
        Public Function PathExists(ByVal filePath As String) As Boolean
            ' Paths are compared as exact strings. The same file written with different separators
            ' or a relative form counts as a different path.
            For Each de As DocumentLinkEntity In Me
                If filePath = de.FilePath Then
                    Return True
                End If
            Next
            Return False
        End Function

    End Class

    ''' <summary>
    ''' ドキュメントファイル参照エンティティ
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DocumentLinkEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements IComparable, IComparable(Of DocumentLinkEntity), IEquatable(Of DocumentLinkEntity)

        '名称
        Private _name As String
        '参照ファイルパス
        Private _filePath As String

        ''' <summary>
        ''' 名称
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        ''' <summary>
        ''' 参照ファイルパス
        ''' </summary>
        ''' <remarks></remarks>
        Public Property FilePath() As String
            Get
                Return _filePath
            End Get
            Set(ByVal value As String)
                _filePath = value
            End Set
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' 他の Object と比較するメソッド
        ''' </summary>
        ''' <param name="obj">比較対象オブジェクト</param>
        ''' <returns>比較結果</returns>
        ''' <remarks>
        ''' 自分が obj より小さい場合は 0 より小さい数、大きい場合は 0 より大きい数、等しい場合は 0 を返します。
        ''' </remarks>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Nothing or any other type raises ArgumentException. A non-generic sort over a mixed
            ' list fails at the first foreign item.
            If (TypeOf (obj) Is DocumentLinkEntity) = False Then
                Throw New ArgumentException("obj")
            End If
            Return Me.CompareTo(CType(obj, DocumentLinkEntity))
        End Function

        ''' <summary>
        ''' 自分と他の DocumentLinkEntity オブジェクトと比較するメソッド
        ''' </summary>
        ''' <param name="other">比較対象の DocumentLinkEntity オブジェクト</param>
        ''' <returns>
        ''' 自分が other より小さい場合は 0 より小さい数、大きい場合は 0 より大きい数、等しい場合は 0 を返します。
        ''' </returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal other As DocumentLinkEntity) As Integer Implements IComparable(Of DocumentLinkEntity).CompareTo
            ' A Nothing argument is rejected rather than ordered first or last.
            If (other Is Nothing) Then
                Throw New ArgumentNullException("other")
            End If
        End Function

        ''' <summary>
        ''' 他の Object と等しいか？
        ''' </summary>
        ''' <param name="obj">比較対象オブジェクト</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' TryCast yields Nothing for other types, and the typed overload maps Nothing to
            ' False.
            Return Me.Equals(TryCast(obj, DocumentLinkEntity))
        End Function

        ''' <summary>
        ''' 自分と他の DocumentLinkEntity オブジェクトと等しいか？
        ''' </summary>
        ''' <param name="other">比較対象の DocumentLinkEntity オブジェクト</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(ByVal other As DocumentLinkEntity) As Boolean Implements System.IEquatable(Of DocumentLinkEntity).Equals
            If (other Is Nothing) Then
                Return False
            End If

            ' Equality depends on Name and FilePath together. GetHashCode must keep using exactly
            ' these two fields. "And" evaluates both sides even when the first is False.
            Return _
                Me.Name.Equals(other.Name) And _
                Me.FilePath.Equals(other.FilePath)
        End Function

        ''' <summary>
        ''' ハッシュコードを返します。
        ''' </summary>
        ''' <returns>ハッシュコード</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetHashCode() As Integer
            ' The hash XORs the two string hashes, matching the fields used by Equals. Swapping
            ' the Name and FilePath values gives the same hash, and Equals then tells the two
            ' apart.
            Return _
                Me.Name.GetHashCode() Xor _
                Me.FilePath.GetHashCode()
        End Function

        ''' <summary>
        ''' x と y が等しいか比較します。
        ''' </summary>
        ''' <param name="x">DocumentLinkEntity</param>
        ''' <param name="y">DocumentLinkEntity</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Shared Operator =(ByVal x As DocumentLinkEntity, ByVal y As DocumentLinkEntity) As Boolean
            ' The reference check comes first, so Nothing = Nothing is True and Nothing = x is
            ' False without calling a method on Nothing.
            If (ReferenceEquals(x, Nothing)) Then
                Return ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        ''' <summary>
        ''' x と y が等しくないか比較します。
        ''' </summary>
        ''' <param name="x">DocumentLinkEntity</param>
        ''' <param name="y">DocumentLinkEntity</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Shared Operator <>(ByVal x As DocumentLinkEntity, ByVal y As DocumentLinkEntity) As Boolean
            ' This is defined through "=" so the two operators can never disagree.
            Return Not (x = y)
        End Operator
    End Class
End Namespace
