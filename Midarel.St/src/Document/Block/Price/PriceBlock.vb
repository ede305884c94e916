Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.St.Price.Models

Namespace Document.Block.Price
    ''' <summary>
    ''' 単価を出力するブロックを生成するクラスです.
    ''' </summary>
    Public Class BlockFactory
        ''' <summary>
        ''' The fields hold the references passed in by Builder.Build, and the Create helpers read
        ''' them. None of them is checked here, so a missing value only shows up when a helper reads
        ''' through it.
        ''' </summary>
        Private _layout As SheetLayoutCollection
        Private _offset As OffsetDictionary
        Private _settings As Settings
        Private _equipment As EquipmentEntity
        Private _designManager As Graphics.DesignManager
        Private _history As HistoryEntity
        ''' <summary>
        ''' The same export type is copied onto every quantity block and onto the price block.
        ''' </summary>
        Private _exportType As ExportType

        ''' <summary>
        ''' The constructor is private, so instances come only from Builder.Build.
        ''' </summary>
        Private Sub New(ByVal layout As SheetLayoutCollection, _
                        ByVal offset As OffsetDictionary, _
                        ByVal settings As Settings, _
                        ByVal equipment As EquipmentEntity, _
                        ByVal designManager As Graphics.DesignManager, _
                        ByVal history As HistoryEntity, _
                        ByVal exportType As ExportType)
            ' The arguments are stored as given, with no validation. Later changes to the
            ' Builder's properties do not reach a factory that was already built.
            _layout = layout
            _offset = offset
            _settings = settings
            _equipment = equipment
            _designManager = designManager
            _history = history
            _exportType = exportType
        End Sub

        ''' <summary>
        ''' Each call builds a new, independent chain of ten blocks: header, project, seven quantity
        ''' blocks and the price block. Calling Create twice therefore gives two separate chains.
        ''' </summary>
        Public Function Create() As ILayoutBuilder
            ' A fresh controller and unit list are made on each Create call. All quantity blocks
            ' and the price block share this one totals collection.
            Dim totalController As New Controller.TotalController(_settings, _equipment)
            Dim totals As TotalCollection = totalController.GetUnitList(New Integer() {})

            ' Each step wraps the previous builder as its base, so the call order below fixes the
            ' chain. The header is innermost, with Nothing as its base, and the price block,
            ' created last, is returned.
            Dim layoutBuilder As ILayoutBuilder = Nothing

            'ヘッダ項目
            layoutBuilder = CreateHeader(layoutBuilder)
            '品番
            layoutBuilder = CreateProject(layoutBuilder)
            '各項目
            layoutBuilder = CreateOutdoorQuantity(layoutBuilder, totals, True)
            ' Every quantity call here passes True for isAll. The Bms block ignoring its argument
            ' therefore makes no difference in this chain.
            layoutBuilder = CreateIndoorQuantity(layoutBuilder, totals, True)
            layoutBuilder = CreateTShapeQuantity(layoutBuilder, totals, True)
            layoutBuilder = CreateJointQuantity(layoutBuilder, totals, True)
            layoutBuilder = CreateHeaderQuantity(layoutBuilder, totals, True)
            layoutBuilder = CreateAccessoriesQuantity(layoutBuilder, totals, True)
            layoutBuilder = CreateBmsQuantity(layoutBuilder, totals, True)

            'ケース毎の単価
            layoutBuilder = CreatePrice(layoutBuilder, totals)

            ' Callers only see the outermost builder, the price block. They reach the inner blocks
            ' through the baseBlock links.
            Return layoutBuilder
        End Function

        ''' <summary>
        ''' The header and project blocks take no totals and get no Guid, ViewSetting or ExportType.
        ''' They are the only blocks in the chain that do not read _history.
        ''' </summary>
        Private Function CreateHeader(ByVal baseBlock As ILayoutBuilder) _
            As ILayoutBuilder
            Return New HeaderBlock(baseBlock, _layout, _offset, _settings)
        End Function

        '品番
        Private Function CreateProject(ByVal baseBlock As ILayoutBuilder) _
            As ILayoutBuilder
            Return New ProjectBlock(baseBlock, _layout, _offset, _settings)
        End Function

        ''' <summary>
        ''' The price block gets the same totals collection as the quantity blocks. TotalPrice sums
        ''' over every entry, whatever its category.
        ''' </summary>
        Private Function CreatePrice(ByVal baseBlock As ILayoutBuilder, _
                                     ByVal totals As TotalCollection) As ILayoutBuilder
            ' _settings.OptionSetting and _history.Guid are read here with no check, so Settings
            ' and History must be set on the Builder.
            Return New PriceBlock(baseBlock, _layout, _offset, totals, _settings) With {.ViewSetting = _settings.OptionSetting.View, _
                                                                                        .Guid = _history.Guid,
                                                                                        .ExportType = _exportType}
        End Function

        Private Function CreateOutdoorQuantity(ByVal baseBlock As ILayoutBuilder, _
                                               ByVal totals As TotalCollection, _
                                               ByVal isAll As Boolean) As ILayoutBuilder
            ' The quantity helpers differ only in Categories, and in IsAll for the Bms block.
            ' Guid, view setting and export type come from the same sources for every block.
            Return New QuantityBlock(baseBlock, _layout, _offset, totals) With {.Categories = {ProductCategory.Outdoor}, _
                                                                                .IsAll = isAll, _
                                                                                .Guid = _history.Guid, _
                                                                                .ViewSetting = _settings.OptionSetting.View, _
                                                                                .ExportType = _exportType}
        End Function

        Private Function CreateIndoorQuantity(ByVal baseBlock As ILayoutBuilder, _
                                              ByVal totals As TotalCollection, _
                                              ByVal isAll As Boolean) As ILayoutBuilder
            Return New QuantityBlock(baseBlock, _layout, _offset, totals) With {.Categories = {ProductCategory.Indoor}, _
                                                                                .IsAll = isAll, _
                                                                                .Guid = _history.Guid, _
                                                                                .ViewSetting = _settings.OptionSetting.View, _
                                                                                .ExportType = _exportType}
        End Function

        Private Function CreateTShapeQuantity(ByVal baseBlock As ILayoutBuilder, _
                                              ByVal totals As TotalCollection, _
                                              ByVal isAll As Boolean) As ILayoutBuilder
            Return New QuantityBlock(baseBlock, _layout, _offset, totals) With {.Categories = {ProductCategory.TShape}, _
                                                                                .IsAll = isAll, _
                                                                                .Guid = _history.Guid, _
                                                                                .ViewSetting = _settings.OptionSetting.View, _
                                                                                .ExportType = _exportType}
        End Function

        Private Function CreateJointQuantity(ByVal baseBlock As ILayoutBuilder, _
                                              ByVal totals As TotalCollection, _
                                              ByVal isAll As Boolean) As ILayoutBuilder
            Return New QuantityBlock(baseBlock, _layout, _offset, totals) With {.Categories = {ProductCategory.Joint}, _
                                                                                .IsAll = isAll, _
                                                                                .Guid = _history.Guid, _
                                                                                .ViewSetting = _settings.OptionSetting.View, _
                                                                                .ExportType = _exportType}
        End Function

        Private Function CreateHeaderQuantity(ByVal baseBlock As ILayoutBuilder, _
                                              ByVal totals As TotalCollection, _
                                              ByVal isAll As Boolean) As ILayoutBuilder
            Return New QuantityBlock(baseBlock, _layout, _offset, totals) With {.Categories = {ProductCategory.Header}, _
                                                                                .IsAll = isAll, _
                                                                                .Guid = _history.Guid, _
                                                                                .ViewSetting = _settings.OptionSetting.View, _
                                                                                .ExportType = _exportType}
        End Function

        Private Function CreateAccessoriesQuantity(ByVal baseBlock As ILayoutBuilder, _
                                                   ByVal totals As TotalCollection, _
                                                   ByVal isAll As Boolean) As ILayoutBuilder
            ' The four accessory categories share one quantity block.
            Return New QuantityBlock(baseBlock, _layout, _offset, totals) With
            {.Categories = {ProductCategory.Remocon, ProductCategory.Pmv, _
                            ProductCategory.FSunit, ProductCategory.Optionals}, _
             .IsAll = isAll, _
             .Guid = _history.Guid, _
             .ViewSetting = _settings.OptionSetting.View, _
             .ExportType = _exportType}
        End Function

        Private Function CreateBmsQuantity(ByVal baseBlock As ILayoutBuilder, _
                                           ByVal totals As TotalCollection, _
                                           ByVal isAll As Boolean) As ILayoutBuilder
            ' IsAll is fixed to True here and the isAll argument is not read.
            Return New QuantityBlock(baseBlock, _layout, _offset, totals) With {.Categories = {ProductCategory.Controller, _
                                                                                               ProductCategory.Bms, _
                                                                                               ProductCategory.Software}, _
                                                                                .IsAll = True, _
                                                                                .Guid = _history.Guid, _
                                                                                .ViewSetting = _settings.OptionSetting.View, _
                                                                                .ExportType = _exportType}
        End Function

        ''' <summary>
        ''' Builder is a mutable holder for the factory's inputs. Build can be called more than
        ''' once, and each call takes a snapshot of the property values at that moment.
        ''' </summary>
        Public Class Builder
            Public Property Layout() As SheetLayoutCollection
                Get
                    Return _Layout
                End Get
                Set(ByVal value As SheetLayoutCollection)
                    _Layout = value
                End Set
            End Property
            Private _Layout As SheetLayoutCollection

            Public Property Offset() As OffsetDictionary
                Get
                    Return _Offset
                End Get
                Set(ByVal value As OffsetDictionary)
                    _Offset = value
                End Set
            End Property
            Private _Offset As OffsetDictionary

            Public Property Settings() As Settings
                Get
                    Return _Settings
                End Get
                Set(ByVal value As Settings)
                    _Settings = value
                End Set
            End Property
            Private _Settings As Settings

            Public Property Equipment() As EquipmentEntity
                Get
                    Return _Equipment
                End Get
                Set(ByVal value As EquipmentEntity)
                    _Equipment = value
                End Set
            End Property
            Private _Equipment As EquipmentEntity

            Public Property DesignManager() As Graphics.DesignManager
                Get
                    Return _DesignManager
                End Get
                Set(ByVal value As Graphics.DesignManager)
                    _DesignManager = value
                End Set
            End Property
            Private _DesignManager As Graphics.DesignManager

            Public Property History() As HistoryEntity
                Get
                    Return _History
                End Get
                Set(ByVal value As HistoryEntity)
                    _History = value
                End Set
            End Property
            Private _History As HistoryEntity

            ''' <summary>
            ''' 出力項目を取得および設定します.
            ''' </summary>
            Public Property ExportType As ExportType

            Public Function Build() As BlockFactory
                ' Whatever was set is passed on, and unset properties reach the factory as
                ' Nothing. Create reads History and Settings, so both must be set before it is
                ' called.
                Return New BlockFactory(Layout, Offset, Settings, Equipment, _
                                        DesignManager, History, Me.ExportType)
            End Function
        End Class
    End Class

    ''' <summary>
    ''' 単価を出力するためのクラスです.
    ''' </summary>
    Public Class PriceBlock
        Inherits AbstractBlock

        ''' <summary>
        ''' The collection is kept as passed and enumerated again for each TotalPrice cell. An empty
        ''' collection gives a total of 0.
        ''' </summary>
        Private _totalCollection As IEnumerable(Of TotalEntity)
        ''' <summary>
        ''' Used here only to count the logos when shifting the Outline cell.
        ''' </summary>
        Private _settings As Settings

        ''' <summary>
        ''' The name is fixed, unlike the energy blocks, whose names depend on the sales division.
        ''' </summary>
        Public Overrides ReadOnly Property BlockName() As String
            Get
                Return "Price"
            End Get
        End Property

        ''' <summary>
        ''' プロジェクトを表すGUIDを取得または設定します.
        ''' </summary>
        Public Property Guid() As String

        Private ReadOnly Property Selector() As ISelector
            Get
                ' The selector is created from Guid on first use and then reused. Guid must be set
                ' before the first price lookup, and later changes to it are not seen.
                If _selector Is Nothing Then
                    _selector = SelectorFactory.Create(Guid)
                End If

                Return _selector
            End Get
        End Property
        ''' <summary>
        ''' This stays Nothing until Selector is first read, and is then reused for every price
        ''' lookup in this block.
        ''' </summary>
        Private _selector As ISelector

        ''' <summary>
        ''' Guid, ViewSetting and ExportType are not set here. The factory assigns them in a With
        ''' initializer, which runs after this constructor returns.
        ''' </summary>
        Public Sub New(ByVal baseBlock As ILayoutBuilder, _
                       ByVal layouts As SheetLayoutCollection, _
                       ByVal offsetDirectory As OffsetDictionary, _
                       ByVal totalCollection As IEnumerable(Of TotalEntity), _
                       ByVal settings As Settings)
            MyBase.New(baseBlock, layouts, offsetDirectory)
            _totalCollection = totalCollection
            _settings = settings
        End Sub

        ''' <summary>
        ''' 各項目の設定を行います.
        ''' </summary>
        ''' <param name="source">処理対象のデータを表すオブジェクト</param>
        Protected Overrides Function CreateCellItem(ByVal source As CellFormatEntity) _
            As IEnumerable(Of CellFormatEntity)
            ' The template cell is cloned, so the source stays unchanged for other blocks. Each
            ' call returns exactly one cell.
            Dim format As CellFormatEntity = source.Clone()
            ' IDs other than these three keep the template text as cloned.
            Select Case source.ID
                ' The ID must equal the case label in full. This differs from the energy blocks,
                ' which match IDs by substring.
                Case "TotalPrice" 'ケース毎の単価
                    Dim priceTotal As Double = 0.0
                    ' GetPrice is called once per entry. A model name that occurs in several
                    ' entries is looked up each time, and each entry adds its own quantity times
                    ' price.
                    For Each entity As TotalEntity In _totalCollection
                        ' This is the sum of quantity times unit price. For example, 3 × 1200 + 2
                        ' × 500 gives 4600.
                        priceTotal += entity.Quantity * Selector.GetPrice(entity.ModelName)
                    Next
                    ' Double.ToString uses the current culture. The display format is applied
                    ' later through FormatString.
                    format.Text.Value = priceTotal.ToString()

                Case "CurrencyUnit" '単価単位
                    ' ViewSetting is the option view that the factory assigned, so it must be set
                    ' before cells are created.
                    format.Text.Value = ViewSetting.CurrencyUnit

                Case "Outline"
                    ' The shift is two rows per logo beyond the first: one logo gives 0 and three
                    ' give 4. With no logos the value is -2 and nothing moves.
                    Dim margin As Integer = (ModelLogo.GetSource(_settings).Count() - 1) * 2
                    If margin > 0 Then
                        Dim lock As PositionLock = format.PositionLock
                        ' The lock is lifted only for the shift and restored at once, so the cell
                        ' keeps its template lock afterwards.
                        format.PositionLock = PositionLock.None
                        format.OffsetFirst(0, margin)
                        format.PositionLock = lock
                    End If

            End Select

            ' The check is made on the source cell, not the clone. It applies to any matching cell
            ' whatever its ID, including IDs that the Select Case above leaves untouched.
            If IsPriceCellFormat(source) Then
                ' Unlike the numeric default in the energy blocks, this replaces any format string
                ' already in the template.
                format.Text.FormatString = GetCurrencyFormat()
            End If

            ' The single cell is wrapped in a collection to satisfy the IEnumerable return type of
            ' the base method.
            Return New CellFormatCollection() From {format}
        End Function

    End Class
End Namespace
