''' <summary>
''' Extension method that turns each ProductCategory value into its English display label. For
''' example, TShape gives "Outdoor Joint(s)" and Remocon gives "R/C". Any value not listed,
''' including an integer cast to the enum without a matching member, returns an empty string rather
''' than raising an error, so callers always receive a string.
''' </summary>
Public Module ProductCategoryExtensions

    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToName(ByVal category As ProductCategory) As String
        Select Case category
            Case ProductCategory.Outdoor
                Return "Outdoor Unit(s)"
            Case ProductCategory.TShape
                Return "Outdoor Joint(s)"
            Case ProductCategory.Indoor
                Return "Indoor Unit(s)"
            Case ProductCategory.Remocon
                Return "R/C"
            Case ProductCategory.Pmv
                Return "PMV Kit"
            Case ProductCategory.Optionals
                Return "Accessories"
            Case ProductCategory.Joint
                Return "Y-Joint(s)"
            Case ProductCategory.Header
                Return "Header Joint(s)"
            Case ProductCategory.FSunit
                Return "FS-Unit"
            Case ProductCategory.Controller
                Return "Central Controller"
            Case ProductCategory.Bms
                Return "BMS System"
            Case ProductCategory.Software
                Return "BACnet Software"
            Case Else
                Return ""
        End Select
    End Function

End Module
