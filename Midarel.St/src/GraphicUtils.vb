Public Class GraphicUtils

    ''' <summary>
    ''' 印字しようとしている文言の枠幅から、文字のFontサイズを返却する
    ''' </summary>
    ''' <param name="drawText">文字</param>
    ''' <param name="maximumWidth">印字範囲の最大幅</param>
    ''' <param name="defaultFontSize">調整前のFontサイズ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CalculateFitFontSize(ByVal drawText As String, ByVal maximumWidth As Single, ByVal defaultFontSize As Single) As Single
        ' Starts at defaultFontSize and steps down by 0.5, measured in Arial, until the text
        ' fits. For example, 10 goes to 9.5 and then 9. The loop stops once the size is 0.5
        ' or less, so text that never fits returns that last positive size.
        Dim calculate As Single = defaultFontSize
        Do
            Dim len As Size
            Using measureFont As New Font("Arial", calculate)
                len = TextRenderer.MeasureText(drawText, measureFont)
            End Using
            If maximumWidth >= len.Width OrElse calculate <= 0.5F Then
                Exit Do
            End If
            calculate -= 0.5F
        Loop

        Return calculate
    End Function

End Class
