' Ties a coefficient set to a capacity name pattern and a high capacity mode flag, so a collection
' can pick coefficients by condition.
Imports System.Text.RegularExpressions

Namespace Entity
  ''' <summary>
  ''' 条件によって異なる係数を参照出来る様にする為
  ''' </summary>
  Public Class ProximatePair

    Protected Const AllWildCard As String = "*"

    Private _capacityName As String
    Private _capacityNameMatch As Regex

    <System.Xml.Serialization.XmlAttribute()> _
    Public Property CapacityName As String
      Set(value As String)
        If _capacityName <> value Then
          _capacityName = value
          ' The wildcard "*" is not a valid regex on its own, so it clears the cached regex
          ' instead of being compiled.
          If value <> AllWildCard Then _
                  _capacityNameMatch = New Regex(value, RegexOptions.IgnoreCase Or RegexOptions.Compiled) Else _capacityNameMatch = Nothing
        End If
      End Set
      Get
        Return _capacityName
      End Get
    End Property
    <System.Xml.Serialization.XmlAttribute()> _
    Public Property HighCapacityMode As Boolean

    Public Property Proximate As ProximateEntity = New ProximateEntity

    Public Function IsMatch(capacityName As String, useHighCapacityMode As Boolean) As Boolean
      ' A wildcard pair matches regardless of HighCapacityMode.
      If _capacityName = AllWildCard Then Return True
      ' Any other pair needs both a case-insensitive, unanchored name match and an equal mode
      ' flag.
      Return _capacityNameMatch IsNot Nothing AndAlso _capacityNameMatch.IsMatch(capacityName) AndAlso HighCapacityMode = useHighCapacityMode
    End Function

  End Class

End Namespace
