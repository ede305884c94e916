' Keeps one column visibility entry per Index in each of the three output column collections, and
' leaves each collection sorted by Index.
Namespace Manager.Interchanger
Public Module OverlapColumnVisibilityInterchangerHelper

#Region "methods"

    ''' <summary>
    ''' 表示状態の重複するイメージ出力オプションの列を削除します。
    ''' </summary>
    ''' <param name="outputSetting">処理対象の出力設定。</param>
    Public Sub RemoveOverlapColumns(outputSetting As Midarel.Entity.OutputOptionEntity)
        ' This call reaches the private overload because the argument is a
        ' ColumnVisibilityCollection.
        OverlapColumnVisibilityInterchangerHelper.RemoveOverlapColumns(outputSetting.SystemColumnVisibilities)
        OverlapColumnVisibilityInterchangerHelper.RemoveOverlapColumns(outputSetting.IndoorColumnVisibilities)
        OverlapColumnVisibilityInterchangerHelper.RemoveOverlapColumns(outputSetting.OutdoorColumnVisibilities)
    End Sub

    ''' <summary>
    ''' 表示状態の重複する列を削除します。
    ''' </summary>
    ''' <param name="target">処理対象の列表示コレクション。</param>
    Private Sub RemoveOverlapColumns(target As Midarel.Entity.ColumnVisibilityCollection)
        Dim sorted As IOrderedEnumerable(Of Midarel.Entity.ColumnVisibilityEntity) = target.OrderBy(Function(column) column.Index)
        Dim grouped As IEnumerable(Of IGrouping(Of Integer, Midarel.Entity.ColumnVisibilityEntity)) = sorted.GroupBy(Function(column) column.Index)
        ' OrderBy is stable, so the earliest entry in the original order is kept; for example,
        ' indexes 2, 0, 2 give 0 and then the first 2.
        Dim uniqued As Midarel.Entity.ColumnVisibilityEntity() = (From group In grouped Select group.First).ToArray
        ' ToArray has already materialized the lazy query over target, so clearing here does not
        ' empty what gets added back.
        target.Clear()
        target.AddRange(uniqued)
    End Sub

#End Region

End Module
End Namespace
