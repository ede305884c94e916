' Base for document generators: it holds the settings, equipment, design drawing and project that
' a concrete generator renders from, and it supplies the Generated event. The constructor fills
' these fields. The public properties let callers replace them before Generate runs, and History
' is reachable only through its own property. Subclasses must implement Generate(filePath). They
' can call either OnGenerated overload to raise Generated with this generator as sender.
Namespace Document
    Public MustInherit Class AbstractGenerator
        Implements IGenerator

        Private _exportType As ExportType
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity
        Private _designManager As Graphics.DesignManager
        Private _designDraw As UI.Forms.Control.Design.DesignDraw
        Private _project As Entity.ProjectEntity

        Public Overridable ReadOnly Property DocumentType As DocumentType Implements IGenerator.DocumentType
            Get
            End Get
        End Property

        Public Overridable ReadOnly Property PageType As PageType Implements IGenerator.PageType
            Get
            End Get
        End Property

        Public Property Settings As Midarel.Entity.Settings
            Set(value As Midarel.Entity.Settings)
                _settings = value
            End Set
            Get
                Return _settings
            End Get
        End Property

        Public Property Equipment As Midarel.Entity.EquipmentEntity
            Set(value As Midarel.Entity.EquipmentEntity)
                _equipment = value
            End Set
            Get
                Return _equipment
            End Get
        End Property

        Public Property DesignDraw As UI.Forms.Control.Design.DesignDraw
            Set(value As UI.Forms.Control.Design.DesignDraw)
                _designDraw = value
            End Set
            Get
                Return _designDraw
            End Get
        End Property

        Public Property Project As Entity.ProjectEntity
            Set(value As Entity.ProjectEntity)
                _project = value
            End Set
            Get
                Return _project
            End Get
        End Property

        Public Property History As Entity.HistoryEntity

        ''' <summary>
        ''' Stores the given objects as they are; any of them may be Nothing and nothing here checks
        ''' them, so a subclass's Generate sees whatever was passed.
        ''' </summary>
        Public Sub New(exportType As ExportType,
                       settings As Midarel.Entity.Settings,
                       equipment As Midarel.Entity.EquipmentEntity,
                       designDraw As UI.Forms.Control.Design.DesignDraw,
                       project As Entity.ProjectEntity)
            _exportType = exportType
            _settings = settings
            _equipment = equipment
            _designDraw = designDraw
            _project = project
        End Sub

        Public MustOverride Sub Generate(filePath As String) Implements IGenerator.Generate

        ''' <summary>
        ''' Handlers are kept in one multicast delegate. Subscribing the same handler twice makes it
        ''' run twice per raise, and each removal takes off one subscription.
        ''' </summary>
        Public Custom Event Generated As GeneratedEventHandler Implements IGenerator.Generated
            AddHandler(value As GeneratedEventHandler)
                _generated = DirectCast([Delegate].Combine(_generated, value), GeneratedEventHandler)
            End AddHandler
            RemoveHandler(value As GeneratedEventHandler)
                _generated = DirectCast([Delegate].Remove(_generated, value), GeneratedEventHandler)
            End RemoveHandler
            RaiseEvent(sender As Object, e As GeneratedEventArgs)
                ' With no subscribers the delegate is Nothing, so raising is skipped instead of
                ' throwing.
                If _generated IsNot Nothing Then
                    _generated(sender, e)
                End If
            End RaiseEvent
        End Event

        ''' <summary>
        ''' Backing delegate for Generated; it stays Nothing until the first handler is added and
        ''' becomes Nothing again once every handler is removed.
        ''' </summary>
        Private _generated As GeneratedEventHandler

        ''' <summary>
        ''' Convenience overload that wraps the output path in event arguments and raises through
        ''' the overridable overload below.
        ''' </summary>
        Protected Overridable Sub OnGenerated(filePath As String)
            OnGenerated(New GeneratedEventArgs(filePath))
        End Sub

        Protected Overridable Sub OnGenerated(e As GeneratedEventArgs)
            RaiseEvent Generated(Me, e)
        End Sub

    End Class

End Namespace
