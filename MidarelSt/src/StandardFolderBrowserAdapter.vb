Imports System.Windows.Forms.FolderBrowserDialog

''' <summary>
''' Wraps FolderBrowserDialog behind IFolderBrowserAdapter. Each instance owns one dialog for its
''' whole life, so callers must call Dispose when done.
''' </summary>
Public Class StandardFolderBrowserAdapter
Implements IFolderBrowserAdapter

    Private _dialog As FolderBrowserDialog

#Region " Constructors "

    Public Sub New()
        Me._dialog = New FolderBrowserDialog
    End Sub

#End Region '
#Region " Properties "

    Public Property SelectedPath() As String Implements IFolderBrowserAdapter.SelectedPath
        Get
            Return Me._dialog.SelectedPath
        End Get
        Set(ByVal value As String)
            Me._dialog.SelectedPath = value
        End Set
    End Property

#End Region '
#Region " Methods "

    Public Function ShowDialog(ByVal owner As Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult Implements IFolderBrowserAdapter.ShowDialog
        Return Me._dialog.ShowDialog(owner)
    End Function

#End Region '
#Region " IDisposable Members "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only the first Dispose call does any work. If that first call passes False, the flag is
        ' still set and the dialog is never disposed later.
        If Not Me.disposedValue Then
            If disposing Then
                Me._dialog.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IFolderBrowserAdapter.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region '
End Class
