''' <summary>
''' Constants of the drawing canvas (DesignDraw): the object kinds picked by ObjectSelectType and
''' the line styles of ObjectProperty.LineStyle.
''' </summary>
Public NotInheritable Class PubConst

    Private Sub New()
    End Sub

    ''' <summary>ObjectSelectTypeで選ぶ図形の種類 (DesignDraw.ObjectTypesと同じ値)</summary>
    Public Enum enumControlEraserMode
        emDrawNone = 0
        emDrawLine = 1
        emDrawString = 2
        emDrawRectangle = 3
        emDrawEllipse = 4
        emDrawPolyline = 5
    End Enum

    ''' <summary>線種 (DesignDraw.ObjectLineStylesと同じ値)</summary>
    Public Enum enumLineStyle
        emLineSolid = 0
        emLineDash = 1
        emLineChain1 = 2
        emLineChain2 = 3
        emLineDot = 4
    End Enum

End Class
