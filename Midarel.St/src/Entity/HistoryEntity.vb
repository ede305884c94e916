' Keeps records of document files with their metadata, plus a collection of such records.
' HistoryCollection finds a record by its Guid string and prunes records whose file path is empty
' or no longer exists on disk. A new HistoryEntity gets a fresh GUID, the current time as both
' creation and edit date, and empty strings elsewhere, so its comparison, equality and hashing
' members do not meet Nothing. Records sort by FilePath alone but count as equal only when all
' twelve stored values match.
Imports System.IO
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections

Namespace Entity

    ''' <summary>
    ''' 文档集合
    ''' </summary>
    ''' <remarks></remarks>
    Public Class HistoryCollection
        Inherits GenericCollection(Of HistoryEntity)

        Public Sub New()
            ' Its empty implementation.
        End Sub

        ''' <summary>
        ''' 获取指点唯一标识的实体
        ''' </summary>
        ''' <param name="guid">唯一标识</param>
        ''' <returns>指定唯一标识的实体</returns>
        ''' <remarks></remarks>
        Public Function GetEntity(ByVal guid As String) As HistoryEntity
            ' Linear scan with an exact, case-sensitive String.Equals: the first record whose Guid
            ' matches is returned, so later duplicates are never reached, and Nothing is returned
            ' when none match.
            For Each entity As HistoryEntity In Me
                If Not String.Equals(entity.Guid, guid) Then
                    Continue For
                End If

                Return entity
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' 移除文件已转移的实体
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub RemoveFileMoved()
            ' i counts the records removed so far; each RemoveAt shifts later items down by one,
            ' so index - i is the current position of the item that sat at index when the loop
            ' began.
            Dim i As Integer = 0

            ' Count - 1 is evaluated once, when the For starts, so the loop runs once per original
            ' item. Take three records where only the first file is missing: index 0 removes item
            ' 0 and sets i to 1, then index 1 reads item 0 and index 2 reads item 1, which are the
            ' two original survivors.
            For index As Integer = 0 To Count - 1
                Dim entity As HistoryEntity = Me.Item(index - i)

                ' A record is dropped when its FilePath is Nothing or empty, or when File.Exists
                ' returns False, which also happens for paths that cannot be accessed.
                If String.IsNullOrEmpty(entity.FilePath) OrElse Not File.Exists(entity.FilePath) Then
                    RemoveAt(index - i)
                    i = i + 1
                    Continue For
                End If
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Each instance stores one document's path, dates, names and colour name; the interfaces below
    ''' let lists of records be sorted by path and compared value by value.
    ''' </summary>
    Public Class HistoryEntity
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of HistoryEntity), IEquatable(Of HistoryEntity)

#Region " 成员变量声明 "

        Private _guid As String
        Private _filePath As String
        Private _createDate As Date
        Private _editDate As Date
        Private _propertyName As String
        Private _customerName As String
        Private _contactName As String
        Private _installerName As String
        Private _personInCharge As String
        Private _outputPath As String
        Private _calculationPattern As String

#End Region

        ''' <summary>
        ''' 获取或设置文档的唯一标识
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property [Guid]() As String
            Get
                Return _guid
            End Get
            Set(ByVal value As String)
                _guid = value
            End Set
        End Property

        ''' <summary>
        ''' 获取或设置文件路径
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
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
        ''' 获取文件名
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property FileName() As String
            Get
                ' Path.GetFileName keeps only the text after the last directory separator, so a
                ' FilePath of C:\Work\plan.dat gives plan.dat, and an empty path gives an empty
                ' string.
                Return IO.Path.GetFileName(_filePath)
            End Get
        End Property

        ''' <summary>
        ''' 获取或设置创建日期
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CreateDate() As Date
            Get
                Return _createDate
            End Get
            Set(ByVal value As Date)
                _createDate = value
            End Set
        End Property

        ''' <summary>
        ''' 获取或设置编辑日期
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property EditDate() As Date
            Get
                Return _editDate
            End Get
            Set(ByVal value As Date)
                _editDate = value
            End Set
        End Property

        ''' <summary>
        ''' 获取或设置物业名称
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PropertyName() As String
            Get
                Return _propertyName
            End Get
            Set(ByVal value As String)
                _propertyName = value
            End Set
        End Property

        ''' <summary>
        ''' 获取或设置客户名称
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CustomerName() As String
            Get
                Return _customerName
            End Get
            Set(ByVal value As String)
                _customerName = value
            End Set
        End Property

        ''' <summary>
        ''' 获取或设置联系人名称
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ContactName() As String
            Get
                Return _contactName
            End Get
            Set(ByVal value As String)
                _contactName = value
            End Set
        End Property

        ''' <summary>
        ''' 获取或设置安装方名称
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property InstallerName() As String
            Get
                Return _installerName
            End Get
            Set(ByVal value As String)
                _installerName = value
            End Set
        End Property

        ''' <summary>
        ''' 获取或设置负责人
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PersonInCharge() As String
            Get
                Return _personInCharge
            End Get
            Set(ByVal value As String)
                _personInCharge = value
            End Set
        End Property

        ''' <summary>
        ''' 获取或设置输出路径
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OutputPath() As String
            Get
                Return _outputPath
            End Get
            Set(ByVal value As String)
                _outputPath = value
            End Set
        End Property

        ''' <summary>
        ''' 获取或设置计算模式
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CalculationPattern() As String
            Get
                Return _calculationPattern
            End Get
            Set(ByVal value As String)
                _calculationPattern = value
            End Set
        End Property

        ''' <summary>
        ''' 获取或设置选型方案颜色名称
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue("#FFFFFF")> _
        Public Property CategoriesColorName() As String
            Get
                Return _CategoriesColorName
            End Get
            Set(ByVal value As String)
                _CategoriesColorName = value
            End Set
        End Property
        ''' <summary>
        ''' The initializer matches the DefaultValue attribute on the property. XmlSerializer leaves
        ''' the element out when the value equals that default, and a missing element leaves this
        ''' initial value in place on load.
        ''' </summary>
        Private _CategoriesColorName As String = "#FFFFFF"

        ''' <summary>
        ''' 获取选型方案颜色
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CategoriesColor() As System.Drawing.Color
            Get
                ' Nothing or empty text yields white without calling FromHtml. Any other text goes
                ' to ColorTranslator.FromHtml, which accepts #RRGGBB hex and HTML colour names, so
                ' "#FF0000" gives red.
                If String.IsNullOrEmpty(CategoriesColorName) Then
                    Return System.Drawing.Color.White
                End If

                Return System.Drawing.ColorTranslator.FromHtml(CategoriesColorName)
            End Get
        End Property

        ''' <summary>
        ''' 构造函数
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Every string field starts as String.Empty rather than Nothing, because Equals,
            ' GetHashCode and CompareTo call methods on these values directly. EditDate copies the
            ' same Date.Now reading as CreateDate, so a new record's two dates are equal.
            _guid = System.Guid.NewGuid.ToString()
            _filePath = String.Empty
            _createDate = Date.Now()
            _editDate = _createDate
            _propertyName = String.Empty
            _customerName = String.Empty
            _contactName = String.Empty
            _installerName = String.Empty
            _personInCharge = String.Empty
            _outputPath = String.Empty
            _calculationPattern = String.Empty
        End Sub

        ''' <summary>
        ''' 复制当前实体
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Clone() As HistoryEntity
            ' The result comes from the base class's ShallowClone and is cast back; CType throws
            ' InvalidCastException if that object is not a HistoryEntity.
            Return CType(MyBase.ShallowClone(), HistoryEntity)
        End Function

#Region " IComparable 成员 "

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' TypeOf Nothing Is HistoryEntity is False, so a Nothing argument also raises
            ' ArgumentException here.
            If Not (TypeOf obj Is HistoryEntity) Then
                Throw New ArgumentException("obj")
            End If

            Return CompareTo(CType(obj, HistoryEntity))
        End Function

#End Region

#Region " IComparable(Of HistoryEntity) 成员 "

        ''' <summary>
        ''' 与同一类型的另一对象相比较
        ''' </summary>
        ''' <param name="other">与此对象进行比较的对象</param>
        ''' <returns>返回一个值,指示要比较的对象的相对顺序.返回值的含义如下: 值意义, 小于零,此对象在排序顺序中位于 other 参数的前面, 等于零,此对象与 other 参数在排序顺序中出现的位置相同, 大于零,此对象在排序顺序中位于 other 参数的后面.</returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal other As HistoryEntity) As Integer Implements System.IComparable(Of HistoryEntity).CompareTo
            If (other Is Nothing) Then
                Throw New ArgumentNullException("other")
            End If

            ' Ordering uses only FilePath, through String.CompareTo, which is culture-sensitive.
            ' Two records with the same path compare as 0 even when Equals returns False.
            ' Me.FilePath must not be Nothing here.
            Return Me.FilePath.CompareTo(other.FilePath)
        End Function

#End Region

#Region " IEquatable(Of HistoryEntity) 成员 "

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Any object that is not a HistoryEntity, including Nothing, is unequal.
            If Not (TypeOf obj Is HistoryEntity) Then Return False

            Return Me.Equals(CType(obj, HistoryEntity))
        End Function

        Public Overloads Function Equals(ByVal other As HistoryEntity) As Boolean Implements System.IEquatable(Of HistoryEntity).Equals
            If (other Is Nothing) Then Return False

            ' Uses And rather than AndAlso, so all twelve comparisons run even after one fails,
            ' and each property on Me must be non-null. Two records that differ only in EditDate
            ' are unequal.
            Return Me.Guid.Equals(other.Guid) And Me.FilePath.Equals(other.FilePath) And Me.CreateDate.Equals(other.CreateDate) And Me.EditDate.Equals(other.EditDate) And Me.PropertyName.Equals(other.PropertyName) And Me.CustomerName.Equals(other.CustomerName) And Me.ContactName.Equals(other.ContactName) And Me.InstallerName.Equals(other.InstallerName) And Me.PersonInCharge.Equals(other.PersonInCharge) And Me.OutputPath.Equals(other.OutputPath) And Me.CalculationPattern.Equals(other.CalculationPattern) And Me.CategoriesColorName.Equals(other.CategoriesColorName)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' XORs the hash codes of the same twelve values that Equals compares, so equal records
            ' give equal hashes; the values are settable, so the hash changes whenever one of them
            ' is set.
            Return Me.Guid.GetHashCode() Xor Me.FilePath.GetHashCode() Xor Me.CreateDate.GetHashCode() Xor Me.EditDate.GetHashCode() Xor Me.PropertyName.GetHashCode() Xor Me.CustomerName.GetHashCode() Xor Me.ContactName.GetHashCode() Xor Me.InstallerName.GetHashCode() Xor Me.PersonInCharge.GetHashCode() Xor Me.OutputPath.GetHashCode() Xor Me.CalculationPattern.GetHashCode() Xor Me.CategoriesColorName.GetHashCode()
        End Function

#End Region

        Public Shared Operator =(ByVal x As HistoryEntity, ByVal y As HistoryEntity) As Boolean
            ' A Nothing left operand equals only another Nothing. Otherwise the call goes to
            ' Equals(HistoryEntity), which returns False for a Nothing right operand.
            If (Object.ReferenceEquals(x, Nothing)) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If

            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As HistoryEntity, ByVal y As HistoryEntity) As Boolean
            ' Defined as the negation of =, so it follows the same Nothing handling and value
            ' comparison.
            Return Not (x = y)
        End Operator

    End Class
End Namespace
