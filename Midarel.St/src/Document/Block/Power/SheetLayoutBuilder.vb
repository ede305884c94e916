' Chooses which sheets of the power template are output. Every sheet except the one with ID
' "OtherModel" passes, and that one passes only when comparison to another model is allowed.
' BlockFactory applies it in LoadSheetLayout with the same flag that decides whether the
' other-model blocks are created.
Imports Midarel.St.Entity
Imports Midarel.Entity

Namespace Document.Block.Power

    Public Class SheetLayoutBuilder
        Inherits Document.Block.AbstractSheetLayoutBuilder

        Private Const OtherModelSheetID As String = "OtherModel"

        Private _allowCompareToOtherModel As Boolean

        Public Sub New(baseLayouts As IEnumerable(Of SheetLayoutEntity), settings As Settings, _
                       allowCompareToOtherModel As Boolean)
            MyBase.New(baseLayouts, settings)

            _allowCompareToOtherModel = allowCompareToOtherModel
        End Sub

        ''' <summary>
        ''' 指定されたレイアウトシートを出力対象とするかどうかを取得します。
        ''' </summary>
        ''' <param name="source">対象のシートレイアウト。</param>
        ''' <param name="settings">設定情報。</param>
        ''' <returns>指定されたレイアウトシートを出力対象とする場合 true。それ以外の場合 false。</returns>
        Protected Overrides Function IsOutputSheet(source As SheetLayoutEntity, settings As Settings) As Boolean
            ' Only an exact ID match with the constant is affected. For example, a sheet "Header"
            ' returns True regardless of the flag.
            If source.ID <> OtherModelSheetID Then
                Return True
            End If

            Return _allowCompareToOtherModel
        End Function

    End Class

End Namespace
