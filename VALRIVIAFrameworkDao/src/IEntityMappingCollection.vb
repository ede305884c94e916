''' <summary>
''' Contract for an ordered collection of IEntityMapping entries. Entries can be added, found,
''' inserted and removed either by instance or by source column name, and looked up by entity column
''' name.
''' </summary>
Public Interface IEntityMappingCollection

#Region "Methods"

    Function Add(ByVal value As IEntityMapping) As Integer
    Function Add(ByVal sourceColumn As String, ByVal entityColumn As String) As IEntityMapping
    Function Contains(ByVal value As IEntityMapping) As Boolean
    Function Contains(ByVal sourceColumn As String) As Boolean
    Function GetByEntityColumn(ByVal entityColumn As String) As IEntityMapping
    Function IndexOf(ByVal value As IEntityMapping) As Integer
    Function IndexOf(ByVal sourceColumn As String) As Integer
    Sub Insert(ByVal index As Integer, ByVal value As IEntityMapping)
    Sub Remove(ByVal value As IEntityMapping)
    Sub Remove(ByVal sourceColumn As String)

#End Region

End Interface
