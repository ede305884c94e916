' Builds one display name for the system models chosen for a BMS type and device type. Each public
' overload asks a new SystemModelSelector for the minimum configuration, using either the
' power-distribution flag from the central controller settings or one given by the caller, and
' joins the returned model names. The constructor's settings and equipment go unchanged to every
' selector it creates.
Imports Midarel.St.Util
Imports Midarel.Entity

Namespace Selector
    Public Class SystemModelCombinator
        Private _settings As Settings
        Private _equipment As EquipmentEntity

        Public Sub New(settings As Settings, equipment As EquipmentEntity)
            _settings = settings
            _equipment = equipment
        End Sub

        ''' <summary>
        ''' Reads the power-distribution flag from the central controller settings at call time, so
        ''' a later change to the settings affects the next call.
        ''' </summary>
        Public Function CombinatedName(bmsType As BmsType, device As DeviceType) As String
            Return CombinatedName(GetSystemModelCollection(bmsType, device))
        End Function

        Public Function CombinatedName(bmsType As BmsType, device As DeviceType, powerDistribution As Boolean) As String
            Return CombinatedName(GetSystemModelCollection(bmsType, device, powerDistribution))
        End Function

        ''' <summary>
        ''' A single model gives its full name. With more, the first gives its name up to and
        ''' including the index LastNumericCharIndex returns. Each middle one adds a slash and its
        ''' ConsecutiveNumericChars, and the last adds a slash and its name from NumericCharIndex
        ''' on. An empty list skips the loop.
        ''' </summary>
        Private Function CombinatedName(systemModels As System.Collections.Generic.IList(Of SystemModel)) As String
            If systemModels.Count = 1 Then
                Return systemModels.Item(0).ModelName
            End If

            Dim modelName As New System.Text.StringBuilder()

            For i As Integer = 0 To systemModels.Count - 1
                Dim systemModel = systemModels(i)

                If i = 0 Then
                    Dim pos As Integer = StringUtils.LastNumericCharIndex(systemModel.ModelName)
                    modelName.Append(systemModel.ModelName.Substring(0, pos + 1))
                Else
                    modelName.Append("/")

                    If i <> systemModels.Count - 1 Then
                        modelName.Append(StringUtils.ConsecutiveNumericChars(systemModel.ModelName))
                    Else
                        Dim pos As Integer = StringUtils.NumericCharIndex(systemModel.ModelName)
                        modelName.Append(systemModel.ModelName.Substring(pos))
                    End If
                End If
            Next

            Return modelName.ToString()
        End Function

        Private Function GetSystemModelCollection(bmsType As BmsType, device As DeviceType) As System.Collections.Generic.IList(Of SystemModel)
            Return GetSystemModelCollection(bmsType, device, _settings.CentralControllerSetting.PowerDistribution)
        End Function

        Private Function GetSystemModelCollection(bmsType As BmsType, device As DeviceType, powerDistribution As Boolean) As System.Collections.Generic.IList(Of SystemModel)
            ' A fresh selector per call means no selection is kept between calls.
            Dim selector As New SystemModelSelector(_settings, _equipment)
            Return selector.SelectMinimumConfiguration(bmsType, device, powerDistribution)
        End Function


    End Class
End Namespace
