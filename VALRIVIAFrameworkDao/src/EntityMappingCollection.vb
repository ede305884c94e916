''' <summary>
''' Keeps IEntityMapping entries in insertion order on top of CollectionBase and adds lookups by
''' column name. The string-keyed members scan from index 0 and use the first entry whose
''' SourceColumn compares equal under case-sensitive String.Compare, so with duplicate source
''' columns the earliest wins. On a miss, Item(String) and Remove(String) throw
''' ArgumentOutOfRangeException, Contains(String) returns False and IndexOf(String) returns -1.
''' GetByEntityColumn scans EntityColumn the same way and returns Nothing on a miss. The scans and
''' the Item(Integer) getter cast entries to EntityMapping, so another IEntityMapping type makes
''' them throw InvalidCastException.
''' </summary>
Public Class EntityMappingCollection
    Inherits CollectionBase
    Implements IEntityMappingCollection

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Properties"

    Public Shadows Property Item(ByVal index As Integer) As IEntityMapping
        Get
            Return CType(List.Item(index), EntityMapping)
        End Get
        Set(ByVal Value As IEntityMapping)
            List.Item(index) = Value
        End Set
    End Property

    Public Shadows Property Item(ByVal sourceColumn As String) As IEntityMapping
        Get
            Dim index As Integer = Me.IndexOf(sourceColumn)

            If index < 0 Then
                Throw New ArgumentOutOfRangeException()
            End If

            Return Me.Item(index)
        End Get
        Set(ByVal Value As IEntityMapping)
            Dim index As Integer = Me.IndexOf(sourceColumn)

            If index < 0 Then
                Throw New ArgumentOutOfRangeException()
            End If

            Me.Item(index) = Value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Shadows Function Add(ByVal value As IEntityMapping) As Integer Implements IEntityMappingCollection.Add
        Return List.Add(value)
    End Function

    ''' <summary>
    ''' 添加实体列映射
    ''' </summary>
    ''' <param name="sourceColumn">物理表列名</param>
    ''' <param name="entityColumn">逻辑列名</param>
    Public Shadows Function Add(ByVal sourceColumn As String, ByVal entityColumn As String) As IEntityMapping Implements IEntityMappingCollection.Add
        Dim entityColumnToAdd As EntityMapping = New EntityMapping(sourceColumn, entityColumn)
        Me.Add(entityColumnToAdd)

        Return entityColumnToAdd
    End Function

    Public Shadows Function Contains(ByVal value As IEntityMapping) As Boolean Implements IEntityMappingCollection.Contains
        Return List.Contains(value)
    End Function

    Public Shadows Function Contains(ByVal sourceColumn As String) As Boolean Implements IEntityMappingCollection.Contains
        Return Me.IndexOf(sourceColumn) >= 0
    End Function

    Public Function GetByEntityColumn(ByVal entityColumn As String) As IEntityMapping Implements IEntityMappingCollection.GetByEntityColumn
        For Each entityColumnToGet As EntityMapping In Me.List
            If String.Compare(entityColumnToGet.EntityColumn, entityColumn) = 0 Then
                Return entityColumnToGet
            End If
        Next
        Return Nothing
    End Function

    Public Shadows Function IndexOf(ByVal value As IEntityMapping) As Integer Implements IEntityMappingCollection.IndexOf
        Return List.IndexOf(value)
    End Function

    Public Shadows Function IndexOf(ByVal sourceColumn As String) As Integer Implements IEntityMappingCollection.IndexOf
        Dim [entityColumn] As EntityMapping, index As Integer

        For index = 0 To Me.List.Count - 1
            entityColumn = CType(List.Item(index), EntityMapping)
            If String.Compare([entityColumn].SourceColumn, sourceColumn) = 0 Then
                Return index
            End If
        Next index

        Return -1
    End Function

    Public Shadows Sub Insert(ByVal index As Integer, ByVal value As IEntityMapping) Implements IEntityMappingCollection.Insert
        List.Insert(index, value)
    End Sub

    Public Shadows Sub Remove(ByVal value As IEntityMapping) Implements IEntityMappingCollection.Remove
        List.Remove(value)
    End Sub

    Public Shadows Sub Remove(ByVal sourceColumn As String) Implements IEntityMappingCollection.Remove
        Me.Remove(Me.Item(sourceColumn))
    End Sub

#End Region

End Class
