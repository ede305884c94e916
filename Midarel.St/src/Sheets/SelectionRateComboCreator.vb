' Builds a read-only combo editor listing selection rates in steps of 5. The range comes from an
' OutdoorDetails built on a clone of the given outdoor setting, the stored settings and the
' equipment. Before the range is read, the connected indoor list is loaded from the given setting.
Imports GrapeCity.Win.ElTabelle
Imports Midarel.Entity
Imports Midarel.Common
Imports Midarel.St.UI.Forms.Control.SettingSheet

Namespace Sheets
Public Class SelectionRateComboCreator

    ''' <summary>最小風量比下限(80%)</summary>
    Private Const FreshAirMinimumRate As Integer = 80
    ''' <summary>最小風量比上限(100%)</summary>
    Private Const FreshAirMaximumRate As Integer = 100

    Private _settings As Midarel.Entity.Settings
    Private _equipment As EquipmentEntity


    Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As EquipmentEntity)
        _settings = settings
        _equipment = equipment
    End Sub

    Public Function Create(ByVal outdoorSetting As Midarel.Entity.OutdoorSetting) As Editors.SuperiorComboEditor
        ' SortOrder None keeps the items in the order the loop adds them, from low to high.
        Dim combo As New Editors.SuperiorComboEditor() With {
            .Editable = False,
            .SortOrder = System.Windows.Forms.SortOrder.None,
            .ValueAsIndex = False
        }
        Dim outdoor As Midarel.Entity.OutdoorSetting = outdoorSetting.Clone

        Dim outDoorDetails As New St.Entity.OutdoorDetails(outdoor, _settings, _equipment)

        ' Refills ConnectedIndoorNo from the passed setting before MinSelection and MaxSelection
        ' are read in the loop header.
        outDoorDetails.ConnectedIndoorNo.Clear()
        outDoorDetails.ConnectedIndoorNo.AddRange(outdoorSetting.ConnectedIndoor)

        ' With a minimum of 50 and a maximum of 130, the loop adds 50, 55 and so on up to 130. If
        ' the gap is not a multiple of 5, the last item falls below the maximum. If the minimum is
        ' above the maximum, the combo is empty.
        For i As Double = outDoorDetails.MinSelection To outDoorDetails.MaxSelection Step 5

            Dim item As New Editors.ComboItem

            item.Content = i.ToString
            item.Value = i
            combo.Items.Add(item)

        Next

        Return combo
    End Function

End Class
End Namespace
