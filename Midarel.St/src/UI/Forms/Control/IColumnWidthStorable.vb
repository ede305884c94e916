' Contract for controls that persist column widths through Load and Save calls, with an IsStore
' flag.
Namespace UI.Forms.Control
    Public Interface IColumnWidthStorable
        '保留列宽
        Property IsStore As Boolean
        Sub LoadColumnWidth()
        Sub SaveColumnWidth()
    End Interface
End Namespace
