' Writes one value into a grid cell addressed by column then row, with font family, bold, size,
' color and integer alignment codes given on each call.
Option Explicit On

Namespace Pdf
    Public Interface IGridManager

        Sub SetValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal value As Object, ByVal family As String, ByVal bold As Boolean, ByVal size As Single, ByVal color As Drawing.Color, ByVal horizontalAlignment As Integer, ByVal verticalAlignment As Integer)
    End Interface
End Namespace
