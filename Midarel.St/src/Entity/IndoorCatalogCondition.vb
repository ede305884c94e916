' Filters catalog rows for indoor units. A row fits when its specification and model types both
' equal this condition's. A capacity entry fits when its frequency is unset or equal and its name
' is "*" or a pattern found in ModelName.
Imports System.Text.RegularExpressions

Namespace Entity
    Public Class IndoorCatalogCondition
        Inherits AbstractCatalogCondition

        Public Sub New()
            MyBase.New()
            '計算条件保持クラスから取得する
        End Sub

        Public Overrides Function IsMatch(ByVal catalogData As CatalogData) As Boolean

            Return catalogData.SpecificationType = Me.SpecificationType AndAlso catalogData.ModelType = Me.ModelType

        End Function

        Public Overrides Function IsMatch(ByVal catalogCapacity As CatalogCapacity) As Boolean

            '周波数がnullでないとき、一致していない場合、対象外
            If Not catalogCapacity.Frequency Is Nothing AndAlso
            catalogCapacity.Frequency.Value <> Me.Frequency Then
                '周波数が一致していないとき false
                Return False
            End If

            Return catalogCapacity.Name = AllWildCard OrElse
                Regex.IsMatch(Me.ModelName, catalogCapacity.Name)

        End Function

    End Class
End Namespace
