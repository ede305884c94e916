' Filters catalog rows for outdoor units. Besides the type checks, a row's duct and PMV-kit flags
' must agree with this condition's whenever both sides state one. A capacity entry must then pass
' the frequency, customer, combination and name checks in that order, and the first failure ends
' the test.
Imports System.Text.RegularExpressions

Namespace Entity
    Public Class OutdoorCatalogCondition
        Inherits AbstractCatalogCondition

        Public Property Customer As String
        Public Property Combination As String

        Public Property WithDucted As Boolean?
        Public Property WithPmvKit As Boolean?


        Public Overrides Function IsMatch(ByVal catalogData As CatalogData) As Boolean

            Return catalogData.SpecificationType = Me.SpecificationType AndAlso catalogData.ModelType = Me.ModelType AndAlso
                Me.IsWithDuctedMatch(catalogData.WithDucted) AndAlso
                Me.IsWithPmvKitMatch(catalogData.WithPmvKit)

        End Function

        Public Overrides Function IsMatch(ByVal catalogCapacity As CatalogCapacity) As Boolean

            '周波数がnullでないとき、一致していない場合、対象外
            If Not catalogCapacity.Frequency Is Nothing AndAlso
                catalogCapacity.Frequency.Value <> Me.Frequency Then
                '周波数が一致していないとき false
                Return False
            End If

            ' Customer is compared as plain text, with "*" on the entry meaning any customer.
            If catalogCapacity.Customer <> "*" AndAlso catalogCapacity.Customer <> Me.Customer Then
                Return False
            End If

            ' The entry's Combination is the pattern and this condition's Combination the input;
            ' the match is unanchored, so a pattern "A1" also accepts "XA12".
            If catalogCapacity.Combination <> "*" AndAlso
                Not Regex.IsMatch(Me.Combination, catalogCapacity.Combination) Then
                Return False
            End If

            Return catalogCapacity.Name = AllWildCard OrElse
                Regex.IsMatch(Me.ModelName, catalogCapacity.Name)

        End Function

        Private Function IsWithDuctedMatch(ByVal targetWithDucted As Boolean?) As Boolean
            ' Nothing on either side means no requirement, so the flag is ignored.
            If Me.WithDucted Is Nothing OrElse targetWithDucted Is Nothing Then Return True
            Return targetWithDucted.Value = Me.WithDucted.Value
        End Function
        Private Function IsWithPmvKitMatch(ByVal targetWithPmvKit As Boolean?) As Boolean
            If Me.WithPmvKit Is Nothing OrElse targetWithPmvKit Is Nothing Then Return True
            Return targetWithPmvKit.Value = Me.WithPmvKit.Value
        End Function

    End Class
End Namespace
