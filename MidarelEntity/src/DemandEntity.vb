''' <summary>
''' デマンド設定
''' </summary>
''' <remarks></remarks>
Public Class DemandEntity
    Implements IComparable, ICloneable

#Region " フィールド"
    ''' <summary>
    ''' デマンドNo
    ''' </summary>
    Private _no As Integer

    ''' <summary>
    ''' デマンド名
    ''' </summary>
    Private _name As String

#End Region

#Region " プロパティ"
    ''' <summary>
    ''' デマンドNoを取得または設定します。
    ''' </summary>
    Public Property No() As Integer
        Get
            ' No is the only value CompareTo uses for ordering.
            Return Me._no
        End Get
        Set(ByVal Value As Integer)
            Me._no = Value
        End Set
    End Property

    ''' <summary>
    ''' デマンド名を取得または設定します。
    ''' </summary>
    Public Property Name() As String
        Get
            Return Me._name
        End Get
        Set(ByVal Value As String)
            Me._name = Value
        End Set
    End Property

    ''' <summary>
    ''' 集計区分を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TallyClassification() As TallyClassifications = TallyClassifications.Tenant

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' 新しいインスタンスを初期化します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Defaults to No 0 and an empty name; TallyClassification keeps its Tenant initializer.
        Me.New(0, String.Empty)

    End Sub

    ''' <summary>
    ''' 新しいインスタンスを初期化します。
    ''' </summary>
    ''' <param name="no">デマンドNo</param>
    ''' <param name="name">デマンド名</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal no As Integer, ByVal name As String)
        Me._no = no
        Me._name = name

    End Sub
#End Region

#Region " Object をオーバーライド "
    ''' <summary>
    ''' String に変換します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' The display text is the name alone, and it is Nothing if the name was set to Nothing.
        Return Me.Name

    End Function
#End Region

#Region " ICloneable インターフェイスの実装 "
    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As DemandEntity
        Return DirectCast(Me.CloneableClone, DemandEntity)
    End Function

    Protected Function CloneableClone() As Object
        ' _tallyClassification is the backing field of the auto-property, so the copy carries all
        ' three values: No, name and classification.
        Return New DemandEntity(Me._no, Me._name) With {
            .TallyClassification = Me._tallyClassification}
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.CloneableClone
    End Function
#End Region

#Region " IComparable インターフェイスの実装 "
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Orders by subtracting No values: No 3 against No 7 gives -4, so 3 sorts first. An
        ' argument that is not a DemandEntity fails in CType, and Nothing fails when .No is read;
        ' neither case raises ArgumentException.
        Return Me.No - CType(obj, DemandEntity).No
    End Function
#End Region

End Class
