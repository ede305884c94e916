' Runs document export and print-viewer creation on background threads through delegate
' BeginInvoke. Each outcome is reported through the inherited OnProcessStateChange, as Completed
' or as Error with the exception. The End methods are passed as completion callbacks, so they run
' on the worker thread once the work ends, and EndInvoke there rethrows any exception raised by
' the work. When a printable collection has been built, PrintViewerCreated is raised, going
' through SynchronizingObject when one is set.
Imports System.Runtime.Remoting.Messaging
Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.UI.Forms.Control.Design

Namespace Controller
    ''' <summary> 帳票クラス作成後イベントのイベントデータを表します。 </summary>
    Public Class PrintViewerCreatedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Holds the printables produced by PrintViewerFactory and is set once, in the constructor.
        ''' </summary>
        Private _printableCollection As IEnumerable(Of Document.IPrintable)

        Public ReadOnly Property PrintableCollection As IEnumerable(Of Document.IPrintable)
            Get
                Return _printableCollection
            End Get
        End Property

        Public Sub New(printableCollection As IEnumerable(Of Document.IPrintable))
            _printableCollection = printableCollection
        End Sub
    End Class


    ''' <summary> 帳票クラス作成後イベントを表します。 </summary>
    Public Delegate Sub PrintViewerCreatedEventHandler(sender As Object, e As PrintViewerCreatedEventArgs)


    ''' <summary> 帳票処理を制御します。 </summary>
    Public Class DocumentControoler
        Inherits AbstractController

        ''' <summary>
        ''' Backing multicast delegate for PrintViewerCreated. OnPrintViewerCreated calls it
        ''' directly rather than through RaiseEvent, so that it can route the call through
        ''' SynchronizingObject.
        ''' </summary>
        Private _printViewerCreated As PrintViewerCreatedEventHandler

        Public Custom Event PrintViewerCreated As PrintViewerCreatedEventHandler
            AddHandler(value As PrintViewerCreatedEventHandler)
                ' Delegate.Combine treats Nothing as empty, and Remove yields Nothing once the
                ' last handler is gone, which is why both raising paths test for Nothing.
                _printViewerCreated = DirectCast([Delegate].Combine(_printViewerCreated, value), PrintViewerCreatedEventHandler)
            End AddHandler

            RemoveHandler(value As PrintViewerCreatedEventHandler)
                _printViewerCreated = DirectCast([Delegate].Remove(_printViewerCreated, value), PrintViewerCreatedEventHandler)
            End RemoveHandler

            RaiseEvent(sender As Object, e As PrintViewerCreatedEventArgs)
                If _printViewerCreated IsNot Nothing Then
                    _printViewerCreated.Invoke(sender, e)
                End If
            End RaiseEvent
        End Event

#Region "Exportメソッド"
        Public Function BeginExport(filePath As String, generator As Document.IGenerator) As IAsyncResult
            ' Returns at once. Export runs on a thread-pool thread, and EndExport is invoked as
            ' the completion callback with no async state.
            Return New ExportCallback(AddressOf Export).BeginInvoke(filePath, generator, AddressOf EndExport, Nothing)
        End Function

        Private Delegate Sub ExportCallback(filePath As String, manager As Document.IGenerator)

        Public Sub EndExport(ar As IAsyncResult)
            Try
                ' The cast expects the IAsyncResult returned by BeginExport. EndInvoke rethrows
                ' any exception from generator.Generate, so that exception is reported as Error.
                CType(CType(ar, AsyncResult).AsyncDelegate, ExportCallback).EndInvoke(ar)

                OnProcessStateChange(ProcessState.Completed)
            Catch ex As Exception
                OnProcessStateChange(ProcessState.Error, ex)
            End Try
        End Sub

        Private Sub Export(filePath As String, generator As Document.IGenerator)
            generator.Generate(filePath)
        End Sub
#End Region

#Region "Importメソッド未使用"
        Public Function BeginImport(filePath As String, manager As Document.IGenerator) As IAsyncResult
            Return New ImportCallback(AddressOf Import).BeginInvoke(filePath, manager, AddressOf EndImport, Nothing)
        End Function

        Private Delegate Sub ImportCallback(filePath As String, manager As Document.IGenerator)

        Public Sub EndImport(ar As IAsyncResult)
            CType(CType(ar, AsyncResult).AsyncDelegate, ImportCallback).EndInvoke(ar)
        End Sub

        Private Sub Import(filePath As String, manager As Document.IGenerator)

        End Sub
#End Region

#Region "CreatePrintViewerメソッド"
        Public Function BeginCreatePrintViewer(exportPattern As IEnumerable(Of Entity.OutputPatternEntity), settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity, designDraw As DesignDraw, project As Entity.ProjectEntity, history As Entity.HistoryEntity) As IAsyncResult
            ' Follows the same pattern as export: CreatePrintViewer runs on a pool thread, and
            ' EndCreatePrintViewer receives its result.
            Return New CreatePrintViewerCallback(AddressOf CreatePrintViewer).BeginInvoke(exportPattern, settings, equipment, designDraw, project, history, AddressOf EndCreatePrintViewer, Nothing)
        End Function

        Private Delegate Function CreatePrintViewerCallback(exportPattern As IEnumerable(Of Entity.OutputPatternEntity), settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity, designDraw As DesignDraw, project As Entity.ProjectEntity, history As Entity.HistoryEntity) As IEnumerable(Of Document.IPrintable)

        Private Sub EndCreatePrintViewer(ar As IAsyncResult)
            Try
                Dim printableCollection As IEnumerable(Of Document.IPrintable) = CType(CType(ar, AsyncResult).AsyncDelegate, CreatePrintViewerCallback).EndInvoke(ar)
                ' Completed is signalled before handlers receive the collection. An exception
                ' thrown by a handler is also caught below and reported as Error.
                OnProcessStateChange(ProcessState.Completed)
                OnPrintViewerCreated(printableCollection)
            Catch ex As Exception
                OnProcessStateChange(ProcessState.Error, ex)
            End Try
        End Sub

        Private Function CreatePrintViewer(exportPattern As IEnumerable(Of Entity.OutputPatternEntity), settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity, designDraw As DesignDraw, project As Entity.ProjectEntity, history As Entity.HistoryEntity) As IEnumerable(Of Document.IPrintable)
            ' A fresh factory is created for each call; the given settings, equipment and drawing
            ' are read on the worker thread.
            Dim factory As New Document.PrintViewerFactory()
            Return factory.Create(exportPattern, settings, equipment, designDraw, project, history)
        End Function

        Private Sub OnPrintViewerCreated(printableCollection As IEnumerable(Of Document.IPrintable))
            ' With no subscribers, no event data is built.
            If _printViewerCreated Is Nothing Then
                Return
            End If

            Dim e As New PrintViewerCreatedEventArgs(printableCollection)
            ' Without a SynchronizingObject, handlers run directly on the worker thread. Otherwise
            ' the call is handed to its Invoke, with sender and event data as the arguments.
            If MyBase.SynchronizingObject Is Nothing Then
                _printViewerCreated(Me, e)
            Else
                MyBase.SynchronizingObject.Invoke(_printViewerCreated, New Object() {Me, e})
            End If
        End Sub
#End Region

    End Class
End Namespace
