''' <summary>
''' Maps TemperatureUnits to the ConvertUtils enumeration: C and Delta both become Centigrade, F
''' becomes Fahrenheit, and any other value throws ArgumentException, naming the parameter "this"
''' and quoting the value.
''' </summary>
Public Module TemperatureUnitExtensions

    <System.Runtime.CompilerServices.Extension> _
    Public Function ToConvertUtilsUnit(ByVal this As TemperatureUnits) As Common.Util.ConvertUtils.TemperatureUnits

        Select Case this
            Case TemperatureUnits.C, TemperatureUnits.Delta
                Return Common.Util.ConvertUtils.TemperatureUnits.Centigrade
            Case TemperatureUnits.F
                Return Common.Util.ConvertUtils.TemperatureUnits.Fahrenheit
            Case Else
                Throw New ArgumentException( _
                    String.Format("想定されていない温度単位 {0} が指定されました。", this), "this")
        End Select

    End Function

End Module
