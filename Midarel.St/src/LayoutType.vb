''' <summary>
''' Layout element kinds from Report down to Cell, with None at 0.
''' </summary>
Public Enum LayoutType
    None
    Report
    Section
    Segment
    Site
    Canvas
    Image
    Shape
    Table
    Row
    Cell
End Enum
