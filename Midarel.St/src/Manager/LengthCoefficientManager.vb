' Loads length-capacity data for a length unit from the XML file named by the unit's app setting.
' The data is cached in a shared field that every instance uses. GetCapacity reloads only when the
' cache is empty or holds another unit, and SetCapacity replaces the cache directly.
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util
Imports System.IO

Namespace Manager
    Public Class LengthCoefficientManager
        ''' <summary>
        ''' Shared, so instances with different units replace each other's data: alternating between
        ''' a meter and a feet manager reloads the file on each switch.
        ''' </summary>
        Private Shared _capacity As Entity.LengthCapacityEntity
        Private _unit As LengthUnits

        Public Sub New(unit As LengthUnits)
            _unit = unit
        End Sub

        Public Function GetCapacity() As Entity.LengthCapacityEntity
            If _capacity Is Nothing OrElse _
               _capacity.Unit <> _unit Then
                Dim s As New XmlFileSerializer(Of Entity.LengthCapacityEntity)
                _capacity = s.Deserialize(GetFilePath(_unit))
            End If
            Return _capacity
        End Function

        Private Function GetFilePath(unit As LengthUnits) As String
            Dim path As String = String.Empty
            ' Only Meter and Feet have a settings key.
            Select Case unit
                Case LengthUnits.Meter
                    path = "LengthCapacity_Meter"
                Case LengthUnits.Feet
                    path = "LengthCapacity_Feet"
            End Select
            Return System.IO.Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting(path))
        End Function

        ''' <summary>
        ''' The data given here is served to every instance whose unit matches its Unit, until a
        ''' manager with another unit reloads the file.
        ''' </summary>
        Public Shared Sub SetCapacity(capacity As Entity.LengthCapacityEntity)
            _capacity = capacity
        End Sub
    End Class
End Namespace
