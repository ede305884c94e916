Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' 空調システムにおける系統の情報を保持するクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class UnitEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements IUnitKind
        Implements IComparable, IComparable(Of UnitEntity), IEquatable(Of UnitEntity)

        ''' <summary>
        ''' 系統の番号を取得、または設定します。
        ''' </summary>
        ''' <value>系統の番号</value>
        ''' <returns>系統の番号</returns>
        ''' <remarks></remarks>
        <XmlAttribute()> _
        Public Property No() As Integer = 0 Implements IUnitKind.No

        ''' <summary>
        ''' 系統名を取得、または設定します。
        ''' </summary>
        ''' <value>系統名</value>
        ''' <returns>系統名</returns>
        ''' <remarks></remarks>
        <XmlAttribute()> _
        Public Property Name() As String = String.Empty Implements IUnitKind.Name

        ''' <summary>
        ''' 許容値を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>許容値</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Allowable", GetType(AllowableEntity))> _
        Public ReadOnly Property Allowable() As AllowableCollection = New AllowableCollection()

        ''' <summary>
        ''' 冷媒を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>冷媒</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Refrigerant", GetType(RefrigerantEntity))> _
        Public ReadOnly Property Refrigerant() As RefrigerantCollection = New RefrigerantCollection()

        ''' <summary>
        ''' 冷媒を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>冷媒</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Refrigerant", GetType(IndoorRefrigerant))> _
        Public ReadOnly Property IndoorRefrigerant() As IndoorRefrigerantCollection = New IndoorRefrigerantCollection()


        ''' <summary>
        ''' 室外パイプの情報を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>室外パイプの情報</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Pipe", GetType(PipeEntity))> _
        Public ReadOnly Property OutdoorPipe() As PipeCollection = New PipeCollection()

        ''' <summary>
        ''' 連絡パイプの情報を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>連絡パイプの情報</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Pipe", GetType(PipeEntity))> _
        Public ReadOnly Property ConnectPipe() As PipeCollection = New PipeCollection()

        ''' <summary>
        ''' 主配管パイプの情報を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>主配管パイプの情報</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Pipe", GetType(PipeEntity))> _
        Public ReadOnly Property MainPipe() As PipeCollection = New PipeCollection()

        ''' <summary>
        ''' 枝管パイプの情報を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>枝管パイプの情報</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Pipe", GetType(PipeEntity))> _
        Public ReadOnly Property BranchingPipe() As PipeCollection = New PipeCollection()

        ''' <summary>
        ''' FSユニットパイプの情報を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>FSユニットパイプの情報</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Pipe", GetType(PipeEntity))> _
        Public ReadOnly Property FSUnitPipe() As PipeCollection = New PipeCollection()

        ''' <summary>
        ''' 室内パイプの情報を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>室内パイプの情報</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Pipe", GetType(PipeEntity))> _
        Public ReadOnly Property IndoorPipe() As PipeCollection = New PipeCollection()

        ''' <summary>
        ''' 選定の情報を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>選定の情報</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Selection", GetType(SelectionEntity))> _
        Public ReadOnly Property Selection() As SelectionCollection = New SelectionCollection()

        ''' <summary>
        ''' 付依存値の情報を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>付依存値の情報</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("ConditionalValue", GetType(ConditionalValueEntity))> _
        Public ReadOnly Property ConditionalValues() As ConditionalValueCollection = New ConditionalValueCollection


        ''' <summary>
        ''' 室内機詳細理容量データ。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>室内機詳細理容量データコレクション</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("IndoorAppendix", GetType(IndoorAppendix))> _
        Public ReadOnly Property IndoorAppendixes As List(Of IndoorAppendix) = New List(Of IndoorAppendix)

        ''' <summary>
        ''' 別の UnitEntity オブジェクトと比較します。
        ''' </summary>
        ''' <param name="obj">UnitEntity オブジェクト。</param>
        ''' <returns>
        ''' x が y より大きい場合、正の数。<br/>
        ''' x が y に等しい場合、0。<br/>
        ''' x が y より小さい場合、負の数。
        ''' </returns>
        ''' <remarks></remarks>
        Public Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
            ' Only a UnitEntity is accepted. Any other type, or Nothing, throws ArgumentException.
            If TypeOf obj Is UnitEntity Then
                Return Me.CompareTo(DirectCast(obj, UnitEntity))
            End If
            Throw New ArgumentException("obj")
        End Function

        ''' <summary>
        ''' 別の UnitEntity オブジェクトと比較します。
        ''' </summary>
        ''' <param name="other">UnitEntity オブジェクト。</param>
        ''' <returns>
        ''' x が y より大きい場合、正の数。<br/>
        ''' x が y に等しい場合、0。<br/>
        ''' x が y より小さい場合、負の数。
        ''' </returns>
        ''' <remarks></remarks>
        Public Function CompareTo(other As UnitEntity) As Integer Implements System.IComparable(Of UnitEntity).CompareTo
            ' Nothing is rejected instead of being sorted first.
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' Units are ordered by number alone, so two units with the same No sort together even
            ' when their names or pipe data differ.
            Return Me.No.CompareTo(other.No)
        End Function

        ''' <summary>
        ''' 現在のオブジェクトが、指定されたオブジェクトと等しいかどうかを判断します。
        ''' </summary>
        ''' <param name="obj">比較対象のオブジェクト。</param>
        ''' <returns>
        ''' 現在のオブジェクトが指定されたオブジェクトと等しい場合、True。<br/>
        ''' さもなければ、False。
        ''' </returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(obj As Object) As Boolean
            ' Nothing and other types give False, not an exception.
            If Not (TypeOf obj Is UnitEntity) Then
                Return False
            End If
            Return Me.Equals(DirectCast(obj, UnitEntity))
        End Function

        ''' <summary>
        ''' 現在のオブジェクトが、指定されたオブジェクトと等しいかどうかを判断します。
        ''' </summary>
        ''' <param name="obj">比較対象のオブジェクト。</param>
        ''' <returns>
        ''' 現在のオブジェクトが指定されたオブジェクトと等しい場合、True。<br/>
        ''' さもなければ、False。
        ''' </returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(other As UnitEntity) As Boolean Implements System.IEquatable(Of UnitEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' The collections are compared item by item. Plain And evaluates every operand, so each
            ' collection is compared even after an earlier mismatch. Because CompareTo looks only
            ' at No, a result of 0 does not mean the units are equal.
            Return Me.No.Equals(other.No) And _
                   Me.Name.Equals(other.Name) And _
                   Me.Allowable.SequenceEqual(other.Allowable) And _
                   Me.Refrigerant.SequenceEqual(other.Refrigerant) And _
                   Me.IndoorRefrigerant.SequenceEqual(other.IndoorRefrigerant) And _
                   Me.OutdoorPipe.SequenceEqual(other.OutdoorPipe) And _
                   Me.ConnectPipe.SequenceEqual(other.ConnectPipe) And _
                   Me.MainPipe.SequenceEqual(other.MainPipe) And _
                   Me.BranchingPipe.SequenceEqual(other.BranchingPipe) And _
                   Me.FSUnitPipe.SequenceEqual(other.FSUnitPipe) And _
                   Me.IndoorPipe.SequenceEqual(other.IndoorPipe) And _
                   Me.Selection.SequenceEqual(other.Selection) And _
                   Me.ConditionalValues.SequenceEqual(other.ConditionalValues) And _
                   Me.IndoorAppendixes.SequenceEqual(other.IndoorAppendixes)
        End Function

        ''' <summary>
        ''' ハッシュ値を返します。
        ''' </summary>
        ''' <returns>ハッシュ値</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetHashCode() As Integer
            ' The collections are compared by content, so they are left out of the hash.
            Return Me.No.GetHashCode Xor _
                   Me.Name.GetHashCode
        End Function

        ''' <summary>
        ''' _name is the backing field of Name, so this returns the same value as the Name property,
        ''' empty by default.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me._name
        End Function

        ''' <summary>
        ''' 指定されたオブジェクトの値が等しいかどうかを判断します。
        ''' </summary>
        ''' <param name="x">比較対象のオブジェクト。</param>
        ''' <param name="y">比較対象のオブジェクト。</param>
        ''' <returns>2つのオブジェクトの値が等しい場合、True。さもなければ、False。</returns>
        ''' <remarks></remarks>
        Public Shared Operator =(x As UnitEntity, y As UnitEntity) As Boolean
            ' ReferenceEquals avoids calling the operator again. A Nothing on the left equals only
            ' a Nothing on the right.
            If ReferenceEquals(x, Nothing) Then
                Return ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        ''' <summary>
        ''' 指定されたオブジェクトの値が異なるかどうかを判断します。
        ''' </summary>
        ''' <param name="x">比較対象のオブジェクト。</param>
        ''' <param name="y">比較対象のオブジェクト。</param>
        ''' <returns>2つのオブジェクトの値が異なる場合、True。さもなければ、False。</returns>
        ''' <remarks></remarks>
        Public Shared Operator <>(x As UnitEntity, y As UnitEntity) As Boolean
            ' Defining this as the negation of = keeps the two operators in agreement.
            Return Not (x = y)
        End Operator

    End Class
End Namespace
