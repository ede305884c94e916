' Assembles the chain of layout blocks for the power report. The nested Builder collects the
' inputs and calls the private constructor. Create first loads the template's sheet layouts into
' _layout. It then builds each block in a fixed order, passing the previously created block as the
' new block's base, and returns the last one. The sequence is header, project, condition, new, old
' and other model, footer, then the two charts. Every block shares the same _layout, _offset and
' calculation inputs held by the factory.
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Util
Imports Midarel.Spc.Entity
Imports Midarel.Spc.Calculater
Imports Midarel.Entity

Namespace Document.Block.Power

    ''' <summary>
    ''' Instances come only from Builder.Build, because the constructor is private.
    ''' </summary>
    Public Class BlockFactory

        ''' <summary>
        ''' Stays Nothing until LoadSheetLayout runs inside Create; every block created afterwards
        ''' receives this same collection.
        ''' </summary>
        Private _layout As SheetLayoutCollection
        Private _offset As OffsetDictionary
        Private _calculatePattern As PatternEntity
        Private _parameter As Spc.Entity.Parameter
        Private _temperatureTable As DataTable
        Private _settings As Settings
        ''' <summary>
        ''' Drives two things together: whether SheetLayoutBuilder keeps the "OtherModel" sheet, and
        ''' whether CreateOtherModelBlock adds its three blocks. This keeps the layouts and the
        ''' chain consistent with each other.
        ''' </summary>
        Private _allowCompareToOtherModel As Boolean

        ''' <summary>
        ''' <para>新しい <see cref="BlockFactory"/> クラスの インスタンスを作ります。</para>
        ''' </summary>
        ''' <param name="offset">変換前シートと変換後シートのセル番地。</param>
        ''' <param name="calculatePattern">計算条件情報。</param>
        ''' <param name="parameter">マスタパラメータ。</param>
        Private Sub New(offset As OffsetDictionary, calculatePattern As PatternEntity, parameter As Spc.Entity.Parameter, _
                        temperatureTable As DataTable, settings As Settings, allowCompareToOtherModel As Boolean)
            _offset = offset
            _calculatePattern = calculatePattern
            _parameter = parameter
            _temperatureTable = temperatureTable
            _settings = settings
            _allowCompareToOtherModel = allowCompareToOtherModel
        End Sub

        ''' <summary>
        ''' シート内のブロックリストを作ります。
        ''' </summary>
        ''' <returns>シート内のブロックリスト。</returns>
        Public Function Create() As ILayoutBuilder
            ' Must run before any Create helper, since each passes _layout to its block. Calling
            ' Create again re-reads the template and builds a separate chain.
            LoadSheetLayout()

            ' プロジェクトヘッダ
            Dim startBlock As ILayoutBuilder = CreateProjectBlock()

            ' 新機種
            startBlock = CreateNewModelBlock(startBlock)

            ' 前年度
            startBlock = CreateOldModelBlock(startBlock)

            ' 前モデル (比較にチェックありの場合のみ)
            startBlock = CreateOtherModelBlock(startBlock)

            ' フッタ
            startBlock = CreateFooter(startBlock)

            ' 運転チャート(冷房)
            startBlock = CreateOperationChart(startBlock)

            ' 温度変化チャート(冷房)
            startBlock = CreateTemperatureChart(startBlock)

            ' Only the tail of the chain is returned; the earlier blocks are reachable only
            ' through the base references passed to each constructor.
            Return startBlock
        End Function

        ''' <summary>
        ''' 出力対象のシートレイアウトを読み込みます。
        ''' </summary>
        Private Sub LoadSheetLayout()
            ' The template path is resolved through the localization key "PowerTemplate", so the
            ' file read depends on the current localization.
            Dim templateFile As String = LocalizeUtil.GetLocalizedPath("PowerTemplate")
            Dim manager As New ExcelLayoutManager
            Dim sheets As SheetLayoutCollection = manager.Read(templateFile)

            ' Filtering uses the same comparison flag that gates CreateOtherModelBlock. With the
            ' flag False, the "OtherModel" sheet is dropped here.
            Dim builder As New SheetLayoutBuilder(sheets, _settings, _allowCompareToOtherModel)
            ' Wraps GetLayout's result in a new collection of the concrete type that the block
            ' constructors take.
            _layout = New SheetLayoutCollection(builder.GetLayout())
        End Sub

        ''' <summary>
        ''' プロジェクトヘッダに関連するブロックを作ります。
        ''' </summary>
        ''' <returns>プロジェクトヘッダのブロック。</returns>
        Private Function CreateProjectBlock() As ILayoutBuilder
            ' A Nothing base makes the header the first block of the chain.
            Dim startBlock As ILayoutBuilder = Nothing

            ' ヘッダ
            startBlock = CreateHeader(startBlock)

            ' プロジェクト情報
            startBlock = CreateProject(startBlock)

            ' 計算条件
            startBlock = CreateCondition(startBlock)

            Return startBlock
        End Function

        ''' <summary>
        ''' 新機種シートに関連するブロックを作ります。
        ''' </summary>
        ''' <param name="startBlock">開始ブロック。この後ろにブロックが追加されます。</param>
        ''' <returns>最後に追加されたブロック。</returns>
        Private Function CreateNewModelBlock(startBlock As ILayoutBuilder) As ILayoutBuilder
            ' 新機種 消費電力量詳細
            startBlock = CreateElectricity(startBlock, True, SalesDivision.New)

            ' 新機種 サマリ
            startBlock = CreateSummary(startBlock, SalesDivision.New)

            ' 新機種 消費電力詳細
            startBlock = CreateElectricity(startBlock, False, SalesDivision.New)

            ' Leaves three blocks for this division at the end of the chain: totals (isTotal
            ' True), summary, then detail (isTotal False). The old-model and other-model helpers
            ' repeat the same order.
            Return startBlock
        End Function

        ''' <summary>
        ''' 前年度機種シートに関連するブロックを作ります。
        ''' </summary>
        ''' <param name="startBlock">開始ブロック。この後ろにブロックが追加されます。</param>
        ''' <returns>最後に追加されたブロック。</returns>
        Private Function CreateOldModelBlock(startBlock As ILayoutBuilder) As ILayoutBuilder
            ' 前年度機種 消費電力量詳細
            startBlock = CreateElectricity(startBlock, True, SalesDivision.Old)

            ' 前年度機種 サマリ
            startBlock = CreateSummary(startBlock, SalesDivision.Old)

            ' 前年度機種 消費電力詳細
            startBlock = CreateElectricity(startBlock, False, SalesDivision.Old)

            Return startBlock
        End Function

        ''' <summary>
        ''' 前モデルシートに関連するブロックを作ります。
        ''' </summary>
        ''' <param name="startBlock">開始ブロック。この後ろにブロックが追加されます。</param>
        ''' <returns>最後に追加されたブロック。</returns>
        Private Function CreateOtherModelBlock(startBlock As ILayoutBuilder) As ILayoutBuilder
            ' With comparison disabled, the incoming block is returned unchanged, so the chain
            ' goes straight from the old-model blocks to the footer.
            If _allowCompareToOtherModel = False Then
                Return startBlock
            End If

            ' 前モデル 消費電力量詳細
            startBlock = CreateElectricity(startBlock, True, SalesDivision.Other)

            ' 前モデル サマリ
            startBlock = CreateSummary(startBlock, SalesDivision.Other)

            ' 前モデル 消費電力詳細
            startBlock = CreateElectricity(startBlock, False, SalesDivision.Other)

            Return startBlock

        End Function

        ''' <summary>
        ''' ヘッダシートに関連するブロックを作ります。
        ''' </summary>
        ''' <param name="baseBlock">親ブロック。</param>
        ''' <returns>作成されたブロック。</returns>
        Private Function CreateHeader(baseBlock As ILayoutBuilder) As ILayoutBuilder
            ' Header, project and footer blocks take the settings; condition, electricity, summary
            ' and chart blocks take calculation data instead.
            Return New HeaderBlock(baseBlock, _layout, _offset, _settings)
        End Function

        ''' <summary>
        ''' プロジェクト情報シートに関連するブロックを作ります。
        ''' </summary>
        ''' <param name="baseBlock">親ブロック。</param>
        ''' <returns>作成されたブロック。</returns>
        Private Function CreateProject(baseBlock As ILayoutBuilder) As ILayoutBuilder
            Return New ProjectBlock(baseBlock, _layout, _offset, _settings)
        End Function

        ''' <summary>
        ''' 計算条件シートに関連するブロックを作ります。
        ''' </summary>
        ''' <param name="baseBlock">親ブロック。</param>
        ''' <returns>作成されたブロック。</returns>
        Private Function CreateCondition(baseBlock As ILayoutBuilder) As ILayoutBuilder
            ' Receives the pattern, parameter and temperature table that ConditionBlock uses to
            ' run its own energy calculation for operating hours.
            Return New ConditionBlock(baseBlock, _layout, _offset, _calculatePattern, _parameter, _temperatureTable)
        End Function

        ''' <summary>
        ''' 消費電力シートに関連するブロックを作ります。
        ''' </summary>
        ''' <param name="baseBlock">親ブロック。</param>
        ''' <param name="isTotal">合計シートの場合 true。それ以外の場合 false。</param>
        ''' <returns>作成されたブロック。</returns>
        Private Function CreateElectricity(baseBlock As ILayoutBuilder, isTotal As Boolean, _
                                           modelSalesDivision As SalesDivision) As ILayoutBuilder
            ' IsTotal and ModelSalesDivision are set by an object initializer after construction,
            ' and the view option is read from the settings at creation time. For example, the
            ' call (base, True, SalesDivision.Old) yields the old-model totals block.
            Return New ElectricityBlock(baseBlock, _layout, _offset, _calculatePattern, _parameter, _
                                        _temperatureTable, _settings.OptionSetting.View) With { _
                                            .IsTotal = isTotal, _
                                            .ModelSalesDivision = modelSalesDivision}
        End Function

        ''' <summary>
        ''' 消費電力シートに関連するブロックを作ります。
        ''' </summary>
        ''' <param name="baseBlock">親ブロック。</param>
        ''' <param name="modelSalesDivision">対象の機種。</param>
        ''' <returns>作成されたブロック。</returns>
        Private Function CreateSummary(baseBlock As ILayoutBuilder, modelSalesDivision As SalesDivision) As ILayoutBuilder
            ' Same inputs as the electricity blocks, but only the division is set, since a summary
            ' has no total/detail variant.
            Return New SummaryBlock(baseBlock, _layout, _offset, _calculatePattern, _parameter, _
                                    _temperatureTable, _settings.OptionSetting.View) With { _
                                        .ModelSalesDivision = modelSalesDivision}
        End Function

        ''' <summary>
        ''' フッタシートに関連するブロックを作ります。
        ''' </summary>
        ''' <param name="baseBlock">親ブロック。</param>
        ''' <returns>作成されたブロック。</returns>
        Private Function CreateFooter(baseBlock As ILayoutBuilder) As ILayoutBuilder
            ' The footer gets only the settings besides the shared layout and offsets.
            Return New FooterBlock(baseBlock, _layout, _offset, _settings)
        End Function

        ''' <summary>
        ''' 運転チャートシートに関連するブロックを作ります。
        ''' </summary>
        ''' <param name="baseBlock">親ブロック。</param>
        ''' <returns>作成されたブロック。</returns>
        Private Function CreateOperationChart(baseBlock As ILayoutBuilder) As ILayoutBuilder
            ' Both chart sheets use ChartBlock; the LayoutType initializer selects the operation
            ' chart here and the temperature chart below.
            Return New ChartBlock(baseBlock, _layout, _offset, _temperatureTable) With { _
                .LayoutType = ChartBlock.LayoutTypes.Operation}
        End Function

        ''' <summary>
        ''' 温度変化チャートシートに関連するブロックを作ります。
        ''' </summary>
        ''' <param name="baseBlock">親ブロック。</param>
        ''' <returns>作成されたブロック。</returns>
        Private Function CreateTemperatureChart(baseBlock As ILayoutBuilder) As ILayoutBuilder
            ' Built last, so this block is the value Create returns.
            Return New ChartBlock(baseBlock, _layout, _offset, _temperatureTable) With { _
               .LayoutType = ChartBlock.LayoutTypes.Temperature}
        End Function

        ''' <summary>
        ''' <see cref="BlockFactory"/> オブジェクトを派生元とする <see cref="Builder"/> オブジェクトを
        ''' 構成する機能を定義します。
        ''' </summary>
        Public Class Builder

            ''' <summary>
            ''' 変換前シートと変換後シートのセル番地を設定または取得します。
            ''' </summary>
            ''' <value>変換前シートと変換後シートのセル番地。</value>
            ''' <returns>変換前シートと変換後シートのセル番地。</returns>
            Public Property Offset As OffsetDictionary

            ''' <summary>
            ''' 計算条件情報を設定または取得します。
            ''' </summary>
            ''' <value>計算条件情報。</value>
            ''' <returns>計算条件情報。</returns>
            Public Property CalculatePattern As PatternEntity

            ''' <summary>
            ''' マスタパラメータを設定または取得します。
            ''' </summary>
            ''' <value>マスタパラメータ。</value>
            ''' <returns>マスタパラメータ。</returns>
            Public Property Parameter As Spc.Entity.Parameter

            ''' <summary>
            ''' 気温／湿度テーブルを設定または取得します。
            ''' </summary>
            ''' <value>気温／湿度テーブル。</value>
            ''' <returns>気温／湿度テーブル。</returns>
            Public Property TemperatureTable As DataTable

            ''' <summary>
            ''' 設定情報を設定または取得します。
            ''' </summary>
            ''' <value>設定情報。</value>
            ''' <returns>設定情報。</returns>
            Public Property Settings As Settings

            ''' <summary>
            ''' 前モデルとの比較を許可するかどうかを設定または取得します。
            ''' </summary>
            ''' <value>前モデルとの比較を許可する場合 true。それ以外の場合 false。</value>
            ''' <returns>前モデルとの比較を許可する場合 true。それ以外の場合 false。</returns>
            Public Property AllowCompareToOtherModel As Boolean = False

            ''' <summary>
            ''' 現在の情報を元に新しい <see cref="BlockFactory"/> の インスタンスを作ります。
            ''' </summary>
            ''' <returns>新しい <see cref="BlockFactory"/> の インスタンス。</returns>
            Public Function Build() As BlockFactory
                ' Passes the properties exactly as set; nothing is checked here, so unset
                ' references reach the factory as Nothing and the comparison flag defaults to
                ' False. Each call returns a new factory, so one Builder can produce several.
                Return New BlockFactory(Offset, CalculatePattern, Parameter, TemperatureTable, Settings, AllowCompareToOtherModel)
            End Function

        End Class

    End Class

End Namespace
