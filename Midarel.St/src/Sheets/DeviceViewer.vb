' Shows one column per outdoor unit, with fixed rows for refrigerant number, system type, name,
' outdoor and indoor counts, joint counts for sizes 2, 4 and 8, and additional refrigerant.
' SetValue sets MaxColumns to the outdoor count plus one, leaving column 0 free, and fills columns
' 1 to N in the order of Settings.OutdoorSettings. Each system-type cell gets a combo editor
' listing the unit types usable with the equipment.
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.Manager
Imports Midarel.St.Calculater
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Imports Midarel.St.Extensions

Namespace Sheets

    Public Class DeviceViewer
        Inherits AbstractSheets

        Private _equipment As EquipmentEntity

        Public Sub New(ByVal sheets As SettingSheet, ByVal settings As Settings, ByVal equipment As EquipmentEntity)
            MyBase.New(sheets, settings)
            _equipment = equipment
        End Sub

        Public Sub SetValue()
            Try
                Sheets.BeginUpdate()
                ' One extra column because data columns start at 1. For example, three outdoor
                ' units give MaxColumns 4, filled in columns 1, 2 and 3.
                Sheets.MaxColumns = Settings.OutdoorSettings.Count + 1

                For index As Integer = 0 To Settings.OutdoorSettings.Count - 1
                    SetDeviceColumn(index)
                Next

                ' Runs inside the update block, after all columns are filled, so widths fit the
                ' final content.
                Autofit()
            Finally
                Sheets.EndUpdate()
            End Try
        End Sub

        Private Sub SetDeviceColumn(ByVal index As Integer)
            ' Outdoor setting i is shown in column i + 1.
            Dim detail As OutdoorDetails = New OutdoorDetails(Settings.OutdoorSettings(index), Settings, _equipment)
            Dim columnIndex As Integer = index + 1

            Sheets.ColumnHeaders(columnIndex).Caption = String.Empty
            SetUnitTypeCombo(columnIndex)

            Sheets.SetValue(columnIndex, Rows.RefrigerantNo, detail.RefrigerantNo)
            ' Stores the unit type as an integer so it matches the unit No that the combo uses as
            ' its item value.
            Sheets.SetValue(columnIndex, Rows.SystemName, Convert.ToInt32(detail.UnitType))
            Sheets.SetValue(columnIndex, Rows.CentralSystem, detail.Name)
            Sheets.SetValue(columnIndex, Rows.OutdoorCount, detail.Combination.Count)
            Sheets.SetValue(columnIndex, Rows.IndoorCount, detail.ConnectedIndoorNo.Count)

            ' One JointCounter for this outdoor No gives the joint count for each size passed.
            Dim counter As JointCounter = New JointCounter(Settings, detail.No)
            Sheets.SetValue(columnIndex, Rows.Joint2, counter.Calculate(2))
            Sheets.SetValue(columnIndex, Rows.Joint4, counter.Calculate(4))
            Sheets.SetValue(columnIndex, Rows.Joint8, counter.Calculate(8))
            Sheets.SetValue(columnIndex, Rows.Refrigerant, detail.AdditionalRefrigerant)
        End Sub

        ''' <summary>
        ''' Puts a non-editable drop-down on the system-type row of the given column. ValueAsIndex
        ''' is False, so the cell value is the unit No, not the item position, and SortOrder None
        ''' keeps the order the UnitManager returns.
        ''' </summary>
        Public Sub SetUnitTypeCombo(ByVal column As Integer)
            Dim row As Integer = Rows.SystemName
            Dim unitCombo As SuperiorComboEditor = New SuperiorComboEditor()

            Dim list As List(Of ComboItem) = New List(Of ComboItem)
            For Each unit As IUnitKind In UnitManager.Instance.GetUsableUnitCollection(_equipment)
                Dim item As New ComboItem With {
                    .Content = unit.Name,
                    .Value = unit.No
                }
                list.Add(item)
            Next
            unitCombo.Items.AddRange(list.ToArray)
            unitCombo.Editable = False
            unitCombo.ShowDropDown = Visibility.Always
            unitCombo.SortOrder = System.Windows.Forms.SortOrder.None
            unitCombo.ValueAsIndex = False

            Sheets.Item(column, row).Editor = unitCombo
        End Sub


        ''' <summary>
        ''' Fixed row indexes of the device sheet, each one more than the row above.
        ''' </summary>
        Public Class Rows
            Public Const RefrigerantNo As Integer = 0
            Public Const SystemName As Integer = RefrigerantNo + 1
            Public Const CentralSystem As Integer = SystemName + 1
            Public Const OutdoorCount As Integer = CentralSystem + 1
            Public Const IndoorCount As Integer = OutdoorCount + 1
            Public Const Joint2 As Integer = IndoorCount + 1
            Public Const Joint4 As Integer = Joint2 + 1
            Public Const Joint8 As Integer = Joint4 + 1
            Public Const Refrigerant As Integer = Joint8 + 1
        End Class

    End Class
End Namespace
