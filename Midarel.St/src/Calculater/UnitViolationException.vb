' Exception for unit integrity violations; each instance passes 650 to its base constructor.
Namespace Calculater
    ''' <summary>
    ''' 機器の整合性違反を表す例外。
    ''' </summary>
    Public Class UnitViolationException
        Inherits IntegrityViolationException

        Public Sub New()
            MyBase.New(650)
        End Sub

    End Class
End Namespace
