''' <summary>
''' 内景図メインのWindowを示す列挙型
''' </summary>
''' <remarks></remarks>
Public Enum WizardWindowRole
    ''' <summary>
    ''' 未設定の場合
    ''' </summary>
    ''' <remarks></remarks>
    None
    ''' <summary>
    ''' 室内リストWindowを示す
    ''' </summary>
    ''' <remarks></remarks>
    IndoorList
    ''' <summary>
    ''' 結線Windowを示す
    ''' </summary>
    ''' <remarks></remarks>
    UnitConnection
    ''' <summary>
    ''' 結線図Windowを示す
    ''' </summary>
    ''' <remarks></remarks>
    UnitConnectionDraw
    ''' <summary>
    ''' BMS設定Windowを示す
    ''' </summary>
    ''' <remarks></remarks>
    BmsSetting
    ''' <summary>
    ''' 印刷と仕入と表Windowを示す
    ''' </summary>
    ''' <remarks></remarks>
    PrintAndCheck
End Enum

''' <summary>
''' 内景系のWindowの遷移を行います。
''' </summary>
''' <remarks></remarks>
Public Class WizardNavigator
    ''' <summary>
    ''' 指定されたWindowを生成します。
    ''' </summary>
    ''' <param name="windowRole">生成するWindowを示す列挙型</param>
    ''' <param name="currentWindow">生成元のWindow</param>
    ''' <returns></returns>
    ''' <exception cref="System.ArgumentException">無効な列挙値が渡された場合スローします。</exception>
    ''' <remarks></remarks>
    Public Shared Function GetNextWindow(windowRole As WizardWindowRole, currentWindow As WizardWindow) As WizardWindow
        ' CreateWindow throws ArgumentException for None or any unlisted role before currentWindow
        ' is read, so an invalid role leaves the current window's state untouched.
        Dim nextWindow As WizardWindow = CreateWindow(windowRole)
        '移動先に状態を引き継ぐ
        nextWindow.Parameter = currentWindow.Parameter
        nextWindow.CurrentHistory = currentWindow.CurrentHistory
        nextWindow.IsSaved = currentWindow.IsSaved
        ' IsChanged is carried over here, but the creation path in SetBackWindow copies only
        ' Parameter, CurrentHistory and IsSaved.
        nextWindow.IsChanged = currentWindow.IsChanged
        Return nextWindow
    End Function

    ''' <summary>
    ''' ウィンドウを生成する
    ''' </summary>
    ''' <param name="windowRole">ウィンドウ種別</param>
    ''' <returns>生成したウィンドウ</returns>
    ''' <remarks></remarks>
    Private Shared Function CreateWindow(windowRole As WizardWindowRole) As WizardWindow
        ' Each role maps to one concrete window class, and this must match RoleToType case for
        ' case, because SetBackWindow searches for an existing window of the RoleToType type
        ' before it falls back to this function.
        Select Case windowRole
            Case WizardWindowRole.IndoorList
                Return New IndoorListWindow
            Case WizardWindowRole.UnitConnection
                Return New UnitConnectionWindow
            Case WizardWindowRole.UnitConnectionDraw
                Return New UnitConnectionDrawWindow
            Case WizardWindowRole.BmsSetting
                Return New BmsSettingDialog
            Case WizardWindowRole.PrintAndCheck
                Return New PrintAndCheckWindow
            Case Else
                Throw New ArgumentException("指定された種別は対象ではありません", "windowRole")
        End Select
    End Function

    ''' <summary>
    ''' 前ページへ移動する
    ''' </summary>
    ''' <param name="windowRole">移動先の種別</param>
    ''' <param name="currentWindow">移動元のウィンドウ</param>
    ''' <remarks></remarks>
    Public Shared Sub SetBackWindow(windowRole As WizardWindowRole, currentWindow As WizardWindow)
        ' This stays Nothing unless a window of the target type already sits in the owner chain,
        ' in which case that window is reused instead of a new one being created.
        Dim nextWindow As BaseWindow = Nothing
        Dim nextType As Type = RoleToType(windowRole)

        '生成されるウィンドウの親ウィンドウが所有する子孫ウィンドウを閉じる
        Dim parentWindow As Form = CType(currentWindow, Form).Owner
        Dim closeTarget As New List(Of Form)
        ' For example, if C is owned by B, B by A and A by MainWindow, and the target is A's type,
        ' then B is queued and A is reused. If no owner matches, the walk stops at the window
        ' directly under MainWindow.
        While True

            ' The comparison uses the full type name, so only the exact class matches and a
            ' derived class does not.
            If String.Equals(parentWindow.GetType().FullName, nextType.FullName) Then
                'System.BmsSettingDialogを除きMainWindowより上位のウィンドウは開いていないため不要
                nextWindow = CType(parentWindow, BaseWindow)
                Exit While
            End If

            ' The window owned by MainWindow is never queued for closing; it becomes the owner of
            ' a newly created window instead.
            If TypeOf parentWindow.Owner Is MainWindow Then
                Exit While
            End If

            Dim ownerChild As Form = parentWindow
            parentWindow = parentWindow.Owner
            CType(ownerChild, BaseWindow).IsReturnTop = True
            ownerChild.Owner = Nothing '閉じた際にMainWindowも閉じるため
            closeTarget.Add(ownerChild)
        End While

        If nextWindow Is Nothing Then
            ' A new window is created only when the walk found no match, and parentWindow is then
            ' the window directly under MainWindow.
            nextWindow = CreateWindow(windowRole)
            nextWindow.Parameter = currentWindow.Parameter
            nextWindow.CurrentHistory = currentWindow.CurrentHistory
            nextWindow.IsSaved = currentWindow.IsSaved
            nextWindow.Owner = parentWindow
        End If

        '所有する先を切り替える
        CType(currentWindow, Form).Owner = nextWindow

        ' Queued windows are closed and disposed in the order they were found, starting from the
        ' nearest owner of the current window.
        For Each item As Form In closeTarget
            item.Close()
            item.Dispose()
        Next item
    End Sub

    ''' <summary>
    ''' 指定された型を返します。
    ''' </summary>
    ''' <remarks>
    ''' 無効な値の場合ArgumentException。
    ''' </remarks>
    Private Shared Function RoleToType(windowRole As WizardWindowRole) As Type
        ' This mapping must stay identical to CreateWindow, otherwise SetBackWindow would search
        ' for one type but create another.
        Select Case windowRole
            Case WizardWindowRole.IndoorList
                Return GetType(IndoorListWindow)
            Case WizardWindowRole.UnitConnection
                Return GetType(UnitConnectionWindow)
            Case WizardWindowRole.UnitConnectionDraw
                Return GetType(UnitConnectionDrawWindow)
            Case WizardWindowRole.BmsSetting
                Return GetType(BmsSettingDialog)
            Case WizardWindowRole.PrintAndCheck
                Return GetType(PrintAndCheckWindow)
            Case Else
                Throw New ArgumentException("指定された種別は対象ではありません", "windowRole")
        End Select
    End Function

End Class
