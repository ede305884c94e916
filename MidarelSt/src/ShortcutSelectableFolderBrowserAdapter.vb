' Wraps a ShortcutSelectableFolderBrowserDialog behind IFolderBrowserAdapter. The selected path
' and ShowDialog pass straight through to one dialog instance that lives as long as the adapter.
Imports System.Windows.Forms

Public Class ShortcutSelectableFolderBrowserAdapter
    Implements IFolderBrowserAdapter

    ''' <summary>
    ''' Created with the adapter and reused for every ShowDialog call, so SelectedPath persists
    ''' between calls until the adapter is disposed.
    ''' </summary>
    Private _dialog As New ShortcutSelectableFolderBrowserDialog()

    Public Property SelectedPath As String Implements IFolderBrowserAdapter.SelectedPath
        Get
            Return _dialog.SelectedPath
        End Get
        Set(ByVal value As String)
            _dialog.SelectedPath = value
        End Set
    End Property

    Public Function ShowDialog(ByVal owner As IWin32Window) As DialogResult Implements IFolderBrowserAdapter.ShowDialog
        Return _dialog.ShowDialog(owner)
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 检测冗余的调用

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag makes repeated Dispose calls release the dialog only once.
        If Not Me.disposedValue Then
            ' The dialog is a managed object, so it is disposed only when called from the public
            ' Dispose, not from a finalizer.
            If disposing Then
                _dialog.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 不要更改此代码。请将清理代码放入上面的 Dispose(disposing As Boolean) 中。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
