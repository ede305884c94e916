' Reasons a submittal item is invalid; None is zero and so is the enum's default.
Namespace Submittal
    Public Enum InvalidReason
        [None]
        NameNotMatch
        ModelNotFound
        IOError
        Other
    End Enum
End Namespace
