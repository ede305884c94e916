' Decides whether an outdoor unit may be renamed. A null or empty name is always allowed.
' Otherwise the name must differ, ignoring case, from every other outdoor unit's name.
Imports Midarel.St.Entity

Namespace Connects.Rules
    Public Class OutdoorUnitNameRule
        Private _settings As Midarel.Entity.Settings
        Public Sub New(ByVal settings As Midarel.Entity.Settings)
            Me._settings = settings
        End Sub

        Public Function IsChangeable(ByVal targetOutdoorNo As Integer, ByVal afterName As String) As Boolean
            Return String.IsNullOrEmpty(afterName) OrElse
                Me._settings.OutdoorSettings.Where(Function(o) o.No <> targetOutdoorNo).All(Function(o) Not String.Equals(o.UnitName, afterName, StringComparison.InvariantCultureIgnoreCase))
        End Function
    End Class

End Namespace
