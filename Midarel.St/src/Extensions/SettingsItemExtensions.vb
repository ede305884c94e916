' Declares an empty extension module with no members.
Imports Midarel.Entity
Imports System.Runtime.CompilerServices

Namespace Extensions

    Public Module SettingsItemExtensions

    End Module

End Namespace
