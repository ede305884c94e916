' Supplies temperature-based capacity corrections: cooling coefficients by model, capacity rank
' and dry and wet temperatures, and defrost corrections by temperature. Both go through
' GetCapacity, which loads the XML collection into a shared field on first use and then selects
' the entity matching the condition. SetCapacity replaces that shared collection for every
' instance.
Imports System.IO
Imports Midarel.St.Entity
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util

Namespace Manager
Public Class TemperatureCoefficientManager

    Private Shared _capacity As TemperatureCapacityCollection

    Public Function Read(ByVal filePath As String) As TemperatureCapacityCollection
        Dim s As New XmlFileSerializer(Of TemperatureCapacityCollection)()
        Return s.Deserialize(filePath)

    End Function

    Public Function GetCapacity(ByVal cond As TemperatureSourceCondition) As TemperatureCapacityEntity
        If _capacity Is Nothing Then
            _capacity = Read(GetFilePath())
        End If
        Return _capacity.GetTemperatureCapacity(cond)
    End Function

    Public Function GetCoolingCoefficient(modelType As ModelTypes, capacityRank As String, dry As Double, wet As Double, cond As TemperatureSourceCondition) As Double
        ' This is a two-step lookup: first the indoor coefficients for the model and rank, then
        ' the value at the given dry and wet temperatures.
        Dim ie = GetCapacity(cond).IndoorCoefficients.GetIndoorCoefficient(modelType, capacityRank)
        Return ie.Coefficients.GetValue(dry, wet)
    End Function

    Public Function GetDefrostCorrection(ByVal temperature As Double, cond As TemperatureSourceCondition) As Double
        Return GetCapacity(cond).Defrosts.GetValue(temperature)
    End Function

    Private Function GetFilePath() As String
        Return System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("TemperatureCapacity"))
    End Function

    ''' <summary>
    ''' テスト時のみ使用することを想定
    ''' </summary>
    Public Shared Sub SetCapacity(ByVal capacity As TemperatureCapacityCollection)
        _capacity = capacity
    End Sub

End Class
End Namespace
