' Tells whether a report grid cell holds content by reflection: it reads the private instance
' field _content on the cell's runtime class, then that value's Count property, and returns True
' when Count is above zero.
Imports Infragistics.Documents.Reports.Report.Grid
Imports System.Reflection

Namespace Extensions.Reports
Public Module GridCellExtensions

    ''' <summary>
    ''' 指定されたセルの中にコンテンツが含まれているかどうかを取得します
    ''' </summary>
    ''' <param name="cell">対象となるセル</param>
    ''' <returns>１つ以上のコンテンツが含まれている場合True</returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension> _
    Public Function HasContents(cell As IGridCell) As Boolean

        ' 非公開フィールドを取得するための設定 
        Dim flags = BindingFlags.DeclaredOnly Or _
                    BindingFlags.NonPublic Or _
                    BindingFlags.Instance

        ' IGridCell が実装しているクラスのインスタンスから 
        ' _content フィールドを取得 
        Dim f = cell.GetType().GetField("_content", flags)
        ' DeclaredOnly requires _content to be declared on the runtime class itself; a field
        ' inherited from a base class is not found.
        Dim contents = f.GetValue(cell)

        Dim countProperty = contents.GetType().GetProperty("Count")
        Dim collectionCount = Convert.ToInt32(countProperty.GetValue(contents, Nothing))

        Return collectionCount > 0

    End Function

End Module
End Namespace
