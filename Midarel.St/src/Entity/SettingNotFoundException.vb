' Raised when no configured formula matches the requested keys. It offers the standard Exception
' constructors, including the serialization one, and adds nothing else.
Namespace Entity
  Public Class SettingNotFoundException
    Inherits Exception

    Sub New()
      MyBase.New()
    End Sub

    Sub New(message As String)
      MyBase.New(message)
    End Sub

    Sub New(message As String, innerException As Exception)
      MyBase.New(message, innerException)
    End Sub

    Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

  End Class
End Namespace
