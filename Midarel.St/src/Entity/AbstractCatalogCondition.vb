' Base for the filters that pick catalog rows: each subclass decides whether a CatalogData row and
' a CatalogCapacity entry fit its specification type, model type, frequency and model name.
Namespace Entity
    Public MustInherit Class AbstractCatalogCondition

        Protected Const AllWildCard As String = "*"

        Public Property SpecificationType As String
        Public Property ModelType As String

        ''' <summary>対象とする周波数を表す値を取得または設定します。</summary>
        Public Property Frequency As Double
        ''' <summary>対象とする能力の名称を取得または設定します。</summary>
        Public Property ModelName As String

        Public MustOverride Function IsMatch(ByVal catalogData As CatalogData) As Boolean

        Public MustOverride Function IsMatch(ByVal catalogCapacity As CatalogCapacity) As Boolean
    End Class
End Namespace
