' Copies recognized submittal documents from a working document directory to a chosen destination,
' asking a handler before replacing files of the same name. SubmittalExporter lists files with
' SubmittalFileRecognizer and raises OverwriteConfirming with an OverwriteConfirmingEventArgs
' whose Overwrite flag the handler sets. It then copies the remaining valid files while reporting
' progress and ends by raising SubmittalOperationCompleted with one entry per target file.
' SubmittalController supplies both events and marshals them through SynchronizingObject: the
' overwrite question blocks the worker until answered, while the completion notice is posted
' without waiting.
Imports Midarel.St.Controller
Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.Common.Util.FileUtils
Imports Midarel.Common.Util.StringUtils
Imports Midarel.Common.Util
Imports System.Threading

Namespace Submittal

    ''' <summary>
    ''' Overwrite starts False and is the only writable member, so with no handler, or one that
    ''' leaves it unset, same-name files are skipped.
    ''' </summary>
    Public Class OverwriteConfirmingEventArgs
        Inherits System.EventArgs

        Private _SourceDirectory As String
        Public ReadOnly Property SourceDirectory() As String
            Get
                Return Me._SourceDirectory
            End Get
        End Property

        Private _DestinationDirectory As String
        Public ReadOnly Property DestinationDirectory() As String
            Get
                Return Me._DestinationDirectory
            End Get
        End Property

        Private _SameNamesCount As Integer
        Public ReadOnly Property SameNamesCount() As Integer
            Get
                Return Me._SameNamesCount
            End Get
        End Property

        Private _Overwrite As Boolean
        Public Property Overwrite() As Boolean
            Get
                Return Me._Overwrite
            End Get
            Set(ByVal value As Boolean)
                Me._Overwrite = value
            End Set
        End Property

        Public Sub New(ByVal sourceDirectory As String, ByVal destinationDirectory As String, ByVal sameNamesCount As Integer)
            Me._SourceDirectory = sourceDirectory
            Me._DestinationDirectory = destinationDirectory
            Me._SameNamesCount = sameNamesCount
        End Sub

    End Class

    Public MustInherit Class SubmittalController
        Inherits AbstractController

        Private _overwriteConfirming As EventHandler(Of OverwriteConfirmingEventArgs)

        Private _submittalOperationCompleted As EventHandler(Of SubmittalOperationCompletedEventArgs)

        Public Custom Event OverwriteConfirming As EventHandler(Of OverwriteConfirmingEventArgs)
            AddHandler(ByVal value As EventHandler(Of OverwriteConfirmingEventArgs))
                Me._overwriteConfirming = DirectCast(System.Delegate.Combine(Me._overwriteConfirming, value), EventHandler(Of OverwriteConfirmingEventArgs))
            End AddHandler
            RemoveHandler(ByVal value As EventHandler(Of OverwriteConfirmingEventArgs))
                Me._overwriteConfirming = DirectCast(System.Delegate.Remove(Me._overwriteConfirming, value), EventHandler(Of OverwriteConfirmingEventArgs))
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As OverwriteConfirmingEventArgs)
                ' Copied to a local before the null test so the delegate cannot change between
                ' test and call.
                Dim handler As EventHandler(Of OverwriteConfirmingEventArgs) = Me._overwriteConfirming
                If handler IsNot Nothing Then
                    If MyBase.SynchronizingObject IsNot Nothing AndAlso MyBase.SynchronizingObject.InvokeRequired Then
                        ' Waits for the handler on the synchronizing thread because ExportCore
                        ' reads e.Overwrite right after raising this event; when no marshaling is
                        ' needed the handler runs on the calling thread.
                        MyBase.SynchronizingObject.BeginInvoke(handler, New Object() {sender, e}).AsyncWaitHandle.WaitOne()
                        Return
                    End If
                    handler.Invoke(Me, e)
                End If
            End RaiseEvent
        End Event

        Public Custom Event SubmittalOperationCompleted As EventHandler(Of SubmittalOperationCompletedEventArgs)
            AddHandler(ByVal value As EventHandler(Of SubmittalOperationCompletedEventArgs))
                Me._submittalOperationCompleted = DirectCast(System.Delegate.Combine(Me._submittalOperationCompleted, value), EventHandler(Of SubmittalOperationCompletedEventArgs))
            End AddHandler
            RemoveHandler(ByVal value As EventHandler(Of SubmittalOperationCompletedEventArgs))
                Me._submittalOperationCompleted = DirectCast(System.Delegate.Remove(Me._submittalOperationCompleted, value), EventHandler(Of SubmittalOperationCompletedEventArgs))
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As SubmittalOperationCompletedEventArgs)
                Dim handler As EventHandler(Of SubmittalOperationCompletedEventArgs) = Me._submittalOperationCompleted
                If handler IsNot Nothing Then
                    ' Completion is posted whenever a SynchronizingObject is set, even on its own
                    ' thread, and is not awaited, so handlers may run after ExportCore has
                    ' reported Finish.
                    If MyBase.SynchronizingObject IsNot Nothing Then
                        MyBase.SynchronizingObject.BeginInvoke(handler, New Object() {sender, e})
                        Return
                    End If
                    handler.Invoke(Me, e)
                End If
            End RaiseEvent
        End Event

        Protected Overridable Sub OnOverwriteConfirming(ByVal e As OverwriteConfirmingEventArgs)
            RaiseEvent OverwriteConfirming(Me, e)
        End Sub

        Protected Overridable Sub OnSubmittalOperationCompleted(ByVal e As SubmittalOperationCompletedEventArgs)
            RaiseEvent SubmittalOperationCompleted(Me, e)
        End Sub

    End Class

    Public Class SubmittalExporter
        Inherits SubmittalController

        Private ReadOnly documentDirectory As String

        Public Property UseNotificationViaEvent As Boolean

        Public Sub New()
            ' The default working directory is a docs folder under the local user application data
            ' path.
            Me.New(IO.Path.Combine(AppUtils.GetLocalUsersAppDataPath, "docs"))
        End Sub

        Public Sub New(ByVal documentDirectory As String)
            Me.documentDirectory = documentDirectory
            ' Failures are reported through ProcessState.Fail by default; set this to False to
            ' make Export rethrow instead.
            Me.UseNotificationViaEvent = True
        End Sub

#Region "Methods"

        Public Sub ExportAsync(ByVal destinationDirectory As String)
            ' Runs on a pool thread. With UseNotificationViaEvent False, an exception rethrown
            ' there has no caller to catch it, so it is reported through ProcessState.Fail.
            ThreadPool.QueueUserWorkItem(Sub(s)
                                             Try
                                                 ' A Nothing destination makes s.ToString throw,
                                                 ' which this Catch also reports as Fail.
                                                 Export(s.ToString)
                                             Catch ex As Exception
                                                 OnProcessStateChange(ProcessState.Fail, ex)
                                             End Try
                                         End Sub, destinationDirectory)
        End Sub

        Public Sub Export(ByVal destinationDirectory As String)
            ' Nothing settings makes ExportCore use the Recognize overload without settings.
            Me.ExportCore(destinationDirectory, Nothing)
        End Sub

        Public Sub Export(ByVal destinationDirectory As String, ByVal settings As Midarel.Entity.Settings)
            Me.ExportCore(destinationDirectory, settings)

        End Sub

        Private Sub ExportCore(ByVal destinationDirectory As String, ByVal settings As Midarel.Entity.Settings)

            Try

                ' Checked before Begin is reported, so a missing destination goes straight to the
                ' Catch.
                If Not IO.Directory.Exists(destinationDirectory) Then
                    Throw New IO.DirectoryNotFoundException(destinationDirectory & " が見つかりませんでした。")
                End If

                OnProcessStateChange(ProcessState.Begin, My.Resources.Resources.SubmittalExport_Progress)

                '作業用ディレクトリが無い場合、生成を行う。
                If Not IO.Directory.Exists(documentDirectory) Then
                    IO.Directory.CreateDirectory(documentDirectory)
                End If

                'ファイルの一覧を取得を行う。
                Dim sourceDocs() As SubmittalFileInfo

                If settings Is Nothing Then
                    sourceDocs = SubmittalFileRecognizer.Recognize(documentDirectory, True).ToArray
                Else
                    sourceDocs = SubmittalFileRecognizer.Recognize(documentDirectory, settings, True).ToArray
                End If

                '同名ファイル確認を行う。
                Dim lement = SubmittalFileRecognizer.Recognize(destinationDirectory, False) _
                              .Select(Function(doc) doc.FileName) _
                              .Intersect(sourceDocs.Select(Function(doc) doc.FileName), StringComparer.OrdinalIgnoreCase).ToArray

                ' lement holds the destination names that also appear among the source names,
                ' ignoring case; e.g. source A.pdf and b.pdf against destination a.PDF give one
                ' match, so SameNamesCount is 1 and, without Overwrite, A.pdf is dropped from
                ' targetDocs.
                Dim targetDocs = sourceDocs

                If lement.Any Then

                    ' The source directory reported is the working document directory.
                    Dim e As New OverwriteConfirmingEventArgs(documentDirectory, destinationDirectory, lement.Length)

                    OnOverwriteConfirming(e)

                    If e.Overwrite = False Then
                        '上書きを行わない場合は同名ファイルを除く
                        targetDocs = (From doc In sourceDocs Where lement.Contains(doc.FileName, StringComparer.OrdinalIgnoreCase) = False).ToArray
                    End If

                End If

                Dim copiedFiles As New List(Of SubmittalFileInfo)

                For i As Integer = 0 To targetDocs.Length - 1

                    Dim doc = targetDocs(i)

                    ' Documents with any InvalidReason are not copied and get no pause or progress
                    ' message, but are still returned with their reason; so with three targets and
                    ' the second invalid, progress reads 1/3 then 3/3.
                    If Not doc.InvalidReason = InvalidReason.None Then
                        '無効の理由がOK出ない場合（認識可能でない場合）
                        copiedFiles.Add(doc)
                        Continue For
                    End If

                    '説明：0.5秒スリープさせることで、上書き確認に対するユーザーの操作を待機する
                    Thread.Sleep(500)

                    ' The total is the count of target files, so skipped same-name files are not
                    ' counted in it.
                    OnProcessStateChange(ProcessState.Perform, String.Format("{0} {1}/{2}", My.Resources.Resources.SubmittalExport_Progress, i + 1, targetDocs.Length))

                    ' The destination name comes from FilePath, and an existing file there is
                    ' replaced because the overwrite argument is True.
                    Dim destinationPath As String = IO.Path.Combine(destinationDirectory, IO.Path.GetFileName(doc.FilePath))
                    Try
                        IO.File.Copy(doc.FilePath, destinationPath, True)
                        copiedFiles.Add(doc)
                    Catch ex As IO.IOException
                        ' A failed copy does not stop the loop; the file is returned as a new
                        ' SubmittalFileInfo from its path with IOError for I/O failures and Other
                        ' for any other exception.
                        Dim targetDoc As New SubmittalFileInfo(doc.FilePath, InvalidReason.IOError)
                        copiedFiles.Add(targetDoc)
                    Catch ex As Exception
                        Dim targetDoc As New SubmittalFileInfo(doc.FilePath, InvalidReason.Other)
                        copiedFiles.Add(targetDoc)
                    End Try

                Next

                ' copiedFiles has one entry per targetDocs item in the same order, whether copied,
                ' invalid or failed.
                OnSubmittalOperationCompleted(New SubmittalOperationCompletedEventArgs(copiedFiles))

                OnProcessStateChange(ProcessState.Finish)

            Catch ex As Exception

                ' With event notification off, the exception is rethrown with its stack intact and
                ' no Fail state is reported here.
                If UseNotificationViaEvent = False Then
                    Throw
                End If

                OnProcessStateChange(ProcessState.Fail, ex)

            End Try

        End Sub

#End Region

    End Class

End Namespace
