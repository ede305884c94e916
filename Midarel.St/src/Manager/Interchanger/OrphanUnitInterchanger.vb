' Drops joint and FS unit settings that do not lead back through their parent keys to an outdoor
' unit. FixParameter filters both lists with IsInLine. IsInLine follows DrawParentKey upward
' through the joint and FS unit lists of the same settings until it reaches a key starting with
' "O" or the chain breaks.
Namespace Manager.Interchanger
Public Class OrphanUnitInterchanger : Inherits AbstractInterchanger

    Public Sub New(baseinterchanger As Interchanger.IInterchanger)
        MyBase.New(baseinterchanger)
    End Sub

    Protected Overrides Sub FixParameter(settings As Midarel.Entity.Settings)
        '繋がっていない連結を削除
        settings.JointSettings.RemoveIf(Function(j) Not IsInLine(j, settings))
        ' FS units are checked against the joint list as already pruned above. A removed joint
        ' could not reach an outdoor unit, so anything under it fails either way.
        settings.FSUnitSettings.RemoveIf(Function(fs) Not IsInLine(fs, settings))
    End Sub

    ''' <summary>
    ''' 繋がっているユニットか判定
    ''' </summary>
    ''' <param name="unit"></param>
    ''' <param name="settings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsInLine(unit As Object, settings As Midarel.Entity.Settings) As Boolean

        '返戻用
        Dim ret As Boolean

        'drawKey又はdrawParentKeyが空の場合、False
        If String.IsNullOrEmpty(unit.DrawKey) OrElse String.IsNullOrEmpty(unit.DrawParentKey) Then
            ret = False
            Return ret
        Else
            'DrawParentKeyによって条件分岐
            Select Case unit.DrawParentKey(0)
                ' An outdoor parent ends the walk with True without being looked up in
                ' OutdoorSettings.
                Case "O"c
                    '室外ユニット(OutdoorSetting)の場合、設定履歴内に存在し、繋がっているのでTrue
                    ret = True
                Case "J"c
                    'ジョイントユニット(JointSetting)の場合、設定履歴内に存在するか
                    Dim joint = settings.JointSettings.FirstOrDefault(Function(j) j.DrawKey = unit.DrawParentKey)
                    If joint Is Nothing Then
                        '存在しなかった場合、False
                        ret = False
                    Else
                        '存在した場合、再帰
                        ret = IsInLine(joint, settings)
                    End If
                Case "F"c
                    'FSユニット(FSUnitSetting)の場合、設定履歴内に存在するか
                    Dim fsUnit = settings.FSUnitSettings.FirstOrDefault(Function(fs) fs.DrawKey = unit.DrawParentKey)
                    If fsUnit Is Nothing Then
                        '存在しなかった場合、False
                        ret = False
                    Else
                        '存在した場合、再帰
                        ret = IsInLine(fsUnit, settings)
                    End If
                Case Else
                    ' Any other first letter throws, which stops the whole fix instead of dropping
                    ' just this unit.
                    Throw New InvalidOperationException(String.Format("ユニット {0} に指定できない親 {1} が設定されています。", unit.DrawKey, unit.DrawParentKey))
            End Select
        End If

        Return ret
    End Function

End Class
End Namespace
