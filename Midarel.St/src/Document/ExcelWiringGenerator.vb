Imports Midarel.Entity
Imports Midarel.St.Graphics
Imports Midarel.St.UI.Forms.Control.Design

Namespace Document

    ''' <summary>室外機ごとの配線図を Excel ブックに出力します。</summary>
    Public Class ExcelWiringGenerator : Inherits ExcelImageGenerator

        ''' <summary>
        ''' Together with PageType, this gives the base Title "Excel Wiring".
        ''' </summary>
        Public Overrides ReadOnly Property DocumentType() As DocumentType
            Get
                Return Midarel.St.DocumentType.Excel
            End Get
        End Property

        Public Overrides ReadOnly Property PageType() As PageType
            Get
                Return Midarel.St.PageType.Wiring
            End Get
        End Property

        ''' <summary>
        ''' The base class combines this setting's value with the application folder to find the
        ''' layout file.
        ''' </summary>
        Protected Overrides ReadOnly Property SettingKey As String
            Get
                Return "WiringCellFormat"
            End Get
        End Property

        ''' <summary>
        ''' Appended directly to the property name, so property "X" is saved as "X_Wiring.xls".
        ''' </summary>
        Protected Overrides ReadOnly Property FileSuffix As String
            Get
                Return "_Wiring.xls"
            End Get
        End Property

        Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity, ByVal designDraw As DesignDraw, ByVal project As Entity.ProjectEntity)
            MyBase.New(settings, equipment, designDraw, project)
        End Sub

        ''' <summary>
        ''' Draws onto the shared DesignDraw, which GetBitmapFromDesignDraw captures next.
        ''' </summary>
        Protected Overrides Sub DrawGraphics(ByVal graphics As UnitGraphics, ByVal lineage As DrawLineageEntity)
            graphics.DrawWiringObject(lineage)
        End Sub

        ''' <summary>
        ''' Each unit yields exactly one bitmap, so its sheet is named after the unit alone. The
        ''' copy stays valid after the source image is disposed.
        ''' </summary>
        Protected Overrides Function GetBitmapFromDesignDraw(ByVal drawObject As DrawLineageEntity) As IList(Of Bitmap)
            Using image As Image = DesignDraw.GetImage(True)
                Return New List(Of Bitmap) From {New Bitmap(image)}
            End Using
        End Function
    End Class

End Namespace
