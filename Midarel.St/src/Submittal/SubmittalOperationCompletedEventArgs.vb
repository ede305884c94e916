' Splits the results of a document folder operation into successes and failures. Successes are
' files whose InvalidReason is None, and failures are files whose InvalidReason converts to True
' as a Boolean, that is, is nonzero.
Namespace Submittal
''' <summary>
''' ドキュメントフォルダの操作が完了した際に発行されるイベントの情報を表すクラス。
''' </summary>
Public Class SubmittalOperationCompletedEventArgs
    Inherits EventArgs


    Private _Successes As IEnumerable(Of SubmittalFileInfo)
    Private _Failures As IEnumerable(Of SubmittalFileInfo)


    ''' <summary>
    ''' 操作対象のすべてのドキュメントリストを設定して、
    ''' <see cref="SubmittalOperationCompletedEventArgs"/>を初期化する。
    ''' </summary>
    ''' <param name="fileInfoCollection">操作対象のドキュメントリスト</param>
    Public Sub New(ByVal fileInfoCollection As IEnumerable(Of SubmittalFileInfo))
        ' Copying to an array first means a deferred input, such as one that creates new
        ' SubmittalFileInfo objects, is evaluated once, and both lists hold the same instances.
        Dim fileInfoArray As SubmittalFileInfo() = fileInfoCollection.ToArray

        Me._Successes = fileInfoArray.Where(Function(file) file.InvalidReason = InvalidReason.None)
        Me._Failures = fileInfoArray.Where(Function(file) file.InvalidReason)
    End Sub


    ''' <summary>
    ''' 操作が成功したドキュメントリストを取得する。
    ''' </summary>
    ''' <value>操作が成功したドキュメントリスト</value>
    Public ReadOnly Property Successes As IEnumerable(Of SubmittalFileInfo)
        Get
            Return Me._Successes
        End Get
    End Property

    ''' <summary>
    ''' 操作が失敗したドキュメントリストを取得する。
    ''' </summary>
    ''' <value>操作が失敗したドキュメントリスト</value>
    Public ReadOnly Property Failures As IEnumerable(Of SubmittalFileInfo)
        Get
            Return Me._Failures
        End Get
    End Property


End Class
End Namespace
