Imports VALRIVIA.Framework.Data

Namespace Entity

    ''' <summary>
    ''' 配管情報
    ''' </summary>
    Public Class PipeInfoEntity

        ''' <summary>
        ''' 主管出力計
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TotalMainPower As Decimal
    End Class
End Namespace
