' Queries an OutdoorSettingCollection for its distinct wiring-system names and their count, a name
' no outdoor unit uses yet, and whether any unit type reports IsFlex.
Imports Midarel.Entity

Public Module OutdoorSettingCollectionExtensions

    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetWiringSystemNames(ByVal self As OutdoorSettingCollection) As IEnumerable(Of String)
        ' OutdoorSettingCollectionから配線系統一覧を作成して返す
        Return (From outdoor As OutdoorSetting In self _
                Select outdoor.WiringSystem _
                ).Distinct()
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetWiringSystemCount(ByVal self As OutdoorSettingCollection) As Integer
        Return self.GetWiringSystemNames().Count()
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetUniqueWiringSystemName(ByVal self As OutdoorSettingCollection, ByVal sourceName As String) As String
        Dim newWiringSystemName As String = sourceName
        ' Keeps applying IncrementString until no outdoor uses the candidate; sourceName itself is
        ' returned if it is already free.
        Do While self.Any(Function(o) o.WiringSystem = newWiringSystemName)
            newWiringSystemName = VALRIVIA.Framework.Util.StringUtils.IncrementString(newWiringSystemName)
        Loop
        Return newWiringSystemName
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function ContainsFlex(ByVal self As OutdoorSettingCollection) As Boolean
        For Each outdoor As OutdoorSetting In self
            If outdoor.UnitType.IsFlex() Then
                Return True
            End If
        Next
        Return False
    End Function

End Module
