Imports Midarel.Entity

''' <summary>
''' 名前空間::Midarel.St.Document.Builder
''' </summary>
''' <remarks></remarks>
Namespace Document.Builder

    ''' <summary>
    ''' シートレイアウト生成クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SheetLayoutBuilder
        Inherits Block.AbstractSheetLayoutBuilder

        ''' <summary>
        ''' ネットワークシートの識別文字列（フォームID）
        ''' </summary>
        ''' <remarks></remarks>
        Private Const NetworkSheetID As String = "Network"

        ''' <summary>
        ''' 新しいインスタンスを生成
        ''' </summary>
        ''' <param name="baseLayouts">シートのEnumerable</param>
        ''' <param name="settings">設定情報</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal baseLayouts As IEnumerable(Of Entity.SheetLayoutEntity), ByVal settings As Settings)
            MyBase.New(baseLayouts, settings)
        End Sub

        ''' <summary>
        ''' 指定されたシートレイアウトが出力対象かどうかを返します。
        ''' </summary>
        ''' <param name="source">出力対象の可否の情報の元になるレイアウト情報</param>
        ''' <param name="settings">設定情報</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Overrides Function IsOutputSheet(ByVal source As Entity.SheetLayoutEntity, settings As Settings) As Boolean
            ' Sheets are matched by exact layout ID. Only the network sheet has a condition.
            Select Case source.ID
                    '応用機能が設定されている場合、ネットワークシートのみ出力
                Case NetworkSheetID
                    ' The network sheet is output only when the central controller setting asks
                    ' for system objects.
                    Return settings.CentralControllerSetting.IsOutputSystemObject
                Case Else
                    ' All other sheets are always output.
                    Return True
            End Select
        End Function
    End Class
End Namespace
