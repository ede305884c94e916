' Writes a list of coloured text lines at a given point and attaches the owning unit's search tag
' to each line. Lines are stacked 10 apart. Lines whose colour is in chillColors are shifted and
' grouped: their vertical extent and an estimated width are collected, and a four-sided frame is
' drawn around them after the loop. The unit may be Nothing, in which case no tags are attached to
' the text or the frame.
Imports Midarel.St.Controller
Imports Midarel.St.Entity
Imports System.Drawing
Imports Midarel.St.Graphics.Strings
Imports Midarel.St.UI
Imports Midarel.St.UI.Forms
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements.Piping
    Public Class InformationElement
        Inherits AbstractPipingElement

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="baseGraphics">描画オブジェクト</param>
        ''' <param name="map">空間管理オブジェクト</param>
        ''' <param name="allowPageBreak">改ページ対応ならTrue, そうでなければ False を指定してください。</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal baseGraphics As IDesignGraphics, _
                       ByVal map As MapRepository, ByVal allowPageBreak As Boolean)
            MyBase.New(baseGraphics, map, allowPageBreak)
        End Sub

        Public Sub Draw(ByVal unit As DrawItemEntity, ByVal infoPoint As Point _
                        , ByVal fontSize As Single, ByVal appearances As IEnumerable(Of StringAppearance))
            Dim y As Integer = 0
            Dim before As Integer = 0
            Dim lengthMax As Integer = 0
            Dim chillWaterTop As Integer? = Nothing
            Dim chillWaterBottom As Integer? = Nothing

            Dim chillColors As New List(Of Color)
            ' The tag is built once and reused for every line. With page breaks off it is the
            ' shared empty list, and with no unit it is Nothing.
            Dim tagValue As IEnumerable(Of KeyValuePair(Of String, Object)) = If(unit IsNot Nothing, Me.CreateTagForSearch(unit), Nothing)

            For Each appearance As StringAppearance In appearances

                ' A line whose colour is in chillColors is moved down 5. A line with another
                ' colour that follows a shifted line is moved down 10, and any other line is not
                ' moved.
                Dim changeColor As Integer = If(chillColors.Contains(appearance.ForeColor), 5, 0)
                changeColor = If((before <> 0 AndAlso (chillColors.Contains(appearance.ForeColor) = False)), 10, changeColor)

                ' The shift applies only to the current line and does not add up. With no shifted
                ' lines, three appearances land at Y, Y + 10 and Y + 20.
                Dim newY As Integer = infoPoint.Y + y + changeColor

                Me.DrawText(String.Empty, appearance.Text, infoPoint.X,
                            newY, fontSize, appearance.ForeColor, False, False,
                            DesignDraw.ObjectHAlignments.Left, tagValue)

                If (unit IsNot Nothing) Then
                    Me.SetTagForSearch(unit)
                End If

                y += 10

                before = changeColor

                If (chillColors.Contains(appearance.ForeColor)) Then
                    ' The width estimate is (fontSize - 1.5) per character. A 10-character line at
                    ' size 7 gives 55, and the widest such line wins.
                    lengthMax = Math.Max(lengthMax, CInt((fontSize - 1.5) * appearance.Text.Length))
                    ' Top is taken from the first grouped line, and bottom is the lowest grouped
                    ' line plus 8.
                    If (chillWaterTop Is Nothing) Then
                        chillWaterTop = newY
                    End If

                    If (chillWaterBottom Is Nothing OrElse
                        chillWaterBottom.Value < newY + 8) Then
                        chillWaterBottom = newY + 8
                    End If
                End If
            Next

            If (chillWaterTop IsNot Nothing AndAlso chillWaterBottom IsNot Nothing) Then
                ' The frame starts 8 left of the text and 16 above the first grouped line; it is
                ' lengthMax + 8 wide and extends 8 past the measured bottom.
                Dim drawRect As New Rectangle(infoPoint.X - 8, chillWaterTop.Value - 16 _
                                              , lengthMax + 8, chillWaterBottom.Value - chillWaterTop.Value + 8)

                ' The four sides are drawn clockwise as separate lines, so each side can carry the
                ' unit's search tag.
                Me.DrawInformationLine(drawRect.Left, drawRect.Top,
                                       drawRect.Right, drawRect.Top, unit)
                Me.DrawInformationLine(drawRect.Right, drawRect.Top,
                                       drawRect.Right, drawRect.Bottom, unit)
                Me.DrawInformationLine(drawRect.Right, drawRect.Bottom,
                                       drawRect.Left, drawRect.Bottom, unit)
                Me.DrawInformationLine(drawRect.Left, drawRect.Bottom,
                                       drawRect.Left, drawRect.Top, unit)
            End If
        End Sub

        Private Sub DrawInformationLine(ByVal x1 As Integer, ByVal y1 As Integer,
                                        ByVal x2 As Integer, ByVal y2 As Integer, ByVal unit As DrawItemEntity)
            Me.DrawLine(x1, y1, x2, y2)
            If (unit IsNot Nothing) Then
                Me.SetTagForSearch(unit)
            End If
        End Sub
    End Class
End Namespace
