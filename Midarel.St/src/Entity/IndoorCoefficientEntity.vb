' Holds a set of coefficients tagged with a model type and a capacity rank pattern, and tells
' callers whether the entry applies to a given model type and rank. An entry whose Type is All
' applies to everything; otherwise both the type and the rank pattern must match.
Imports System.Text.RegularExpressions

Namespace Entity

  Public Class IndoorCoefficientEntity

    Private _coefficients As New CoefficientCollection

    ''' <summary>Model Type</summary>
    <System.Xml.Serialization.XmlAttribute()> _
    Public Property Type As ModelTypes = ModelTypes.All

    ''' <summary>Capacity Rank Id のパターン</summary>
    <System.Xml.Serialization.XmlAttribute()> _
    Public Property RankPattern As String = ""

    <System.Xml.Serialization.XmlArrayItem("Coefficient", GetType(CoefficientEntity))> _
    Public ReadOnly Property Coefficients As CoefficientCollection
      Get
        Return _coefficients
      End Get
    End Property

    ''' <summary>
    ''' 指定された型が一致するかどうか返す
    ''' </summary>
    ''' <param name="modelType"></param>
    ''' <returns></returns>
    Public Function IsMatch(modelType As ModelTypes, capacityRank As String) As Boolean
      If Type = ModelTypes.All Then Return True
      ' RankPattern is used as an unanchored regular expression, so "1" also matches rank "10",
      ' and the default empty pattern matches any rank.
      Return Type = modelType AndAlso Regex.IsMatch(capacityRank, RankPattern, RegexOptions.Compiled Or RegexOptions.CultureInvariant)
    End Function

  End Class


End Namespace
