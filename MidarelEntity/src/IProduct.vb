''' <summary>
''' 製品 (機種) を表します。
''' </summary>
Public Interface IProduct

    ''' <summary>機種名</summary>
    ReadOnly Property Name() As String

End Interface
