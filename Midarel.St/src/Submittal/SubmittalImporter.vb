' Copies recognized document PDFs from a chosen directory into the local documents folder,
' reporting progress, overwrite confirmation and completion through the inherited On methods.
' Import first lists the source and destination files and asks once about name clashes. It then
' copies file by file, turning each outcome into a SubmittalFileInfo whose InvalidReason records
' success or the kind of failure. Finally it hands all results to the completion event.
Imports VALRIVIA.Framework.UI.Forms
Imports VALRIVIA.Framework.UI.Forms.Control
Imports VALRIVIA.Framework.Util
Imports VALRIVIA.Framework.Util.AppUtils
Imports Midarel.Common.Util.AppUtils


Namespace Submittal
''' <summary>
''' ドキュメントファイルを社内共有ドキュメントフォルダに取り込む機能を表すクラス。
''' </summary>
Public Class SubmittalImporter
    Inherits SubmittalController


    ''' <summary>
    ''' 社内共有ドキュメントフォルダのフルパス
    ''' </summary>
    Private ReadOnly documentDirectory As String


    Public Sub New()
        Me.New(IO.Path.Combine(GetLocalUsersAppDataPath(), "docs"))
    End Sub

    ''' <summary>
    ''' 使用するドキュメントフォルダを指定して、<see cref="SubmittalImporter"/>を初期化する。
    ''' </summary>
    ''' <param name="documentDirectory">社内共有ドキュメントフォルダのフルパス</param>
    Public Sub New(ByVal documentDirectory As String)
        Me.documentDirectory = documentDirectory
    End Sub

    Public Sub ImportAsync(ByVal sourceDirectory As String)
        ' Import runs on a thread-pool thread, so every event it raises arrives on that thread,
        ' not on the caller's.
        Threading.ThreadPool.QueueUserWorkItem(Sub(s) Import(s.ToString), sourceDirectory)
    End Sub

    ''' <summary>
    ''' 指定されたディレクトリからドキュメントファイルを認識し、取り込みを行う。
    ''' </summary>
    ''' <param name="sourceDirectory">検索するディレクトリ</param>
    Public Sub Import(ByVal sourceDirectory As String)

        ' Every failure, including a missing source directory, is reported as
        ' ProcessState.Exception rather than thrown to the caller.
        Try
            If Not IO.Directory.Exists(sourceDirectory) Then
                Throw New IO.DirectoryNotFoundException(sourceDirectory & " が見つかりませんでした。")
            End If

            OnProcessStateChange(ProcessState.StartCommand, My.Resources.SubmittalImport_Progress)


            ' 未作成なら、ドキュメントフォルダを作成する
            If Not IO.Directory.Exists(Me.documentDirectory) Then
                IO.Directory.CreateDirectory(Me.documentDirectory)
            End If


            ' 検索する
            Dim sourceFiles As SubmittalFileInfo() = SubmittalFileRecognizer.Recognize(sourceDirectory, False).ToArray
            ' Both lists include invalid files, and names are compared case-insensitively, so
            ' "a_01.pdf" in the source clashes with "A_01.PDF" already in the folder.
            Dim duplicatedNames As String() = SubmittalFileRecognizer.Recognize(Me.documentDirectory, False).Select( _
                Function(doc) doc.FileName).Intersect(sourceFiles.Select(Function(doc) doc.FileName), StringComparer.OrdinalIgnoreCase).ToArray

            Dim filesTobeCopied As SubmittalFileInfo() = sourceFiles


            If duplicatedNames.Any Then
                Dim e As New OverwriteConfirmingEventArgs(sourceDirectory, Me.documentDirectory, duplicatedNames.Length)
                OnOverwriteConfirming(e)

                ' Declining the overwrite removes every clashing file from the batch, and
                ' accepting keeps them all; there is no per-file choice.
                If Not e.Overwrite Then
                    filesTobeCopied = sourceFiles.Where(Function(doc) Not duplicatedNames.Contains(doc.FileName, StringComparer.OrdinalIgnoreCase)).ToArray
                End If
            End If


            ' コピーする
            Dim imported As New List(Of SubmittalFileInfo)

            For i As Integer = 0 To filesTobeCopied.Length - 1
                Dim sourceFile As SubmittalFileInfo = filesTobeCopied(i)
                ' Files with a bad name or an unknown capacity pass into the result as failures
                ' without being copied and without a progress report.
                If Not (sourceFile.InvalidReason = InvalidReason.None) Then
                    ' コピー対象のファイル名が無効ならば、すぐに処理対象も無効と判定し結果に含める
                    imported.Add(sourceFile)
                    Continue For
                End If

                ' ユーザインターフェースに現在の進捗を反映する
                Threading.Thread.Sleep(500)
                ' The counter counts over every file in the batch, invalid ones included; with 5
                ' files where the second is invalid, the reports read 1/5, 3/5, 4/5, 5/5.
                OnProcessStateChange(ProcessState.ExecuteCommand, String.Format( _
                                              "{0} {1}/{2}", My.Resources.SubmittalImport_Progress, i + 1, filesTobeCopied.Length))

                ' <sourceFile>が取り込み対象ならコピーする
                Dim destination As String = IO.Path.Combine(Me.documentDirectory, IO.Path.GetFileName(sourceFile.FilePath))
                Try
                    ' An existing file is overwritten, and the recorded info keeps the source
                    ' path, not the destination.
                    IO.File.Copy(sourceFile.FilePath, destination, True)
                    imported.Add(sourceFile)

                Catch ex As IO.IOException
                    Dim invalidDoc As New SubmittalFileInfo(sourceFile.FilePath, InvalidReason.IOError)
                    imported.Add(invalidDoc)

                Catch ex As Exception
                    ' Exceptions not derived from IOException, such as access denial, are recorded
                    ' as Other.
                    Dim invalidFile As New SubmittalFileInfo(sourceFile.FilePath, InvalidReason.Other)
                    imported.Add(invalidFile)
                End Try
            Next


            ' 取り込み完了時のイベントを発行する
            OnSubmittalOperationCompleted(New SubmittalOperationCompletedEventArgs(imported))
            ' The completion event is raised before the state returns to Idle.
            OnProcessStateChange(ProcessState.Idle)

        Catch ex As Exception
            OnProcessStateChange(ProcessState.Exception, ex)
        End Try

    End Sub
End Class
End Namespace
