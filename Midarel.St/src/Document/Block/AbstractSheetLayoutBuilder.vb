' Filters a base set of sheet layouts down to the ones a derived class accepts, and returns them
' as a new collection. The constructor stores the source sequence and the settings. GetLayout
' walks that sequence in order and asks IsOutputSheet about each entry, passing the stored
' settings. Subclasses therefore decide inclusion without seeing the loop.
Imports Midarel.St.Entity
Imports Midarel.Entity

Namespace Document.Block

    ''' <summary>
    ''' 出力対象のシートレイアウトを選択するレイアウトビルダーの基本クラスを表します。
    ''' </summary>
    Public MustInherit Class AbstractSheetLayoutBuilder
        Implements ILayoutBuilder

        ''' <summary>
        ''' Enumerated again on every GetLayout call, so a lazily built sequence is re-evaluated
        ''' each time.
        ''' </summary>
        Private _baseLayouts As IEnumerable(Of SheetLayoutEntity)
        Private _settings As Settings

        ''' <summary>
        ''' 指定されたレイアウトシートを出力対象とするかどうかを取得します。
        ''' </summary>
        ''' <param name="source">対象のシートレイアウト。</param>
        ''' <param name="settings">設定情報。</param>
        ''' <returns>指定されたレイアウトシートを出力対象とする場合 true。それ以外の場合 false。</returns>
        Protected MustOverride Function IsOutputSheet(source As SheetLayoutEntity, settings As Settings) As Boolean

        Public Sub New(baseLayouts As IEnumerable(Of SheetLayoutEntity), settings As Settings)
            _baseLayouts = baseLayouts
            _settings = settings
        End Sub

        ''' <summary>
        ''' 出力対象のシートレイアウトを取得します。
        ''' </summary>
        ''' <returns>出力対象のシートレイアウト。</returns>
        Public Function GetLayout() As IEnumerable(Of SheetLayoutEntity) Implements ILayoutBuilder.GetLayout
            ' A fresh collection is built per call; an empty base sequence gives an empty
            ' collection.
            Dim layouts As New SheetLayoutCollection()

            For Each source As SheetLayoutEntity In _baseLayouts
                If IsOutputSheet(source, _settings) Then
                    layouts.Add(source)
                End If
            Next

            Return layouts
        End Function

    End Class

End Namespace
