' Matches a target's optional criteria against an area, where each missing criterion accepts any
' value.
Namespace Entity

    '地域照合処理
    Public Class AreaMatcher
        Private Sub New()
            'インスタンス化不可
        End Sub

        '地域照合を行います。
        Public Shared Function IsMatch(ByVal target As IAreaMatchTarget, ByVal area As Area) As Boolean
            ' A Nothing frequency and an empty customer or vendor act as wildcards, but the unit
            ' must always be equal.
            If (Not target.Frequency Is Nothing AndAlso Not target.Frequency.Value = area.Frequency) _
                OrElse (Not String.IsNullOrEmpty(target.Customer) AndAlso Not target.Customer = area.Customer) _
                OrElse (Not String.IsNullOrEmpty(target.Vendor) AndAlso Not target.Vendor = area.Vendor) _
                OrElse Not target.Unit = area.Unit _
                Then Return False
            Return True
        End Function
    End Class
End Namespace
