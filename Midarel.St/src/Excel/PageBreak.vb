' Lists the page-break kinds: none, manual or automatic.
Namespace Excel
Public Enum PageBreak

    None
    Manual
    Automatic

End Enum
End Namespace
