''' <summary>
''' Holds one pairing of a physical table column name (SourceColumn) with a logical entity column
''' name (EntityColumn). The parameterless constructor sets both to String.Empty, while the
''' two-argument one stores whatever it is given, Nothing included. Clone returns a shallow
''' MemberwiseClone that copies both string references. CompareTo orders by SourceColumn using
''' String.CompareTo: Nothing sorts before any instance (result 1), and an argument of another
''' runtime type raises ArgumentException. When the other mapping has an empty SourceColumn but a
''' non-empty EntityColumn, this SourceColumn is compared with that EntityColumn instead. ToString
''' returns SourceColumn, so lists show the physical name.
''' </summary>
Public Class EntityMapping
    Inherits System.MarshalByRefObject
    Implements IEntityMapping
    Implements ICloneable, IComparable

#Region "Fields"

    Private _entityColumn As String = String.Empty
    Private _sourceColumn As String = String.Empty

#End Region

#Region "Properties"

    ''' <summary>
    ''' 逻辑列名
    ''' </summary>
    Public Property EntityColumn() As String Implements IEntityMapping.EntityColumn
        Get
            Return Me._entityColumn
        End Get
        Set(ByVal value As String)
            Me._entityColumn = value
        End Set
    End Property

    ''' <summary>
    ''' 物理表列名
    ''' </summary>
    Public Property SourceColumn() As String Implements IEntityMapping.SourceColumn
        Get
            Return Me._sourceColumn
        End Get
        Set(ByVal value As String)
            Me._sourceColumn = value
        End Set
    End Property

#End Region

#Region "Methods"

#Region "ICloneable Members"

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function

#End Region

#Region "IComparable Methods"

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If obj Is Nothing Then
            Return 1
        End If

        If Not Me.GetType Is obj.GetType Then
            Throw New ArgumentException()
        End If

        Dim entityCol As EntityMapping = CType(obj, EntityMapping)

        If String.IsNullOrEmpty(entityCol.SourceColumn) AndAlso Not String.IsNullOrEmpty(entityCol.EntityColumn) Then
            Return Me.SourceColumn.CompareTo(entityCol.EntityColumn)
        Else
            Return Me.SourceColumn.CompareTo(entityCol.SourceColumn)
        End If
    End Function

#End Region

    Public Overrides Function ToString() As String
        Return Me.SourceColumn
    End Function

#End Region

#Region "Constructors"

    Public Sub New()
        MyClass.New(String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' 初始化类对象
    ''' </summary>
    ''' <param name="sourceColumn">物理表列名</param>
    ''' <param name="entityColumn">逻辑列名</param>
    Public Sub New(ByVal sourceColumn As String, ByVal entityColumn As String)
        MyBase.new()

        Me._sourceColumn = sourceColumn
        Me._entityColumn = entityColumn
    End Sub

#End Region

End Class
