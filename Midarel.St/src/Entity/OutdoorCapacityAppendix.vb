' Extra per-capacity data for outdoor units. Under XML serialization, CapacityName is written as
' an attribute and the other properties as elements.
Namespace Entity
    Public Class OutdoorCapacityAppendix
        <Xml.Serialization.XmlAttribute>
        Public Property CapacityName As String
        Public Property CanConnectAllFAIntake As Boolean
        Public Property CanConnectOneByOneDxIF0to10 As Boolean
        '冷却能力範囲
        Public Property CoolingRange As NullableUpdownRange(Of Decimal)
        Public Property Series As String
    End Class
End Namespace
