' Direction of a submittal transfer; Import is zero and so is the default.
Namespace Submittal
    Public Enum SubmittalOperation
        Import
        Export
    End Enum
End Namespace
