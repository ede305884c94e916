Namespace Entity
    ''' <summary>
    ''' One Standard element of the constant file. No value of it is read by the calculation.
    ''' </summary>
    Public Class StandardEntity
    End Class
End Namespace
