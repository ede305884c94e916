Namespace Document
    ''' <summary>
    ''' ジェネレーターが出力したファイルを関連付けられたアプリケーションで開きます。
    ''' ファイル単位で開く場合は出力されるたびに、そうでない場合は Open で出力済みのファイルをまとめて開きます。
    ''' </summary>
    Public Class AutoOpener

        ''' <summary>
        ''' Every generated path is recorded in event order in both modes, so Open also starts files
        ''' that were already opened individually.
        ''' </summary>
        Private _files As New List(Of String)
        Private _isIndividual As Boolean

        Public Sub New(ByVal generator As IGenerator, ByVal isIndividual As Boolean)
            _isIndividual = isIndividual
            ' Files are collected only from Generated events raised after this constructor runs.
            AddHandler generator.Generated, AddressOf Generator_Generated
        End Sub

        Private Sub Generator_Generated(ByVal sender As Object, ByVal e As GeneratedEventArgs)
            ' The lock keeps additions made by the handler apart from the enumeration in Open.
            SyncLock _files
                _files.Add(e.FilePath)
            End SyncLock
            If _isIndividual Then
                Start(e.FilePath)
            End If
        End Sub

        ''' <summary>
        ''' 出力されたファイルを出力順に開きます。
        ''' </summary>
        Public Sub Open()
            SyncLock _files
                For Each file As String In _files
                    Start(file)
                Next
            End SyncLock
        End Sub

        Private Sub Start(ByVal file As String)
            ' Paths that no longer exist are skipped without error. Process.Start opens the file
            ' with its associated application.
            If Not IO.File.Exists(file) Then Return
            Try
                Process.Start(file)
            Catch ex As System.ComponentModel.Win32Exception
                ' 関連付けられたアプリケーションがないファイルは開きません。
            End Try
        End Sub
    End Class
End Namespace
