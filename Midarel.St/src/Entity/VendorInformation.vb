Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections

Namespace Entity

    'メーカー情報
    Public Class VendorInformation

        '名称
        Public Property Name() As String

        '有効顧客
        Private _availableCustomer As AvailableCustomerCollection
        ''' <summary>
        ''' The property is read-only, so XmlSerializer adds the "Customer" items into the instance
        ''' created in New.
        ''' </summary>
        <Xml.Serialization.XmlArrayItem("Customer", GetType(AvailableCustomer))> _
        Public ReadOnly Property AvailableCustomer() As AvailableCustomerCollection
            Get
                ' Returns the live instance created in New, so anything a caller adds or removes
                ' changes this vendor's customer list.
                Return Me._availableCustomer
            End Get
        End Property

        '見積もり書コメントを使用
        Public Property UseQuotationMode() As Boolean

        '消費電力で選定する
        Public Property UsePowerConsumption() As Boolean

        '建物用途ごとの負荷を割り増して選定する
        Public Property UseBuildingDiversity() As Boolean

        'O/U馬力想定選定を行う
        Public Property UseLoadSharing() As Boolean

        '大容量モード/12月AC延長モードが使える
        Public Property UseHighCapacityMode() As Boolean

        '寒冷地/特別寒冷地モードが使える
        Public ReadOnly Property UseHighHeatingMode() As Boolean
            Get
                ' This is derived from HighHeatingUsableTypes and has no setter, so XmlSerializer
                ' does not write it. Set HighHeatingUsableTypes instead.
                Return Me.HighHeatingUsableTypes <> UnitTypes.None
            End Get
        End Property

        '高高度条件を入力できる
        Public Property UseAltitudeCondition() As Boolean

        'プロフェッショナルモードが使える
        Public Property UseProfessionalMode() As Boolean

        '寒冷地モードが使える機種を設定する
        Public Property HighHeatingUsableTypes() As UnitTypes = UnitTypes.None

        '他-5寸法図を出力する場合の、スペック一覧を添付する
        Public Property OutputSpecificationList() As Boolean = True

        'メンバーの初期化
        Public Sub New()
            ' Must be created here: the getter has no setter or lazy creation, and deserialization
            ' adds into this instance.
            Me._availableCustomer = New AvailableCustomerCollection()
        End Sub

        '寒冷地モードが使える機種を設定する
        Public Function HighHeatingModeEnabled(ByVal unitType As UnitTypes) As Boolean
            ' Bit-flag test that is True only when every flag in unitType is set in
            ' HighHeatingUsableTypes. If the usable types are A Or B, asking for A is True and
            ' asking for A Or C is False.
            Return (Me.HighHeatingUsableTypes And unitType) = unitType
        End Function

    End Class

    'メーカー情報の一覧
    <Xml.Serialization.XmlInclude(GetType(VendorInformation))> _
    Public Class VendorInformationCollection
        Inherits GenericCollection(Of VendorInformation)

        'メンバーの初期化
        Public Sub New()
            MyBase.New()

        End Sub

        'メンバーの初期化
        Public Sub New(ByVal capacity As Integer)
            MyBase.New(capacity)

        End Sub

        '任意の列挙可能なコレクションを元に、本コレクションの新しいインスタンスを初期化する
        Public Sub New(ByVal collection As IEnumerable(Of VendorInformation))
            MyBase.New(collection)

        End Sub

        '指定された名称のメーカーを返す
        Public Function GetInformation(ByVal vendorName As String) As VendorInformation
            ' First throws InvalidOperationException when no vendor has this name. With duplicate
            ' names, the earliest in the list wins. The VB = comparison treats Nothing and "" as
            ' equal.
            Return Me.First(Function(v) v.Name = vendorName)
        End Function

    End Class

    'DXFイメージのリスト
    <Xml.Serialization.XmlInclude(GetType(DxfImageEntity))> _
    Public Class DxfImageCollection
        Inherits GenericCollection(Of DxfImageEntity)

        'メンバーの初期化
        Public Sub New()
            MyBase.New()
        End Sub

        '元のファイルを指定し、使用するファイル名を取得する
        Public Function GetUseFileName(ByVal baseFile As String) As String
            ' Checks entries in list order and returns the first non-empty mapped name. A matching
            ' entry whose UseFileName is Nothing or "" is skipped and the search goes on.
            For Each ent As DxfImageEntity In Me
                Dim useFileName As String = ent.GetUseFileName(baseFile)
                If Not String.IsNullOrEmpty(useFileName) Then Return useFileName
            Next
            ' Callers get "" both for an empty list and for no match, so they cannot tell these
            ' two cases apart.
            Return String.Empty
        End Function
    End Class

    'DXFイメージ
    Public Class DxfImageEntity
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of DxfImageEntity), IEquatable(Of DxfImageEntity)

#Region "Properties"

        'イメージ用ファイルの元ファイル
        Public Property Image() As String

        'メタファイル用ファイルの元ファイル
        Public Property Metafile() As String

        '実際に貼り付けに使用するファイル
        Public Property UseFileName() As String

#End Region

#Region "Methods"

        '元のファイルを指定し、使用するファイル名を返す
        Public Function GetUseFileName(ByVal baseFile As String) As String

            ' The match ignores case and culture, so "PART.DXF" matches "part.dxf". Image is
            ' checked before Metafile, and both lead to the same UseFileName. A Nothing baseFile
            ' matches an entry whose Image or Metafile is also Nothing.
            If String.Equals(Me.Image, baseFile, StringComparison.InvariantCultureIgnoreCase) Then Return Me.UseFileName
            If String.Equals(Me.Metafile, baseFile, StringComparison.InvariantCultureIgnoreCase) Then Return Me.UseFileName

            Return String.Empty
        End Function

        'IComparable.CompareTo の実装
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            If Not TypeOf obj Is DxfImageEntity Then Throw New ArgumentException("obj")
            Return Me.CompareTo(DirectCast(obj, DxfImageEntity))
        End Function

        'IComparable(Of DxfImageEntity).CompareTo の実装
        Public Function CompareTo(ByVal other As DxfImageEntity) As Integer Implements IComparable(Of DxfImageEntity).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")

            Return 0
        End Function

        'Equals のオーバーライド
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf obj Is DxfImageEntity Then Return False
            Return Me.Equals(DirectCast(obj, DxfImageEntity))
        End Function

        'IEquatable(Of DxfImageEntity).Equals の実装
        Public Overloads Function Equals(ByVal other As DxfImageEntity) As Boolean Implements IEquatable(Of DxfImageEntity).Equals
            If other Is Nothing Then Return False

            ' Equality is ordinal and case-sensitive, unlike the case-insensitive lookup in
            ' GetUseFileName, so entries "a.dxf" and "A.DXF" are not equal.
            Return String.Equals(Me.Image, other.Image) AndAlso
                   String.Equals(Me.Metafile, other.Metafile) AndAlso
                   String.Equals(Me.UseFileName, other.UseFileName)
        End Function

        'GetHashCode のオーバーライド
        Public Overrides Function GetHashCode() As Integer
            ' Nothing is hashed as String.Empty. Nothing and "" therefore collide in the hash,
            ' while Equals still keeps them apart.
            Return If(Image, String.Empty).GetHashCode Xor
                   If(Metafile, String.Empty).GetHashCode Xor
                   If(UseFileName, String.Empty).GetHashCode
        End Function

        'Operator ==
        Public Shared Operator =(ByVal x As DxfImageEntity, ByVal y As DxfImageEntity) As Boolean
            ' Nothing equals only Nothing; otherwise the typed Equals decides.
            If x Is Nothing Then
                Return (y Is Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        'Operator <>
        Public Shared Operator <>(ByVal x As DxfImageEntity, ByVal y As DxfImageEntity) As Boolean
            ' Defined through =, so the two operators stay consistent.
            Return Not (x = y)
        End Operator

#End Region

    End Class

End Namespace
