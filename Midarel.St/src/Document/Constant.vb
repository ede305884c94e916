' Holds one shared margin value, 10, for images split across page breaks.
Namespace Document
    Friend Module Constant
        Public Const PageBreakedImageMargin As Integer = 10
    End Module
End Namespace
