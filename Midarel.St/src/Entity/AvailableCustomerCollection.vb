' Lists customer names that may be available, each optionally limited to secret mode, and answers
' whether a name is available in the current mode.
Namespace Entity

    Public Class AvailableCustomer
        <Xml.Serialization.XmlAttribute>
        Property Name As String
        <Xml.Serialization.XmlAttribute>
        Property IsSecretModeOnly As Boolean

        ''' <summary>
        ''' The name match is an exact, case-sensitive comparison, and a matching entry limited to
        ''' secret mode answers with secretMode itself. Example: Name "A" with IsSecretModeOnly True
        ''' gives False for ("A", False) and True for ("A", True).
        ''' </summary>
        Public Function ActualAvailable(name As String, secretMode As Boolean) As Boolean
            If String.Equals(Me.Name, name) Then
                If IsSecretModeOnly Then
                    Return secretMode
                End If
                Return True
            End If
            Return False
        End Function
    End Class

    Public Class AvailableCustomerCollection
        Inherits List(Of AvailableCustomer)
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(capacity As Integer)
            MyBase.New(capacity)
        End Sub

        Public Sub New(collection As IEnumerable(Of AvailableCustomer))
            MyBase.New(collection)
        End Sub

        Public Function ActualAvailable(name As String, secretMode As Boolean) As Boolean
            ' True when any entry allows the name; an empty collection gives False.
            Return Me.Any(Function(c) c.ActualAvailable(name, secretMode))
        End Function
    End Class
End Namespace
