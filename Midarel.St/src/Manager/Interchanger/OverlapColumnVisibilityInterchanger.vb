' Removes duplicate column indexes from the image output options by handing
' settings.OptionSetting.Output to OverlapColumnVisibilityInterchangerHelper. The helper
' deduplicates the system, indoor and outdoor column visibility collections in place, with no
' other changes to settings.
Namespace Manager.Interchanger
Public Class OverlapColumnVisibilityInterchanger : Inherits AbstractInterchanger

#Region "Constructors"

    ''' <summary>
    ''' 新しいインスタンスを生成します。
    ''' </summary>
    ''' <param name="baseinterchanger">安全なインターチェンジ実行中である場合に IInterchanger。</param>
    Public Sub New(baseinterchanger As IInterchanger)
        MyBase.New(baseinterchanger)
    End Sub

#End Region

#Region "methods"

    ''' <summary>
    ''' 設定履歴のイメージ出力オプションの列でインデックスの重複する列があった場合は、その重複を解消します。
    ''' </summary>
    ''' <param name="settings">インターチェンジ対象の設定オブジェクト。</param>
    Protected Overrides Sub FixParameter(settings As Midarel.Entity.Settings)
        OverlapColumnVisibilityInterchangerHelper.RemoveOverlapColumns(settings.OptionSetting.Output)
    End Sub

#End Region

End Class
End Namespace
