' Removes every item whose SupportType is in targets and whose DrawOutdoorUnitNo equals outdoorNo.
Imports Midarel.St.Entity
Imports Midarel.St.Extensions

Public Module FSUnitSettingCollectionExtensions

    <System.Runtime.CompilerServices.Extension()> _
    Public Sub RemoveBySupportTarget(ByVal this As Midarel.Entity.FSUnitSettingCollection, targets As IEnumerable(Of FSUnitSupportType), outdoorNo As Integer)

        Dim removeCount = 0
        For i = 0 To this.Count - 1

            ' The loop bound is fixed at the start, so i - removeCount maps an original position
            ' into the shrunk list; after index 0 is removed, i = 1 reads index 0.
            Dim item = this(i - removeCount)

            If targets.Any(Function(t) t.Equals(item.SupportType())) Then
                If item.DrawOutdoorUnitNo = outdoorNo Then
                    this.RemoveAt(i - removeCount)
                    removeCount = removeCount + 1
                End If
            End If

        Next

    End Sub

End Module
