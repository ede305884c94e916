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
        ' fits. For example, 10 goes to 9.5 and then 9. The loop has no floor, so text that
        ' never fits drives the size to zero, where Font raises an exception.
        Dim calculate As Single = defaultFontSize
        Do
            Dim len = TextRenderer.MeasureText(drawText, New Font("Arial", calculate))
            If maximumWidth >= len.Width Then
                Exit Do
            End If
            calculate -= 0.5F
        Loop

        Return calculate
    End Function

End Class
