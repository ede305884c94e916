Imports System.Drawing

Namespace UI.Forms.Control.Design

    ''' <summary>
    ''' The attributes of one drawing object, as handed to and read from DesignDraw
    ''' (SetObjectParameter / GetObjectParameter). Type, styles and alignments take the numbers of
    ''' DesignDraw's ObjectTypes, ObjectLineStyles, ObjectFillStyles, ObjectBackStyles,
    ''' ObjectHAlignments and ObjectVAlignments. TextStyle is 1 bold, 2 italic, 4 underline.
    ''' </summary>
    Public Class ObjectProperty
        Public Property Name As String = String.Empty
        Public Property Type As Integer
        Public Property Left As Integer
        Public Property Top As Integer
        Public Property Right As Integer
        Public Property Bottom As Integer
        ''' <summary>線の角度(度)。0-89と180-269は左下から右上、それ以外は左上から右下。</summary>
        Public Property Rotation As Single
        Public Property Layer As Integer
        Public Property FillStyle As Integer
        Public Property FillColor As Color = Color.White
        Public Property BackStyle As Integer
        Public Property BackColor As Color = Color.White
        Public Property LineStyle As Integer
        Public Property LineWidth As Single = 1
        Public Property LineColor As Color = Color.Black
        Public Property Text As String = String.Empty
        Public Property TextColor As Color = Color.Black
        Public Property TextHAlign As Integer
        Public Property TextVAlign As Integer
        Public Property TextStyle As Integer
        Public Property FontName As String = "Arial"
        Public Property FontSize As Single = 9
        Public Property Points As Point() = New Point() {}
    End Class

End Namespace
