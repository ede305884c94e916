' Pairs a cooling and a heating equation for indoor units with the conditions under which they
' apply: a model type, a capacity rank regex and an indoor selection mode. IndoorFormulaCollection
' calls IsMatch on each entry in turn and uses the first one that applies.
Imports VALRIVIA.Framework.Excel
Imports VALRIVIA.Framework.Excel.SerializeAttribute
Imports VALRIVIA.Framework.Expression
Imports VALRIVIA.Framework.Expression.Equation
Imports System.Text.RegularExpressions

Namespace Entity

  ''' <summary>
  ''' 室内機の計算式を保持する
  ''' </summary>
  Public Class IndoorFormula

    <System.Xml.Serialization.XmlAttribute()> _
    Public Property Type As ModelTypes = ModelTypes.All

    ''' <summary>Capacity Rank Id のパターン</summary>
    <System.Xml.Serialization.XmlAttribute()> _
    Public Property RankPattern As String = ""

    ''' <summary>室内機選定モード(こもれび)</summary>
    Public Property IndoorSelectionMode As Midarel.IndoorSelectionMode = Midarel.IndoorSelectionMode.AllType

    Public Property Cooling As AbstractEquation

    Public Property Heating As AbstractEquation

    ''' <summary>
    ''' 指定されたモデルタイプ、CapacityRankIdに該当するかどうか返す
    ''' </summary>
    ''' <param name="modelType"></param>
    ''' <param name="indoorSelectionMode"></param>
    ''' <returns></returns>
    Public Function IsMatch(modelType As ModelTypes, capacityRank As String, indoorSelectionMode As Midarel.IndoorSelectionMode) As Boolean
      ' Only an entry with both Type All and mode AllType is a catch-all. An entry with Type All
      ' and a specific mode goes on to the full check, where Type must equal the requested model
      ' type.
      If Type = ModelTypes.All AndAlso Me.IndoorSelectionMode = Midarel.IndoorSelectionMode.AllType Then Return True
      ' All three conditions must hold. The rank pattern is an unanchored regex, so a partial
      ' match within the rank string is enough.
      Return Type = modelType AndAlso Regex.IsMatch(capacityRank, RankPattern, RegexOptions.Compiled Or RegexOptions.CultureInvariant) AndAlso Me.IndoorSelectionMode = indoorSelectionMode
    End Function

  End Class


End Namespace
