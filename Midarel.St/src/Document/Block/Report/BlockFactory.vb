' Assembles the whole report as a chain of layout blocks. Every Create helper builds a block
' around the builder returned by the previous call, so the order of calls in Create fixes the
' order of the chain, and the last block is returned. Create must load the sheet layouts first,
' because every block receives the shared _layout and _offset fields. The chain runs through the
' totals blocks, then one group per outdoor unit plus the annotation block, then optional indoor
' and outdoor catalogs, and finally an optional network schematic.
Imports Midarel.St.Document.Block.Report
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Controller
Imports Midarel.St.Utility
Imports System.Runtime.InteropServices

Namespace Document.Block.Report

    ''' <summary>
    ''' ブロック生成工場クラス
    ''' <summary>
    ''' <remarks></remarks>
    Public Class BlockFactory
        ''' <summary>
        ''' _layout stays unset until LoadSheetLayout runs inside Create. The other fields are fixed
        ''' by the constructor and shared by every block this factory creates.
        ''' </summary>
        Private _layout As SheetLayoutCollection
        Private _offset As OffsetDictionary
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity
        Private _designDraw As Midarel.St.UI.Forms.Control.Design.DesignDraw
        Private _designManager As Midarel.St.Graphics.DesignManager
        Private _exportType As ExportType

        ''' <summary>
        ''' Defaults to True and is copied only into the piping schematic and network schematic
        ''' blocks; the wiring schematic block never receives it. Set it before calling Create,
        ''' because the value is read as each block is built.
        ''' </summary>
        Public Property AllowOffsetByImageSize() As Boolean = True

#Region "静的メンバー"
        ''' <summary>
        ''' 自分自身の生成を行う
        ''' </summary>
        ''' <param name="settings">出力設定情報</param>
        ''' <param name="equipment">耐塩害情報</param>
        ''' <param name="designDraw">設計図描画情報</param>
        ''' <returns>生成された工場</returns>
        ''' <remarks>シートのレイアウトのみ外部設定となる為、設計書作成に特化したテンプレートを返却する</remarks>
        Private Sub New(ByVal offset As OffsetDictionary, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity, ByVal designDraw As Midarel.St.UI.Forms.Control.Design.DesignDraw, ByVal designManager As Midarel.St.Graphics.DesignManager, ByVal exportType As ExportType)

            ' Only stores the arguments; nothing is loaded or checked here, so values left unset
            ' on the Builder are first used when Create runs.
            _offset = offset
            _settings = settings
            _equipment = equipment
            _designDraw = designDraw
            _designManager = designManager
            _exportType = exportType
        End Sub
#End Region

#Region "ブロック生成関連"
        ''' <summary>
        ''' 全てのブロック作成を行う
        ''' </summary>
        ''' <returns>作成されたブロック</returns>
        ''' <remarks>LayoutBuilderに記録することにより、各ヘッダの計算を行っている</remarks>
        Public Function Create() As ILayoutBuilder
            ' Loading must come before any block is built, because each Create helper passes
            ' _layout to its block. Calling Create again re-reads the template and replaces
            ' _layout.
            LoadSheetLayout()
            Dim manager As New Manager.VendorInformationManager()
            ' The vendor information is consulted only for the decision below on whether the
            ' specification catalogs are output.
            Dim information As VendorInformation = manager.GetInformation(_settings.Vendor)
            Dim blockBuilder As ILayoutBuilder
            '台数集計シートを作成
            blockBuilder = CreateTotalBlock()
            '機器単位ブロックを作成
            blockBuilder = CreateUnitBlock(blockBuilder)
            ' When OutputSpecificationList is False, both catalog groups are skipped and the chain
            ' goes straight from the unit blocks to the system block.
            If information.OutputSpecificationList() Then
                blockBuilder = CreateIndoorModelBlock(blockBuilder)
                blockBuilder = CreateOutdoorModelBlock(blockBuilder)
            End If
            '全体図の作成
            blockBuilder = CreateSystemBlock(blockBuilder)
            '作成したブロック情報を返却
            Return blockBuilder
        End Function

        ''' <summary>
        ''' レイアウト情報の読込を行う
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub LoadSheetLayout()
            '設計書用テンプレートを読み込む
            Dim path As String = Midarel.St.Util.LocalizeUtil.GetLocalizedPath("ReportTemplate")
            ' The template at the localized ReportTemplate path is read first, then
            ' SheetLayoutBuilder combines it with the settings. Only the layouts it returns,
            ' wrapped in a new collection, are kept for the blocks.
            Dim templateManager As New ExcelLayoutManager()
            Dim templates As SheetLayoutCollection = templateManager.Read(path)
            '外部定義の読込みを行う
            Dim factory As New Document.Builder.SheetLayoutBuilder(templates, _settings)
            'ブロック作成に使用する情報の記録
            _layout = New SheetLayoutCollection(factory.GetLayout())

            ' For PDF export, every layout whose ID is Drawing is removed before any block exists,
            ' so all blocks built afterwards receive a collection without it.
            If _exportType = ExportType.Pdf Then
                _layout.RemoveIf(Function(x As SheetLayoutEntity) x.ID = "Drawing")
            End If

        End Sub

        ''' <summary>
        ''' 台数集計ブロックの生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>全体情報なので選択パターン１の情報を使用</remarks>
        Private Function CreateTotalBlock() As ILayoutBuilder
            ' GetUnitList is called here without a unit number, whereas CreateUnitBlock builds a
            ' new controller per unit and passes outdoor.No.
            Dim totalController As New TotalController(_settings, _equipment)
            Dim totals As TotalCollection = totalController.GetUnitList()
            ' The header is the first link of the whole chain, so it is handed Nothing as its
            ' predecessor. Every later call receives the builder returned by the call before it.
            Dim baseBuilder As ILayoutBuilder = Nothing   'パターン１においてのみbaseBuilerは参照されない
            'ヘッダー作成
            baseBuilder = CreateHeader(baseBuilder)
            'プロジェクト情報作成
            baseBuilder = CreateProject(baseBuilder)
            '室外台数作成
            baseBuilder = CreateOutdoorQuantity(baseBuilder, totals, True)
            '室内台数作成
            baseBuilder = CreateIndoorQuantity(baseBuilder, totals, True)
            'T分岐台数作成
            baseBuilder = CreateTShapeQuantity(baseBuilder, totals, True)
            '継手、冷媒分岐管（機器構成表用）台数集計
            baseBuilder = CreateJointQuantity(baseBuilder, totals, True)
            'ヘッダー台数
            baseBuilder = CreateHeaderQuantity(baseBuilder, totals, True)
            'アクセサリブロック作成
            baseBuilder = CreateAccessoriesQuantity(baseBuilder, totals, True)
            'BMS台数
            baseBuilder = CreateBmsQuantity(baseBuilder, totals, True)
            '配管長記述ブロックの作成
            baseBuilder = CreatePipeLengthQuantity(baseBuilder, totalController.GetSystemSummaryData(), True)
            '冷媒のブロック作成
            baseBuilder = CreateRefrigerant(baseBuilder, -1)
            '記事情報の作成
            baseBuilder = CreateTemperature(baseBuilder)

            ' Only this sequence adds the Outdoor, Indoor and BMS quantity blocks. The per-unit
            ' sequence in CreateUnitBlock repeats just the T-shape, joint, header, accessory and
            ' pipe-length blocks, with isAll False.
            Return baseBuilder

        End Function
        ''' <summary>
        ''' 各系統（室外機と繋がっている室内機）毎のブロック作成
        ''' </summary>
        ''' <remarks></remarks>
        Private Function CreateUnitBlock(ByVal startBlock As ILayoutBuilder) As ILayoutBuilder

            ' Each outdoor setting, in the order of _settings.OutdoorSettings, appends the same
            ' fixed sequence of blocks to the chain. With no outdoor settings, the chain goes
            ' unchanged to the annotation block.
            Dim baseBuilder As ILayoutBuilder = startBlock
            '室外機の回転
            For Each outdoor As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings
                Dim detail As New Entity.OutdoorDetails(outdoor, _settings, _equipment)

                ' The results of GetUnitList(outdoor.No) and GetSystemData(outdoor) feed only this
                ' unit's quantity and pipe-length blocks.
                Dim totalController As New TotalController(_settings, _equipment)
                Dim totals As TotalCollection = totalController.GetUnitList(outdoor.No)

                Dim indoors As New List(Of Midarel.Entity.IndoorSetting)
                ' Example: an indoor unit listed under outdoor units 1 and 2 whose
                ' DrawOutdoorUnitNo is 2 is skipped for unit 1 and added only for unit 2.
                For Each indoor As Midarel.Entity.IndoorSetting In detail.ConnectedIndoorSetting
                    'n指定の室内機であればn系統の出力機器とする（複数系統の場合、室内機が複数出現することを避ける為）
                    If indoor.DrawOutdoorUnitNo = outdoor.No Then
                        indoors.Add(indoor)
                    End If
                Next

                ' The outdoor block receives the full detail object, while the indoor block
                ' receives only the filtered list built above.
                baseBuilder = CreateOutdoorUnit(baseBuilder, detail)
                baseBuilder = CreateIndoorUnit(baseBuilder, indoors)
                baseBuilder = CreateTShapeQuantity(baseBuilder, totals, False)
                baseBuilder = CreateJointQuantity(baseBuilder, totals, False)
                baseBuilder = CreateHeaderQuantity(baseBuilder, totals, False)
                baseBuilder = CreateAccessoriesQuantity(baseBuilder, totals, False)
                baseBuilder = CreatePipeLengthQuantity(baseBuilder, totalController.GetSystemData(outdoor), False)
                'その系統の冷媒図を作成
                baseBuilder = CreateRefrigerant(baseBuilder, outdoor.No)
                'その系統の配線図を作成
                baseBuilder = CreateWiringSchematic(baseBuilder, outdoor.No)
                'その系統の配管図を作成
                baseBuilder = CreatePipingSchematic(baseBuilder, outdoor.No)
                'その系統の機器別電流を作成
                baseBuilder = CreateElectricCurrentUnit(baseBuilder, detail)
            Next

            ' The annotation block is appended once after the last unit, not once per unit, and it
            ' becomes the end of the unit section of the chain.
            Return CreateAnnotation(baseBuilder)
        End Function

        ''' <summary>
        ''' 室内機カタログの作成
        ''' </summary>
        ''' <remarks></remarks>
        Private Function CreateIndoorModelBlock(ByVal startBlock As ILayoutBuilder) As ILayoutBuilder
            '機種ごとに繰り返し作成
            Dim baseBuilder As ILayoutBuilder = startBlock
            '使用されている機器を抽出
            Dim indoors As New VALRIVIA.Framework.Collections.GenericMultiMap(Of ModelTypes, Midarel.Entity.IndoorSetting)
            ' Uses the same DrawOutdoorUnitNo filter as CreateUnitBlock, so an indoor unit is
            ' grouped under the outdoor unit its DrawOutdoorUnitNo names.
            For Each outdoor As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings
                Dim detail As New Entity.OutdoorDetails(outdoor, _settings, _equipment)
                For Each indoor As Midarel.Entity.IndoorSetting In detail.ConnectedIndoorSetting
                    If indoor.DrawOutdoorUnitNo = outdoor.No Then
                        indoors.Add(indoor.ModelType, indoor)
                    End If
                Next
            Next
            'カタログの作成
            For Each modeltype As ModelTypes In indoors.Keys
                ' One catalog block is chained per model type key, and it receives the indoor
                ' settings stored under that key.
                baseBuilder = CreateIndoorCatalog(baseBuilder, modeltype, indoors(modeltype))
            Next

            Return baseBuilder
        End Function
        ''' <summary>
        ''' 室外機カタログの作成
        ''' </summary>
        ''' <remarks></remarks>
        Private Function CreateOutdoorModelBlock(ByVal startBlock As ILayoutBuilder) As ILayoutBuilder
            '機種ごとに繰り返し作成
            Dim baseBuilder As ILayoutBuilder = startBlock
            '使用されている機器を抽出
            Dim outdoors As New VALRIVIA.Framework.Collections.GenericMultiMap(Of UnitTypes, Midarel.Entity.OutdoorSetting)
            ' Unlike the indoor catalog, no connection filter applies here: every outdoor setting
            ' is grouped by its UnitType. Example: three outdoor units, two of which share a unit
            ' type, give two catalog blocks, one holding two settings and one holding a single
            ' setting.
            For Each outdoor As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings
                outdoors.Add(outdoor.UnitType, outdoor)
            Next
            'カタログの作成
            For Each unitType As UnitTypes In outdoors.Keys
                baseBuilder = CreateOutdoorCatalog(baseBuilder, unitType, outdoors(unitType))
            Next

            Return baseBuilder
        End Function


        ''' <summary>
        ''' 系統全体図作成
        ''' </summary>
        ''' <remarks></remarks>
        Private Function CreateSystemBlock(ByVal startBlock As ILayoutBuilder) As ILayoutBuilder
            Dim baseBuilder As ILayoutBuilder = startBlock

            ' When there is no system object to output, the start block is returned as is, so the
            ' chain ends at the catalogs or at the unit section.
            If _settings.CentralControllerSetting.IsOutputSystemObject() Then
                baseBuilder = CreateNetworkSchematic(baseBuilder)
            End If

            Return baseBuilder

        End Function

#End Region

#Region "ビルダー生成"
        ''' <summary>ヘッダーブロックの作成</summary>
        Private Function CreateHeader(ByVal baseBlock As ILayoutBuilder) As ILayoutBuilder
            ' Each helper below builds one block around baseBlock with the factory's shared
            ' _layout and _offset. The helpers differ only in block type and in the extra
            ' properties set through With.
            Return New HeaderBlock(baseBlock, Me._layout, _offset, Me._settings)
        End Function
        ''' <summary>プロジェクトブロックの作成</summary>
        Private Function CreateProject(ByVal baseBlock As ILayoutBuilder) As ILayoutBuilder
            Return New ProjectBlock(baseBlock, Me._layout, _offset, Me._settings)
        End Function
        ''' <summary>台数集計ブロックの作成（室外機用）</summary>
        Private Function CreateOutdoorQuantity(ByVal baseBlock As ILayoutBuilder, ByVal totals As TotalCollection, ByVal isAll As Boolean) As ILayoutBuilder
            ' The quantity blocks share one class and are told apart only by Categories. IsAll
            ' carries the caller's flag: True from the totals sequence, False from the per-unit
            ' sequence.
            Return New QuantityBlock(baseBlock, Me._layout, _offset, totals) With {.Categories = {ProductCategory.Outdoor}, .IsAll = isAll}
        End Function
        ''' <summary>台数集計ブロックの作成（室内機CO用）</summary>
        Private Function CreateIndoorQuantity(ByVal baseBlock As ILayoutBuilder, ByVal totals As TotalCollection, ByVal isAll As Boolean) As ILayoutBuilder
            Return New QuantityBlock(baseBlock, Me._layout, _offset, totals) With {.Categories = {ProductCategory.Indoor}, .IsAll = isAll}
        End Function
        ''' <summary>台数集計ブロックの作成（T分岐）</summary>
        Private Function CreateTShapeQuantity(ByVal baseBlock As ILayoutBuilder, ByVal totals As TotalCollection, ByVal isAll As Boolean) As ILayoutBuilder
            Return New QuantityBlock(baseBlock, Me._layout, _offset, totals) With {.Categories = {ProductCategory.TShape}, .IsAll = isAll}
        End Function
        ''' <summary>台数集計ブロックの作成（継手、冷媒分岐管（機能構成表用））</summary>
        Private Function CreateJointQuantity(ByVal baseBlock As ILayoutBuilder, ByVal totals As TotalCollection, ByVal isAll As Boolean) As ILayoutBuilder
            Return New QuantityBlock(baseBlock, Me._layout, _offset, totals) With {.Categories = {ProductCategory.Joint}, .IsAll = isAll}
        End Function
        ''' <summary>台数集計ブロックの作成（ヘッダユニット）</summary>
        Private Function CreateHeaderQuantity(ByVal baseBlock As ILayoutBuilder, ByVal totals As TotalCollection, ByVal isAll As Boolean) As ILayoutBuilder
            Return New QuantityBlock(baseBlock, Me._layout, _offset, totals) With {.Categories = {ProductCategory.Header}, .IsAll = isAll}
        End Function
        ''' <summary>台数集計ブロックの作成（アクセサリ）</summary>
        Private Function CreateAccessoriesQuantity(ByVal baseBlock As ILayoutBuilder, ByVal totals As TotalCollection, ByVal isAll As Boolean) As ILayoutBuilder
            ' All four accessory categories go into a single block rather than one block each.
            Return New QuantityBlock(baseBlock, Me._layout, _offset, totals) With {.Categories = {ProductCategory.Remocon, ProductCategory.Pmv, ProductCategory.FSunit, ProductCategory.Optionals}, .IsAll = isAll}
        End Function
        ''' <summary>台数集計ブロックの作成(BMS)</summary>
        Private Function CreateBmsQuantity(ByVal baseBlock As ILayoutBuilder, ByVal totals As TotalCollection, ByVal isAll As Boolean) As ILayoutBuilder
            ' IsAll is set to True here whatever isAll is passed; the only caller,
            ' CreateTotalBlock, passes True.
            Return New QuantityBlock(baseBlock, Me._layout, _offset, totals) With {.Categories = {ProductCategory.Controller, ProductCategory.Bms, ProductCategory.Software}, .IsAll = True}
        End Function
        ''' <summary>外観図ブロックの作成</summary>
        Private Function CreatePipeLengthQuantity(ByVal baseBlock As ILayoutBuilder, ByVal systemData As SystemListEntity, ByVal isAll As Boolean) As ILayoutBuilder
            ' systemData comes from GetSystemSummaryData in the totals sequence and from
            ' GetSystemData(outdoor) in the per-unit sequence.
            Return New PipeLengthBlock(baseBlock, Me._layout, _offset, Me._settings, systemData) With {.IsAll = isAll, .ViewSetting = Me._settings.OptionSetting.View}
        End Function
        ''' <summary>冷媒回路図ブロックの作成</summary>
        Private Function CreateRefrigerant(ByVal baseBlock As ILayoutBuilder, ByVal refrigerantNo As Integer) As ILayoutBuilder
            ' RefrigerantNo is outdoor.No for the per-unit diagrams and -1 when called from the
            ' totals sequence.
            Return New RefrigerantBlock(baseBlock, Me._layout, _offset, Me._settings, Me._equipment) With {.RefrigerantNo = refrigerantNo, .ViewSetting = Me._settings.OptionSetting.View}
        End Function
        ''' <summary>温度域（記事情報）ブロックの作成</summary>
        Private Function CreateTemperature(ByVal baseBlock As ILayoutBuilder) As ILayoutBuilder
            Return New TemperatureBlock(baseBlock, Me._layout, _offset, Me._settings, Me._equipment) With {.ViewSetting = Me._settings.OptionSetting.View}
        End Function

        ''' <summary>室外機ブロックの作成</summary>
        Private Function CreateOutdoorUnit(ByVal baseBlock As ILayoutBuilder, ByVal detail As Entity.OutdoorDetails) As ILayoutBuilder
            Return New OutdoorUnitBlock(baseBlock, Me._layout, _offset, Me._settings, Me._equipment, detail) With {.ViewSetting = Me._settings.OptionSetting.View}
        End Function
        ''' <summary>室内機ブロックの作成</summary>
        Private Function CreateIndoorUnit(ByVal baseBlock As ILayoutBuilder, ByVal indoorList As IEnumerable(Of Midarel.Entity.IndoorSetting)) As ILayoutBuilder
            Return New IndoorUnitBlock(baseBlock, Me._layout, _offset, indoorList, Me._settings, Me._equipment) With {.ViewSetting = Me._settings.OptionSetting.View}
        End Function
        ''' <summary>機種記述ブロックの作成</summary>
        Private Function CreateElectricCurrentUnit(ByVal baseBlock As ILayoutBuilder, ByVal detail As Entity.OutdoorDetails) As ILayoutBuilder

            Return New ElectricCurrentBlock(baseBlock, Me._layout, _offset, Me._settings, Me._equipment, detail) With {.ViewSetting = Me._settings.OptionSetting.View}

        End Function
        '<summary>配線系統図の作成</summary>
        Private Function CreateWiringSchematic(ByVal baseBlock As ILayoutBuilder, ByVal refrigerantNo As Integer) As ILayoutBuilder
            ' The wiring and piping schematics use the same SchematicBlock class with the same
            ' unit number and differ only in LayoutType; only the piping variant receives
            ' AllowOffsetByImageSize.
            Return New SchematicBlock(baseBlock, Me._layout, _offset, Me._settings, Me._equipment, Me._designDraw, Me._designManager) With {.RefrigerantNo = refrigerantNo, .LayoutType = SchematicBlock.LayoutTypes.Wiring}
        End Function
        ''' <summary>系統配管図の作成（系統毎）</summary>
        Private Function CreatePipingSchematic(ByVal baseBlock As ILayoutBuilder, ByVal refrigerantNo As Integer) As ILayoutBuilder
            Return New SchematicBlock(baseBlock, Me._layout, _offset, Me._settings, Me._equipment, Me._designDraw, Me._designManager) With {.RefrigerantNo = refrigerantNo, .LayoutType = SchematicBlock.LayoutTypes.Piping, .AllowOffsetByImageSize = Me.AllowOffsetByImageSize}
        End Function
        ''' <summary>系統配管図の作成（系統無し）</summary>
        Private Function CreateNetworkSchematic(ByVal baseBlock As ILayoutBuilder) As ILayoutBuilder
            ' No RefrigerantNo is set for the network layout, which CreateSystemBlock adds once
            ' for the whole system.
            Return New SchematicBlock(baseBlock, Me._layout, _offset, Me._settings, Me._equipment, Me._designDraw, Me._designManager) With {.LayoutType = SchematicBlock.LayoutTypes.Network, .AllowOffsetByImageSize = Me.AllowOffsetByImageSize}
        End Function

        ''' <summary>注記情報（スペック上の注意事項）ブロックの作成</summary>
        Private Function CreateAnnotation(ByVal baseBlock As ILayoutBuilder) As ILayoutBuilder
            ' Settings and equipment are passed so the block can build its own AnnotationResource
            ' from them.
            Return New AnnotationBlock(baseBlock, Me._layout, _offset, _settings, _equipment)
        End Function
        ''' <summary>室内機仕様ブロックの作成</summary>
        Private Function CreateIndoorCatalog(ByVal baseBlock As ILayoutBuilder, ByVal modelType As ModelTypes, ByVal indoors As IEnumerable(Of Midarel.Entity.IndoorSetting)) As ILayoutBuilder
            ' No ViewSetting is assigned through With for the catalog blocks, because CatalogBlock
            ' sets ViewSetting from settings in its own constructor.
            Return New IndoorCatalogBlock(baseBlock, Me._layout, _offset, modelType, indoors, Me._settings, Me._equipment)
        End Function
        ''' <summary>室外機仕様ブロックの作成</summary>
        Private Function CreateOutdoorCatalog(ByVal baseBlock As ILayoutBuilder, ByVal unitType As UnitTypes, ByVal outdoors As IEnumerable(Of Midarel.Entity.OutdoorSetting)) As ILayoutBuilder
            Return New OutdoorCatalogBlock(baseBlock, Me._layout, _offset, unitType, outdoors, Me._settings, Me._equipment)
        End Function

#End Region

#Region "描画オブジェクト取得"
        ''' <summary>全系統の描画オブジェクトを取得する</summary>
        Private Function GetDrawObject() As IEnumerable(Of Midarel.St.Graphics.DrawLineageEntity)
            Dim drawObjects As New List(Of Midarel.St.Graphics.DrawLineageEntity)
            For Each outdoor As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings
                drawObjects.AddRange(GetDrawObject(outdoor.No))
            Next
            Return drawObjects
        End Function

        ''' <summary>指定系統の描画オブジェクトを取得する</summary>
        Private Function GetDrawObject(ByVal outdoorNo As Integer) As IEnumerable(Of Midarel.St.Graphics.DrawLineageEntity)
            Dim drawObjects As New List(Of Midarel.St.Graphics.DrawLineageEntity)
            Dim drawObject As Midarel.St.Graphics.DrawLineageEntity = _designManager.GetDrawObject(outdoorNo)
            If drawObject IsNot Nothing Then
                drawObjects.Add(drawObject)
            End If
            Return drawObjects
        End Function
#End Region

#Region "ビルダークラス"
        ''' <summary>
        ''' Block書き出し用ビルダーオブジェクト
        ''' </summary>
        ''' <remarks></remarks>
        Public Class Builder

            ''' <summary>
            ''' The factory's constructor is Private, so code outside BlockFactory obtains one by
            ''' setting these properties and calling Build.
            ''' </summary>
            Public Sub New()

            End Sub

            Public Property Offset As OffsetDictionary
            Public Property Settings As Midarel.Entity.Settings
            Public Property Equipment As Midarel.Entity.EquipmentEntity
            Public Property DesignDraw As Midarel.St.UI.Forms.Control.Design.DesignDraw
            Public Property DesignManager As Midarel.St.Graphics.DesignManager
            Public Property ExportType As ExportType

            ''' <summary>
            ''' インスタンスの構築を行う
            ''' </summary>
            ''' <returns>構築されたインスタンス</returns>
            ''' <remarks></remarks>
            Function Build() As BlockFactory
                ' Properties are passed through as they stand: any left unset reach the factory as
                ' Nothing or as the enum's default value. Each call returns a separate factory.
                Return New BlockFactory(Me.Offset, Me.Settings, Me.Equipment, Me.DesignDraw, Me.DesignManager, Me.ExportType)
            End Function

        End Class
#End Region

    End Class

End Namespace
