' Declares one operation taking a Settings object and returning nothing.
Imports Midarel.Entity
Namespace Manager.Interchanger
    Public Interface IInterchanger

        Sub Fix(ByVal settings As Settings)
    End Interface
End Namespace
