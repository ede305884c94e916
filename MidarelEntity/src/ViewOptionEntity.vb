Imports VALRIVIA.Framework

''' <summary>
''' 表示に関する設定 (単位・小数桁数・通貨) です。
''' </summary>
Public Class ViewOptionEntity
    Inherits AbstractEntity

    Public Property TemperatureUnit As TemperatureUnits = TemperatureUnits.Celsius
    Public Property LengthUnit As LengthUnits = LengthUnits.Meter
    Public Property DiameterUnit As DiameterUnits = DiameterUnits.Millimeter
    Public Property CapacityUnit As CapacityUnits = CapacityUnits.kW
    Public Property PowerUnit As PowerUnits = PowerUnits.HP
    Public Property CaloricUnit As CaloricUnits = CaloricUnits.kW
    Public Property GravityUnit As GravityUnits = GravityUnits.kg
    Public Property CurrencyUnit As String = String.Empty
    ''' <summary>表示する小数の桁数</summary>
    Public Property DecimalDigit As Integer = 1

    ''' <summary>
    ''' Nothing is replaced after ShallowClone, unlike SystemEntity.Clone; strings are immutable and
    ''' Integer is a value type. Through an AbstractEntity reference, Shadows lets the base Clone
    ''' run instead.
    ''' </summary>
    Public Shadows Function Clone() As ViewOptionEntity
        Return DirectCast(Me.ShallowClone(), ViewOptionEntity)
    End Function

End Class
