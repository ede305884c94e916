' Shared base for catalog blocks. CreateCellItem routes each template cell by ID: unit-marked IDs
' go to CreateWithUnitCellItem, the Image and ModelName IDs go to overridable hooks, and every
' other ID goes to CreateSpecicationCellItem, followed by a merge of adjacent equal cells. The
' hooks return Nothing unless a subclass overrides them. Subclasses can also use
' ReplaceDecimalPoint, whose pattern and separator are fixed in the constructor, and
' IsCombination, which keeps prefixed IDs out of merging.
Imports Midarel.St.Manager
Imports Midarel.St.Entity
Imports Midarel.St.Utility
Imports TLing = Midarel.St.Resource.Language


Namespace Document.Block.Report

    ''' <summary>
    ''' カタログブロッククラス
    ''' <summary>
    ''' <remarks></remarks>
    Public MustInherit Class CatalogBlock
        Inherits AbstractBlock

        ''' <summary>複数出力時の接頭辞</summary>
        Protected Const CombinationPrefix As String = "Combination"
        ''' <summary>小数点判定用の正規表現</summary>
        Private ReadOnly decimalPoint As System.Text.RegularExpressions.Regex
        ''' <summary>小数点置換文字列</summary>
        Private ReadOnly replacePattern As String

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="baseBlock">レイアウト情報構築に使用する情報</param>
        ''' <param name="layouts">過去の情報</param>
        ''' <param name="settings">出力設定情報</param>
        ''' <remarks>出力設定による機能追加に対応する為、個別項目に対する設定を記録する</remarks>
        Public Sub New(ByVal baseBlock As ILayoutBuilder, _
                       ByVal layouts As SheetLayoutCollection, _
                       ByVal offsetDirectory As OffsetDictionary, _
                       ByVal settings As Midarel.Entity.Settings _
                       )
            MyBase.New(baseBlock, layouts, offsetDirectory)
            ' ViewSetting is taken from settings here, so code that creates catalog blocks need
            ' not assign it.
            Me.ViewSetting = settings.OptionSetting.View
            ' Matches a dot only when it sits between two digits, so 12.5 is rewritten while a
            ' leading .5 or a trailing 5. is left alone.
            Me.decimalPoint = New System.Text.RegularExpressions.Regex("(?<FRONT>\d)\.(?<END>\d)")
            ' The separator is read from CurrentCulture once, when the block is built. Example:
            ' with a comma separator the pattern becomes ${FRONT},${END}, and 1.5 becomes 1,5.
            Me.replacePattern = "${FRONT}" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "${END}"
        End Sub

        ''' <summary>
        ''' 必要なセル群の作成
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Overrides Function CreateCellItem(ByVal source As Entity.CellFormatEntity) As System.Collections.Generic.IEnumerable(Of CellFormatEntity)
            ' The unit-mark check comes first, so an ID for which NeedUnitMarks is True goes to
            ' CreateWithUnitCellItem even if it equals Image or ModelName.
            If NeedUnitMarks(source.ID) Then
                Return CreateWithUnitCellItem(source)

            ElseIf source.ID = "Image" Then
                Return CreateImageCellItem(source)

            ElseIf source.ID = "ModelName" Then
                Return CreateModelNameCellItem(source)

            Else
                Dim standard As New CellFormatCollection(CreateSpecicationCellItem(source))
                '隣り合うセルは結合セルに移行する
                MergeCellFormat(standard)
                Return standard
            End If
        End Function

        ''' <summary>
        ''' 単位付きセルの生成
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Function CreateWithUnitCellItem(ByVal source As CellFormatEntity) As IEnumerable(Of CellFormatEntity)
            Dim newSource As CellFormatEntity = source.Clone()
            ' Only the clone's text is changed; the ID and the original text are read from source.
            newSource.Text.Value = GetTextWithUnit(source.ID, source.Text.Value)

            Return New CellFormatEntity() {newSource}
        End Function

        ''' <summary>
        ''' イメージ項目の生成
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Overridable Function CreateImageCellItem(ByVal source As CellFormatEntity) As IEnumerable(Of CellFormatEntity)

            ' Returns Nothing unless a subclass overrides it, and CreateCellItem hands that value
            ' back unchanged.
            Return Nothing

        End Function
        ''' <summary>
        ''' モデル名項目の生成
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Overridable Function CreateModelNameCellItem(ByVal source As CellFormatEntity) As IEnumerable(Of CellFormatEntity)

            Return Nothing

        End Function

        ''' <summary>
        ''' スペック項目の生成
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Overridable Function CreateSpecicationCellItem(ByVal source As CellFormatEntity) As IEnumerable(Of CellFormatEntity)
            Return Nothing
        End Function

        ''' <summary>
        ''' セル書式情報の結合を行う
        ''' </summary>
        ''' <param name="collection">対象の集合</param>
        ''' <remarks></remarks>
        Private Sub MergeCellFormat(ByVal collection As CellFormatCollection)
            ' offset counts the cells already removed, so i - offset maps a loop position onto the
            ' shrinking collection. A For end bound is evaluated when its loop starts, which is
            ' why the range check below is needed.
            Dim offset As Integer = 0
            '最終項目まで実行
            For i As Integer = 0 To collection.Count - 1 Step 1
                'オフセット量を反映したインデックスを取得
                Dim compositeIndex As Integer = i - offset
                If compositeIndex < 0 OrElse collection.Count <= compositeIndex Then
                    Exit For
                End If
                'マージ元を取得
                Dim source As CellFormatEntity = collection(compositeIndex)
                '複数項目はマージセルの対象外
                If Not Me.IsCombination(source) Then
                    'マージ先を保持
                    For j As Integer = i + 1 To collection.Count - 1 Step 1
                        'オフセット量を反映したインデックスを取得
                        Dim compJIndex As Integer = j - offset
                        'マージ先を取得
                        Dim target As CellFormatEntity = collection(compJIndex)
                        ' IsMergeTarget requires both texts to be non-empty and equal, and the
                        ' ranges to differ. On the first mismatch, source moves to that cell, so
                        ' only runs of consecutive equal cells merge. Example: one-column cells
                        ' with texts A, A, B end up as A spanning two columns with Merge set,
                        ' followed by B.
                        If Not Me.IsCombination(target) AndAlso Not Me.IsCombination(source) AndAlso Me.IsMergeTarget(target, source) Then
                            'マージ先のセル数を取得
                            Dim targetCellCount As Integer = target.LastColumn - target.FirstColumn + 1
                            'マージ元範囲を拡張
                            source.OffsetLast(targetCellCount, 0)
                            'マージ属性付与
                            source.Appearance.Merge = True
                            'マージ先の削除
                            collection.RemoveAt(compJIndex)
                            ' The removal shifts later cells one place left, and the next
                            ' compJIndex allows for this by subtracting the raised offset.
                            offset += 1
                        Else
                            'マージ不要であればマージ元の変更を行う
                            source = target
                        End If
                    Next
                End If
            Next

        End Sub

        ''' <summary>
        ''' 複数項目かどうか
        ''' </summary>
        ''' <param name="target">対象項目</param>
        ''' <returns>複数項目であればTrue</returns>
        ''' <remarks></remarks>
        Protected Function IsCombination(ByVal target As CellFormatEntity) As Boolean
            ' The comparison is case-sensitive and culture-invariant. For example, an ID
            ' Combination1 counts as combined while combination1 does not.
            Return target.ID.StartsWith(CombinationPrefix, False, System.Globalization.CultureInfo.InvariantCulture)
        End Function


        ''' <summary>
        ''' マージ対象かどうか
        ''' </summary>
        ''' <param name="source">マージ元</param>
        ''' <param name="destination">マージ先</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function IsMergeTarget(ByVal source As CellFormatEntity, ByVal destination As CellFormatEntity) As Boolean
            'テキスト空でないこと
            Return Not source.Text.IsEmpty AndAlso _
                   Not destination.Text.IsEmpty AndAlso _
                   source.Range <> destination.Range AndAlso _
                   source.Text.Value = destination.Text.Value
        End Function

        ''' <summary>
        ''' テキスト上の小数点文字を変更する
        ''' </summary>
        ''' <param name="baseText">対象のテキスト</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Function ReplaceDecimalPoint(ByVal baseText As String) As String

            ' Replaces every digit-dot-digit match in baseText; text without such a match is
            ' returned unchanged.
            Return Me.decimalPoint.Replace(baseText, Me.replacePattern)

        End Function
    End Class

End Namespace
