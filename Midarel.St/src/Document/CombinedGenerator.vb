' Runs a list of generators in sequence as if they were one, handing each the same output path and
' forcing a garbage collection after each one. Its Generated event is forwarded to the inner
' generators, so subscribers hear from each of them with whatever sender that generator passes.
Namespace Document
    Public Class CombinedGenerator
        Implements IGenerator

        Private _managerCollection As New List(Of IGenerator)

        Public ReadOnly Property Generators As List(Of IGenerator)
            Get
                Return _managerCollection
            End Get
        End Property

        Private _generated As GeneratedEventHandler
        ''' <summary>
        ''' Subscribing keeps only the latest handler and attaches it to each generator already in
        ''' the list at that moment; generators added to Generators later are not attached.
        ''' Unsubscribing detaches the given handler from each listed generator.
        ''' </summary>
        Public Custom Event Generated As GeneratedEventHandler Implements IGenerator.Generated
            AddHandler(value As GeneratedEventHandler)
                _generated = value
                For Each manager As IGenerator In _managerCollection
                    AddHandler manager.Generated, _generated
                Next
            End AddHandler
            RemoveHandler(value As GeneratedEventHandler)
                _generated = value
                For Each manager As IGenerator In _managerCollection
                    RemoveHandler manager.Generated, _generated
                Next
            End RemoveHandler
            RaiseEvent(sender As Object, e As GeneratedEventArgs)
                If _generated IsNot Nothing Then
                    _generated(sender, e)
                End If
            End RaiseEvent
        End Event

        Public Sub Generate(filePath As String) Implements IGenerator.Generate
            ' Runs in list order. An exception from one generator ends the loop, so the generators
            ' after it do not run.
            For Each manager As IGenerator In _managerCollection
                manager.Generate(filePath)
                System.GC.Collect()
            Next
        End Sub

        Public ReadOnly Property DocumentType As DocumentType Implements IGenerator.DocumentType
            Get
            End Get
        End Property

        Public ReadOnly Property PageType As PageType Implements IGenerator.PageType
            Get
            End Get
        End Property
    End Class
End Namespace
