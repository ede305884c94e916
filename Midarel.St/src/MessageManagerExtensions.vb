' Adds deferred and repeated message display to MessageManager. Each BeginShow overload finds the
' manager's owning form through reflection on its private _owner field and posts a matching Show
' call through that form's BeginInvoke, so the message appears later on the form's UI thread
' rather than inside the caller. ShowMultipleMessage instead calls Show directly once per message
' ID.
Option Strict On

Imports VALRIVIA.Framework.UI.Forms.Control
Imports System.Reflection
Imports System.Runtime.CompilerServices

''' <summary> MessageManagerの機能拡張。 </summary>
Public Module MessageManagerExtensions

    <Extension()>
    Public Sub BeginShow(ByVal messageManager As MessageManager, ByVal no As Integer)

        Dim owner As Form = GetOwner(messageManager)
        ' BeginInvoke queues the delegate and returns at once; Show runs when the form's message
        ' loop processes it, after the current handler finishes. The form's window handle must
        ' exist for BeginInvoke to succeed.
        owner.BeginInvoke(New Action(Of MessageManager, Integer)(Sub(manager, n) manager.Show(n)), messageManager, no)

    End Sub

    <Extension()>
    Public Sub BeginShow(ByVal messageManager As MessageManager, ByVal no As Integer, ByVal buttons As MessageBoxButtons)

        Dim owner As Form = GetOwner(messageManager)
        owner.BeginInvoke( _
            New Action(Of MessageManager, Integer, MessageBoxButtons)(Sub(manager, n, b) manager.Show(n, b)), _
            messageManager, no, buttons)

    End Sub

    <Extension()>
    Public Sub BeginShow(ByVal messageManager As MessageManager, ByVal no As Integer, ByVal buttons As MessageBoxButtons, _
                         ByVal icon As MessageBoxIcon)

        Dim owner As Form = GetOwner(messageManager)
        owner.BeginInvoke( _
            New Action(Of MessageManager, Integer, MessageBoxButtons, MessageBoxIcon)(Sub(manager, n, b, ic) manager.Show(n, b, ic)), _
            messageManager, no, buttons, icon)

    End Sub

    <Extension()>
    Public Sub BeginShow(ByVal messageManager As MessageManager, ByVal no As Integer, ByVal buttons As MessageBoxButtons, _
                         ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton)

        Dim owner As Form = GetOwner(messageManager)
        owner.BeginInvoke( _
            New Action(Of MessageManager, Integer, MessageBoxButtons, MessageBoxIcon, MessageBoxDefaultButton) _
            (Sub(manager, n, b, ic, d) manager.Show(n, b, ic, d)), _
            messageManager, no, buttons, icon, defaultButton)


    End Sub

    ''' <summary>
    ''' FieldInfo cached on first use and shared by every later call, whatever MessageManager
    ''' instance is passed.
    ''' </summary>
    Private _ownerFieldInfo As FieldInfo

    Private Function GetOwner(ByVal messageManager As MessageManager) As Form

        If _ownerFieldInfo Is Nothing Then
            ' Throws InvalidOperationException when the runtime type has no non-public instance
            ' field named _owner.
            _ownerFieldInfo = messageManager.GetType().GetField("_owner", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.GetField)
            If _ownerFieldInfo Is Nothing Then
                Throw New InvalidOperationException()
            End If
        End If
        Return DirectCast(_ownerFieldInfo.GetValue(messageManager), Form)

    End Function

    ''' <summary>
    ''' 複数回のメッセージ表示を行うためのメソッド
    ''' </summary>
    <Extension()>
    Public Sub ShowMultipleMessage(ByVal messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager, _
                                   ByVal messageIDs As IEnumerable(Of MessageID), ByVal button As MessageBoxButtons, ByVal icon As MessageBoxIcon)

        For Each messageID As MessageID In messageIDs
            ' Every ID is shown with the same buttons and icon, in enumeration order; the results
            ' of Show are ignored.
            messageManager.Show(messageID, button, icon)
        Next

    End Sub

End Module
