' Wraps an EquipmentEntity to find the ceiling panel accessories offered for an indoor model and
' capacity. GetCeilingPanels checks both numbers against the equipment data, then asks
' OptionalAccessoryManager for panels matching the capacity's name. GetDefaultPanel takes the
' first of those panels.
Namespace Sheets

    ''' <summary>
    ''' 仕様機器表アクセス支援クラス
    ''' </summary>
    Public Class EquipmentHelper

        Private _equipment As Midarel.Entity.EquipmentEntity

        Public Sub New(ByVal equipment As Midarel.Entity.EquipmentEntity)
            _equipment = equipment
        End Sub

        ''' <summary>
        ''' 天井パネルを取得する。
        ''' </summary>
        Public Function GetCeilingPanels(ByVal modelNo As Integer, ByVal capacityNo As Integer) As IEnumerable(Of Entity.OptionalAccessoryEntity)
            ' An unknown model or capacity gives an empty array rather than Nothing, so
            ' GetDefaultPanel's FirstOrDefault returns Nothing instead of failing.
            If _equipment.GetIndoorModel(modelNo) Is Nothing Then
                Return New Entity.OptionalAccessoryEntity() {}
            End If

            Dim capacity As Midarel.Entity.IndoorCapacity = _equipment.GetIndoorCapacity(modelNo, capacityNo)

            If capacity Is Nothing Then
                Return New Entity.OptionalAccessoryEntity() {}
            End If

            Dim manager As New Manager.OptionalAccessoryManager

            Return manager.GetAccessories(modelNo, OptionalAccessory.CeilingPanel, capacity.Name)
        End Function

        ''' <summary>
        ''' 天井パネルの先頭を返す。存在しなければNothingを返す。
        ''' </summary>
        Public Function GetDefaultPanel(ByVal modelNo As Integer, capacityNo As Integer) As Entity.OptionalAccessoryEntity
            Return GetCeilingPanels(modelNo, capacityNo).FirstOrDefault()
        End Function

    End Class

End Namespace
