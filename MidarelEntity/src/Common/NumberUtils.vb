Namespace Global.Midarel.Common.Util

    ''' <summary>
    ''' 数値の操作を行います。
    ''' </summary>
    Public NotInheritable Class NumberUtils

        Private Sub New()
        End Sub

        ''' <summary>
        ''' 値を minimum 以上 maximum 以下に収めます。
        ''' </summary>
        Public Shared Function Saturate(Of T As IComparable(Of T))(ByVal value As T, ByVal minimum As T, ByVal maximum As T) As T
            If value.CompareTo(minimum) < 0 Then Return minimum
            If value.CompareTo(maximum) > 0 Then Return maximum
            Return value
        End Function

    End Class

End Namespace
