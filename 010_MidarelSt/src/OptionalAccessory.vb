''' <summary>
''' This enum lacks FlagsAttribute, so NumberUtils.GetFlags and HasFrag throw ArgumentException for
''' it.
''' </summary>
Public Enum OptionalAccessory

    CeilingPanel = 0

End Enum
