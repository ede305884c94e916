' Holds drawing-output settings keyed by an ExportType value, along with a collection that looks
' them up by that key. Each entity carries separate DesignEntity settings for the control wiring,
' electrical wiring and piping diagrams, plus a monochrome flag and a short-name flag. Ordering
' uses only Type, while equality and hashing use all six members. Sorting therefore groups
' entities by output type, and GetEntity returns the first stored entity for a type.
Imports System
Imports System.ComponentModel
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Util

Imports VALRIVIA.Framework.Collections

Namespace Entity
    ''' <summary>
    ''' 図面出力設定コレクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DocumentDrawingCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of DocumentDrawingEntity)


        ''' <summary>
        ''' 設定を取得する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetEntity(ByVal type As Midarel.St.ExportType) As DocumentDrawingEntity
            ' Scans the entities in stored order. If several share a Type, the first one wins, and
            ' Nothing is returned when none match, so callers must check for Nothing.
            Dim de As DocumentDrawingEntity
            For Each de In Me
                If de.Type = type Then
                    Return de
                End If
            Next
            Return Nothing
        End Function


    End Class

    ''' <summary>
    ''' 図面出力設定エンティティ
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DocumentDrawingEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements IComparable, IComparable(Of DocumentDrawingEntity), IEquatable(Of DocumentDrawingEntity)

        ''' <summary>
        ''' The key that GetEntity matches on, and the only member that CompareTo looks at.
        ''' </summary>
        Private _Type As ExportType

        Private _ControlWiring As DesignEntity '制御回路図に関する設定
        Private _ElectricalWiring As DesignEntity '電気配線図に関する設定
        Private _Piping As DesignEntity '配管系統図に関する設定

        Private _Monochrome As Boolean 'モノクロ出力
        Private _ShortName As Boolean '短い名称を表記

        ''' <summary>
        ''' 出力形式区分
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Type() As Midarel.St.ExportType
            Get
                Return Me._Type
            End Get
            Set(ByVal value As Midarel.St.ExportType)
                Me._Type = value
            End Set
        End Property

        ''' <summary>
        ''' 制御回路図に関する設定
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Public Property ControlWiring() As DesignEntity
            Get
                Return _ControlWiring
            End Get
            Set(ByVal Value As DesignEntity)
                _ControlWiring = Value
            End Set
        End Property

        ''' <summary>
        ''' 電気配線図に関する設定
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Public Property ElectricalWiring() As DesignEntity
            Get
                Return _ElectricalWiring
            End Get
            Set(ByVal Value As DesignEntity)
                _ElectricalWiring = Value
            End Set
        End Property

        ''' <summary>
        ''' 配管系統図に関する設定
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Public Property Piping() As DesignEntity
            Get
                Return _Piping
            End Get
            Set(ByVal Value As DesignEntity)
                _Piping = Value
            End Set
        End Property

        ''' <summary>
        ''' Browsable(False) hides Monochrome and ShortName from property grids. They are still
        ''' public and still take part in Equals and GetHashCode.
        ''' </summary>
        <Browsable(False)> _
        Public Property Monochrome() As Boolean
            Get
                Return Me._Monochrome
            End Get
            Set(ByVal value As Boolean)
                Me._Monochrome = value
            End Set
        End Property

        ''' <summary>
        ''' 短い名称を表記するか否か（ExcelWiring用設定）
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Excel配線図はセル関連の処理が遅いので短縮名称で表記するためのオプション。</remarks>
        <Browsable(False)> _
        Public Property ShortName() As Boolean
            Get
                Return Me._ShortName
            End Get
            Set(ByVal value As Boolean)
                Me._ShortName = value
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
            ' TypeOf on Nothing is False, so a Nothing argument also throws ArgumentException here
            ' instead of reaching the Nothing check in the typed overload.
            If (TypeOf (obj) Is DocumentDrawingEntity) = False Then
                Throw New ArgumentException("obj")
            End If
            Return Me.CompareTo(CType(obj, DocumentDrawingEntity))
        End Function

        ''' <summary>
        ''' 自分と他の DocumentDrawingEntity オブジェクトと比較するメソッド
        ''' </summary>
        ''' <param name="other">比較対象の DocumentDrawingEntity オブジェクト</param>
        ''' <returns>
        ''' 自分が other より小さい場合は 0 より小さい数、大きい場合は 0 より大きい数、等しい場合は 0 を返します。
        ''' </returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal other As DocumentDrawingEntity) As Integer Implements IComparable(Of DocumentDrawingEntity).CompareTo
            If (other Is Nothing) Then
                Throw New ArgumentNullException("other")
            End If

            ' Only Type decides the order. Two entities with the same Type but different diagram
            ' settings compare as 0 while Equals returns False, so code that must tell them apart
            ' cannot rely on CompareTo.
            Return Me.Type.CompareTo(other.Type)

        End Function

        ''' <summary>
        ''' 他の Object と等しいか？
        ''' </summary>
        ''' <param name="obj">比較対象オブジェクト</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' TryCast yields Nothing for a non-matching type or a Nothing argument, and the typed
            ' overload turns that into False.
            Return Me.Equals(TryCast(obj, DocumentDrawingEntity))
        End Function

        ''' <summary>
        ''' 自分と他の DocumentDrawingEntity オブジェクトと等しいか？
        ''' </summary>
        ''' <param name="other">比較対象の DocumentDrawingEntity オブジェクト</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(ByVal other As DocumentDrawingEntity) As Boolean Implements System.IEquatable(Of DocumentDrawingEntity).Equals
            If (other Is Nothing) Then
                Return False
            End If

            ' All six members must match. The three DesignEntity members are compared through
            ' their own Equals, so equality of a whole drawing setting depends on how DesignEntity
            ' defines equality.
            Return _
                Me.Type.Equals(other.Type) And _
                Me.ControlWiring.Equals(other.ControlWiring) And _
                Me.ElectricalWiring.Equals(other.ElectricalWiring) And _
                Me.Piping.Equals(other.Piping) And _
                Me.Monochrome.Equals(other.Monochrome) And _
                Me.ShortName.Equals(other.ShortName)
        End Function

        ''' <summary>
        ''' ハッシュコードを返します。
        ''' </summary>
        ''' <returns>ハッシュコード</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetHashCode() As Integer
            ' XORs the hashes of the same six members that Equals compares, so equal entities keep
            ' equal hash codes. Any member added to Equals must be added here too.
            Return _
                Me.Type.GetHashCode() Xor _
                Me.ControlWiring.GetHashCode() Xor _
                Me.ElectricalWiring.GetHashCode() Xor _
                Me.Piping.GetHashCode() Xor _
                Me.Monochrome.GetHashCode() Xor _
                Me.ShortName.GetHashCode()
        End Function

        ''' <summary>
        ''' x と y が等しいか比較します。
        ''' </summary>
        ''' <param name="x">DocumentDrawingEntity</param>
        ''' <param name="y">DocumentDrawingEntity</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Shared Operator =(ByVal x As DocumentDrawingEntity, ByVal y As DocumentDrawingEntity) As Boolean
            ' Tests x with ReferenceEquals instead of = so that this operator does not call
            ' itself. Two Nothing operands give True, and a Nothing x with a non-Nothing y gives
            ' False.
            If (ReferenceEquals(x, Nothing)) Then
                Return ReferenceEquals(y, Nothing)
            End If
            ' x is not Nothing at this point, so a Nothing y reaches Equals(other) and yields
            ' False.
            Return x.Equals(y)
        End Operator

        ''' <summary>
        ''' x と y が等しくないか比較します。
        ''' </summary>
        ''' <param name="x">DocumentDrawingEntity</param>
        ''' <param name="y">DocumentDrawingEntity</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Shared Operator <>(ByVal x As DocumentDrawingEntity, ByVal y As DocumentDrawingEntity) As Boolean
            Return Not (x = y)
        End Operator

    End Class
End Namespace
