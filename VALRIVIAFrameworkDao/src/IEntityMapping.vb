''' <summary>
''' Contract pairing a physical source column name with a logical entity column name.
''' </summary>
Public Interface IEntityMapping

#Region "Properties"

    Property EntityColumn() As String
    Property SourceColumn() As String

#End Region

End Interface
