' Draws a column of attribute text lines for a connected unit, 10 units apart, downward from a
' given top-left point. Lines whose color is in a highlight list are spaced differently and
' enclosed in a drawn rectangle. Spacing and the rectangle's extent are both worked out in one
' pass over the lines.
Imports System.Collections.Generic
Imports System.Drawing
Imports Midarel.St.Entity
Imports Midarel.St.Graphics.Elements.Piping
Imports Midarel.St.Graphics.Strings
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements
    ''' <summary>
    '''   系統ツリーの属性情報を描画する機能を扱うクラスです。
    ''' </summary>
    Public Class InformationElement
        Inherits ST.Graphics.Elements.AbstractElement

        ''' <summary>
        '''   新しいインスタンスを、初期化します。
        ''' </summary>
        ''' <param name="baseGraphics">描画に使用するデバイスを表すST.Graphics.IDesignGraphicsインスタンスです。</param>
        Public Sub New(ByVal baseGraphics As ST.Graphics.IDesignGraphics)
            MyBase.New(baseGraphics)
        End Sub

        ''' <summary>
        '''   接続機器の属性情報を、描画する。※ 機器ユニットとは直交しない（混在する）文字列が配置される。
        ''' </summary>
        ''' <param name="infoPoint">属性情報１行目の左上座標を表すインスタンスです。</param>
        ''' <param name="fontSize">文字のサイズを表す値です。</param>
        ''' <remarks>機器位置でのシステムツリー描画時に呼び出される。</remarks>
        Public Sub Draw(ByVal infoPoint As Point, ByVal fontSize As Single, ByVal appearances As IEnumerable(Of StringAppearance))
            Dim currentHight As Integer = 0
            Dim previousBigger As Integer = 0
            Dim maximumStringsWidth As Integer = 0
            ' 属性点線枠の左上のY座標値の実寸（[mm] 10倍値で扱う）を表します。
            Dim frameTop As Nullable(Of Integer) = Nothing
            ' 属性点線枠の右下のY座標値の実寸（[mm] 10倍値で扱う）を表します。
            Dim frameBottom As Nullable(Of Integer) = Nothing

            ' Colors in this list mark highlighted lines. A highlighted line is pushed 5 down, and
            ' every plain line after any highlighted one is pushed 10 down.
            Dim biggerColors As New List(Of Color)

            For Each appearance As StringAppearance In appearances
                Dim intervalHight As Integer = If(biggerColors.Contains(appearance.ForeColor), 5, 0)

                intervalHight = If(previousBigger = 0 OrElse biggerColors.Contains(appearance.ForeColor), intervalHight, 10)

                Dim stringHight As Integer = infoPoint.Y + currentHight + intervalHight
                DrawText(String.Empty, appearance.Text, infoPoint.X, stringHight, fontSize, appearance.ForeColor, False, False, DesignDraw.ObjectHAlignments.Left)

                ' The extra gap is not added to the running height, so it shifts only its own line
                ' and the lines keep a 10-unit pitch.
                currentHight += 10
                previousBigger = intervalHight
                If biggerColors.Contains(appearance.ForeColor) Then
                    ' Text width is estimated as font size minus 1.5 per character: at size 9.5 a
                    ' 10-character line counts as 80.
                    maximumStringsWidth = Math.Max(maximumStringsWidth, CInt((fontSize - 1.5) * appearance.Text.Length))
                    If Not frameTop.HasValue Then frameTop = stringHight
                    If Not frameBottom.HasValue OrElse frameBottom.Value < (stringHight + 8) Then
                        frameBottom = stringHight + 8
                    End If
                End If
            Next

            If frameTop.HasValue Then
                If Not frameBottom.HasValue Then
                    Return
                End If
                ' The rectangle runs from 8 left of the text to the widest estimate, and from 16
                ' above the first highlighted line's Y down to the last highlighted line's Y.
                Dim clientArea As Rectangle = New Rectangle(infoPoint.X - 8, frameTop.Value - 16, maximumStringsWidth + 8, frameBottom.Value - frameTop.Value + 8)
                DrawLine(clientArea.Left, clientArea.Top, clientArea.Right, clientArea.Top)
                DrawLine(clientArea.Right, clientArea.Top, clientArea.Right, clientArea.Bottom)
                DrawLine(clientArea.Right, clientArea.Bottom, clientArea.Left, clientArea.Bottom)
                DrawLine(clientArea.Left, clientArea.Bottom, clientArea.Left, clientArea.Top)
            End If
        End Sub

    End Class
End Namespace
