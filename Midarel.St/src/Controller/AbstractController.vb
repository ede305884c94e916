' Base for controllers that report process state and progress to listeners through two events.
' Each overload family fills in defaults and funnels into one method per event that raises it with
' the built event args. When SynchronizingObject is set, the handler delegate is queued with
' BeginInvoke on that object, so handlers run on its thread and the raise returns without waiting.
' Otherwise handlers run synchronously on the caller's thread. With no subscribers, nothing
' happens.
Imports VALRIVIA.Framework.UI.Forms.Control
Namespace Controller
    Public MustInherit Class AbstractController
        'Framework3.5から、メインスレッドの作成したオブジェクトをバックグラウンドスレッドから解放しようとすると、
        '例外が発生するようになったため、
        '解放を行うか否かを設定できるようにインターフェイスを追加
        Public Property SynchronizingObject() As System.ComponentModel.ISynchronizeInvoke

        Public Event ProcessStateChanged As ProcessStateChangedEventHandler
        Public Event ProgressChanged As ProgressChangedEventHandler

#Region " ProcessStateChanged "
        Protected Overridable Sub OnProcessStateChange(ByVal state As ProcessState)
            OnProcessStateChange(state, String.Empty)
        End Sub

        Protected Overridable Sub OnProcessStateChange(ByVal state As ProcessState, ByVal message As String)
            OnProcessStateChange(New ProcessStateChangedEventArgs(state, message))
        End Sub

        Protected Overridable Sub OnProcessStateChange(ByVal state As ProcessState, ByVal ex As Exception)
            OnProcessStateChange(New ProcessStateChangedEventArgs(state, ex))
        End Sub

        Protected Overridable Sub OnProcessStateChange(ByVal state As ProcessState, ByVal message As String, ByVal ex As Exception)
            OnProcessStateChange(New ProcessStateChangedEventArgs(state, message, ex))
        End Sub

        Protected Overridable Sub OnProcessStateChange(ByVal e As ProcessStateChangedEventArgs)
            ' ProcessStateChangedEvent is the hidden delegate field that VB creates for the event;
            ' it is Nothing when no handler is attached, and returning early keeps BeginInvoke
            ' from getting Nothing.
            If ProcessStateChangedEvent Is Nothing Then Return
            If Me.SynchronizingObject IsNot Nothing Then
                ' The object array supplies the sender and the args in the order the handler
                ' signature expects.
                Me.SynchronizingObject.BeginInvoke(ProcessStateChangedEvent, New Object() {Me, e})
            Else
                RaiseEvent ProcessStateChanged(Me, e)
            End If
        End Sub
#End Region

#Region " ProgressChanged "
        ''' <summary>
        ''' A percentage without a message reports an empty string.
        ''' </summary>
        Protected Overridable Sub OnProgressChange(ByVal percentage As Integer)
            OnProgressChange(percentage, String.Empty)
        End Sub

        Protected Overridable Sub OnProgressChange(ByVal percentage As Integer, ByVal message As String)
            OnProgressChange(New ProgressChangedEventArgs(percentage, message))
        End Sub

        Protected Overridable Sub OnProgressChange(ByVal e As ProgressChangedEventArgs)
            If ProgressChangedEvent Is Nothing Then Return
            If Me.SynchronizingObject IsNot Nothing Then
                Me.SynchronizingObject.BeginInvoke(ProgressChangedEvent, New Object() {Me, e})
            Else
                RaiseEvent ProgressChanged(Me, e)
            End If
        End Sub
#End Region

    End Class
End Namespace
