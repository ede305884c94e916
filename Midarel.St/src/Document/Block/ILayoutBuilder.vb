' Returns a sequence of SheetLayoutEntity items describing sheet layout.
Imports Midarel.St.Entity

Namespace Document.Block
    Public Interface ILayoutBuilder

        Function GetLayout() As IEnumerable(Of SheetLayoutEntity)

    End Interface
End Namespace
