' Checks an outdoor unit connected one-to-one to a single indoor unit. It passes when the outdoor
' is not one-by-one, when its indoor is not a FreePlan model, or when that indoor can become
' first. Otherwise it fails with OneByOneImpossible.
Imports Midarel.St.Entity

Namespace Connects.Rules.DxIF
    Public Class DxIFRAOneByOneRule

        Private ReadOnly _settings As Midarel.Entity.Settings
        Private ReadOnly _equipment As Midarel.Entity.EquipmentEntity

        Public Sub New(settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
            _settings = settings
            _equipment = equipment
        End Sub

        Public Function Result(outdoor As Midarel.Entity.OutdoorSetting) As Result(Of Unit, DxIFRAConnectingInformation)
            Dim outdoorDetail = New OutdoorDetails(outdoor, _settings, _equipment)
            If Not outdoorDetail.IndoorOneByOne Then Return Pass()

            ' Once IndoorOneByOne is set, Single needs exactly one connected indoor and throws
            ' otherwise.
            Dim indoor = outdoorDetail.ConnectedIndoorDetails.Single()
            If Not indoor.ModelType = ModelTypes.FreePlan Then Return Pass()

            If indoor.CanBecomeFirst Then Return Pass()

            Return Fail(New DxIFRAConnectingInformation(DxIFRAConnectingError.OneByOneImpossible))
        End Function
    End Class
End Namespace
