' Identifies an output as a pair of document format and page kind. It provides a collection of
' such pairs and a shared instance for each of the 18 combinations of Excel, Dxf and Pdf with six
' page kinds. An instance cannot change once constructed, because both properties are read-only
' and are set only by the constructor. Equality and hashing go by the two values, so a newly
' constructed pair equals the matching shared instance and callers can test patterns by value
' instead of by reference.
Namespace Entity
    ''' <summary>
    ''' 出力パターンコレクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OutputPatternCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of OutputPatternEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal collection As IEnumerable(Of OutputPatternEntity))
            MyBase.New(collection)
        End Sub

        ''' <summary>
        ''' A shortcut that wraps the pair in a new entity. This method makes no duplicate check
        ''' before adding.
        ''' </summary>
        Public Overloads Sub Add(ByVal document As DocumentType, ByVal page As PageType)
            Me.Add(New OutputPatternEntity(document, page))
        End Sub
    End Class

    ''' <summary>
    ''' 出力パターンエンティティ基底クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OutputPatternEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements System.IComparable, System.IComparable(Of OutputPatternEntity), System.IEquatable(Of OutputPatternEntity)

        Private _document As DocumentType
        Private _page As PageType

        Public ReadOnly Property Document() As DocumentType
            Get
                Return Me._document
            End Get
        End Property

        Public ReadOnly Property Page() As PageType
            Get
                Return Me._page
            End Get
        End Property

        ''' <summary>
        ''' This is the only constructor, so every instance must be given both values, and there is
        ''' no way to change them afterwards.
        ''' </summary>
        Public Sub New(ByVal document As DocumentType, ByVal page As PageType)
            Me._document = document
            Me._page = page
        End Sub

        ''' <summary>
        ''' Ready-made instances for common patterns. Because equality is by value, comparing
        ''' against these with = or Equals also works for separately created entities.
        ''' </summary>
        Public Shared ReadOnly ExcelReport As New OutputPatternEntity(DocumentType.Excel, PageType.Report)
        Public Shared ReadOnly ExcelTable As New OutputPatternEntity(DocumentType.Excel, PageType.Table)
        Public Shared ReadOnly ExcelPiping As New OutputPatternEntity(DocumentType.Excel, PageType.Piping)
        Public Shared ReadOnly ExcelWiring As New OutputPatternEntity(DocumentType.Excel, PageType.Wiring)
        Public Shared ReadOnly ExcelBlueprint As New OutputPatternEntity(DocumentType.Excel, PageType.Blueprint)
        Public Shared ReadOnly ExcelPrice As New OutputPatternEntity(DocumentType.Excel, PageType.Price)

        Public Shared ReadOnly DxfReport As New OutputPatternEntity(DocumentType.Dxf, PageType.Report)
        Public Shared ReadOnly DxfTable As New OutputPatternEntity(DocumentType.Dxf, PageType.Table)
        Public Shared ReadOnly DxfPiping As New OutputPatternEntity(DocumentType.Dxf, PageType.Piping)
        Public Shared ReadOnly DxfWiring As New OutputPatternEntity(DocumentType.Dxf, PageType.Wiring)
        Public Shared ReadOnly DxfBlueprint As New OutputPatternEntity(DocumentType.Dxf, PageType.Blueprint)
        Public Shared ReadOnly DxfPrice As New OutputPatternEntity(DocumentType.Dxf, PageType.Price)

        Public Shared ReadOnly PdfReport As New OutputPatternEntity(DocumentType.Pdf, PageType.Report)
        Public Shared ReadOnly PdfTable As New OutputPatternEntity(DocumentType.Pdf, PageType.Table)
        Public Shared ReadOnly PdfPiping As New OutputPatternEntity(DocumentType.Pdf, PageType.Piping)
        Public Shared ReadOnly PdfWiring As New OutputPatternEntity(DocumentType.Pdf, PageType.Wiring)
        Public Shared ReadOnly PdfBlueprint As New OutputPatternEntity(DocumentType.Pdf, PageType.Blueprint)
        Public Shared ReadOnly PdfPrice As New OutputPatternEntity(DocumentType.Pdf, PageType.Price)

#Region "IComparable"
        ''' <param name="obj">比較対象オブジェクト</param>
        ''' <returns>比較結果</returns>
        ''' <remarks>
        ''' 自分が obj より小さい場合は 0 より小さい数、大きい場合は 0 より大きい数、等しい場合は 0 を返します。
        ''' </remarks>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' Nothing also fails the TypeOf test, so a Nothing argument throws ArgumentException,
            ' not ArgumentNullException.
            If Not TypeOf obj Is OutputPatternEntity Then
                Throw New ArgumentException("obj")
            End If
            ' Delegates to the typed overload once the type is confirmed.
            Return Me.CompareTo(CType(obj, OutputPatternEntity))
        End Function
#End Region

#Region "IComparable(Of OutputPatternEntity)"
        ''' <summary>
        ''' 自分と他の OutputPatternEntity オブジェクトと比較するメソッド
        ''' </summary>
        ''' <param name="other">比較対象の OutputPatternEntity オブジェクト</param>
        ''' <returns>
        ''' 自分が other より小さい場合は 0 より小さい数、大きい場合は 0 より大きい数、等しい場合は 0 を返します。
        ''' </returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal other As OutputPatternEntity) As Integer Implements System.IComparable(Of OutputPatternEntity).CompareTo
            If (other Is Nothing) Then
                Throw New ArgumentNullException("other")
            End If
        End Function
#End Region

#Region "IEquatable(Of OutputPatternEntity)"
        ''' <param name="obj">比較対象オブジェクト</param>
        ''' <returns>判定結果</returns>
        Public Overrides Function Equals(ByVal obj As System.Object) As Boolean
            ' TryCast gives Nothing for another type or for Nothing, and the typed overload maps
            ' that to False.
            Return Me.Equals(TryCast(obj, OutputPatternEntity))
        End Function

        ''' <summary>
        ''' 自分と他の OutputPatternEntity オブジェクトと等しいか？
        ''' </summary>
        ''' <param name="other">比較対象の OutputPatternEntity オブジェクト</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(ByVal other As OutputPatternEntity) As Boolean Implements System.IEquatable(Of OutputPatternEntity).Equals
            If (other Is Nothing) Then
                Return False
            End If

            ' Both the document format and the page kind must match. For example, DxfTable equals
            ' a new entity built from Dxf and Table but not PdfTable.
            Return Me.Document.Equals(other.Document) And _
                Me.Page.Equals(other.Page)
        End Function

        ''' <summary>
        ''' ハッシュコードを返します。
        ''' </summary>
        ''' <returns>ハッシュコード</returns>
        Public Overrides Function GetHashCode() As Integer
            ' Combines the same two values that Equals uses, so equal entities always hash alike.
            Return Me.Document.GetHashCode() Xor _
                Me.Page.GetHashCode()
        End Function

        ''' <summary>
        ''' x と y が等しいか比較します。
        ''' </summary>
        ''' <param name="x">OutputPatternEntity オブジェクト</param>
        ''' <param name="y">OutputPatternEntity オブジェクト</param>
        ''' <returns>判定結果</returns>
        Public Shared Operator =(ByVal x As OutputPatternEntity, ByVal y As OutputPatternEntity) As Boolean
            ' ReferenceEquals keeps this operator from calling itself. Two Nothing operands are
            ' equal, and a single Nothing operand is not.
            If (Object.ReferenceEquals(x, Nothing)) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        ''' <summary>
        ''' x と y が等しくないか比較します。
        ''' </summary>
        ''' <param name="x">OutputPatternEntity オブジェクト</param>
        ''' <param name="y">OutputPatternEntity オブジェクト</param>
        ''' <returns>判定結果</returns>
        Public Shared Operator <>(ByVal x As OutputPatternEntity, ByVal y As OutputPatternEntity) As Boolean
            ' Defined as the negation of =, so the two operators can never disagree.
            Return Not (x = y)
        End Operator
#End Region
    End Class
End Namespace
