' Builds the linked chain of table blocks. Builder collects six dependencies, and Build passes
' them to the private constructor, so a factory can only be obtained through Builder. Create then
' builds five blocks in a fixed order, handing each the previously created block as its base:
' Total, Price, SystemList, OutdoorList, IndoorList. It returns the IndoorList block as the head
' of the chain. All blocks share the same layout, offset, settings and equipment instances held by
' the factory.
Imports VALRIVIA.Framework.ExceptionManagement
Imports VALRIVIA.Framework.Util
Imports Midarel.St.UI.Forms.Control.Design
Imports Midarel.St.Entity
Imports Midarel.St.Graphics

Namespace Document.Block.Table

    ''' <summary>
    ''' Blockオブジェクトを生成します
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BlockFactory

        ''' <summary>
        ''' Private, so callers must go through Builder.Build.
        ''' </summary>
        Private Sub New(ByVal layout As SheetLayoutCollection, ByVal offset As OffsetDictionary _
                , ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity _
                , ByVal designDraw As DesignDraw, ByVal designManager As DesignManager)
            _layout = layout
            _offset = offset
            _settings = settings
            _equipment = equipment
            _designDraw = designDraw
            _designManager = designManager
        End Sub

        Private _layout As SheetLayoutCollection
        Private _offset As OffsetDictionary
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity
        Private _designDraw As DesignDraw
        Private _designManager As DesignManager

        ''' <summary>
        ''' Properties left unset are Nothing and are passed on as they are.
        ''' </summary>
        Public Class Builder

            Public Property Layout() As SheetLayoutCollection
            Public Property Offset() As OffsetDictionary
            Public Property Settings() As Midarel.Entity.Settings
            Public Property Equipment() As Midarel.Entity.EquipmentEntity
            Public Property DesignDraw() As DesignDraw
            Public Property DesignManager() As DesignManager

            Public Function Build() As BlockFactory
                Return New BlockFactory(Layout, Offset, Settings, Equipment, DesignDraw, DesignManager)
            End Function
        End Class

        ''' <summary>
        ''' Each call builds new block instances. Changing the order of the calls below changes
        ''' which block wraps which.
        ''' </summary>
        Public Function Create() As AbstractBlock

            Dim addBlock As AbstractBlock = Nothing
            ' The first block receives Nothing as its base, which marks the end of the chain.
            addBlock = CreateTotal(addBlock)
            addBlock = CreatePrice(addBlock)
            addBlock = CreateSystemList(addBlock)
            addBlock = CreateOutdoorList(addBlock)
            addBlock = CreateIndoorList(addBlock)
            Return addBlock
        End Function


        Private Function CreateTotal(baseBlock As AbstractBlock) As AbstractBlock
            Return New TotalBlock(baseBlock, _layout, _offset _
            , _settings, _equipment)
        End Function

        Private Function CreatePrice(baseBlock As AbstractBlock) As AbstractBlock
            Return New PriceBlock(baseBlock, _layout, _offset _
            , _settings, _equipment)
        End Function

        Private Function CreateSystemList(baseBlock As AbstractBlock) As AbstractBlock
            Return New SystemListBlock(baseBlock, _layout, _offset _
            , _settings, _equipment)
        End Function

        Private Function CreateOutdoorList(baseBlock As AbstractBlock) As AbstractBlock
            Return New OutdoorListBlock(baseBlock, _layout, _offset _
            , _settings, _equipment)
        End Function

        Private Function CreateIndoorList(baseBlock As AbstractBlock) As AbstractBlock
            Return New IndoorListBlock(baseBlock, _layout, _offset _
            , _settings, _equipment)
        End Function

    End Class

End Namespace
