' Footer block that emits each template cell as an unmodified clone, one per source cell.
' BlockFactory builds it with the settings, which are stored here alongside the layouts and
' offsets passed to the base block.
Imports Midarel.St.Entity
Imports Midarel.Entity

Namespace Document.Block.Power

    ''' <summary>
    ''' フッタを表すブロックとして機能するレイアウトビルダーを表します。
    ''' </summary>
    Public Class FooterBlock
        Inherits Document.Block.AbstractBlock

        Private _settings As Settings

        ''' <summary>
        ''' このオブジェクトが表すブロックの要素名を取得します。
        ''' </summary>
        Public Overrides ReadOnly Property BlockName As String
            Get
                Return "Footer"
            End Get
        End Property

        Public Sub New(baseBlock As ILayoutBuilder, _
                       layouts As SheetLayoutCollection, _
                       offsetDirectory As OffsetDictionary, _
                       settings As Settings)

            MyBase.New(baseBlock, layouts, offsetDirectory)

            _settings = settings
        End Sub

        ''' <summary>
        ''' No text is substituted, so footer content comes entirely from the template cell; a clone
        ''' is returned rather than the source entity itself.
        ''' </summary>
        Protected Overrides Function CreateCellItem(source As CellFormatEntity) As IEnumerable(Of CellFormatEntity)
            Dim item As CellFormatEntity = source.Clone()

            Return New CellFormatCollection() From {item}
        End Function

    End Class

End Namespace
