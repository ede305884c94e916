''' <summary>
''' Shows a modal dialog that runs a caller-supplied action once the form is on screen, then closes
''' itself when process-state reports arrive. ShowDialog stores the action, and the Shown handler
''' queues it on the form's message loop. ProcessStateChanged puts the reported message in the
''' label, or ends the dialog with OK on Done and Cancel on Failed.
''' </summary>
Public Class ProgressDialog
    Private _action As System.Windows.Forms.MethodInvoker
#Region " Properties "
    <System.ComponentModel.Browsable(False)> _
    Public Property Message() As String
        Get
            Return ProcessLabel.Text
        End Get
        Set(ByVal Value As String)
            ProcessLabel.Text = Value
        End Set
    End Property
#End Region
#Region " Event Handling Methods "
    Private Sub ProgressDialog_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Try
            If _action Is Nothing = False Then
                ' Refresh paints the label before the action runs, and BeginInvoke lets Shown
                ' return first, so the dialog is visible while the action runs.
                Me.Refresh()
                Me.BeginInvoke(_action)
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Public Sub ProcessStateChanged(ByVal sender As Object, ByVal e As VALRIVIA.Framework.UI.Forms.Control.ProcessStateChangedEventArgs)
        Try
            Select Case e.State
                Case VALRIVIA.Framework.UI.Forms.Control.ProcessState.Start
                    Message = e.Message
                Case VALRIVIA.Framework.UI.Forms.Control.ProcessState.Exeute
                    Message = e.Message
                Case VALRIVIA.Framework.UI.Forms.Control.ProcessState.Failed
                    Common.Trace.Write(e.Exception)
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Me.Close()
                Case VALRIVIA.Framework.UI.Forms.Control.ProcessState.Done
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
            End Select
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region
    Public Overloads Function ShowDialog(ByVal owner As System.Windows.Forms.IWin32Window, ByVal action As System.Windows.Forms.MethodInvoker) As System.Windows.Forms.DialogResult
        ' Must be set before showing, because the Shown handler reads it.
        _action = action
        Return MyBase.ShowDialog(owner)
    End Function
End Class
