' Declares a chart surface with a title and size, loaded from a path. Points are added to a series
' by name or index, then drawn as a bitmap or metafile.
Imports System.Drawing

Namespace Chart
    Public Interface IChartGraphics
        Property Title() As String
        Property Size() As Size
        Sub Load(ByVal path As String)
        Sub AddValue(ByVal name As String, ByVal x As Double, ByVal y As Double)
        Sub AddValue(ByVal seriesIndex As Integer, ByVal x As Double, ByVal y As Double)
        Sub Clear()
        Function GetBitmap() As Bitmap
        Function GetMetafile() As System.Drawing.Imaging.Metafile
    End Interface
End Namespace
