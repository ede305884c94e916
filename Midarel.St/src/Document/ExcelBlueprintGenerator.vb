' Produces the piping and wiring blueprint for Excel output. It supplies SettingKey, FileSuffix
' and DrawGraphics to the base ExcelImageGenerator, and DrawGraphics renders the given lineage's
' blueprint. GetBitmapFromDesignDraw then cuts the rendered design into equal horizontal bitmaps.
' The number of cuts comes from GetPageSize, which measures the blueprint's frame lines once and
' caches the result.
Imports VALRIVIA.Framework.Collections
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.St.Graphics
Imports Midarel.St.UI.Forms.Control.Design

Namespace Document

    ''' <summary>布置,配线的书式设定由设定对话框中设定</summary>
    Public Class ExcelBlueprintGenerator : Inherits ExcelImageGenerator

#Region " 属性 "

        ''' <summary>获取当前Document生成的文档类型</summary>
        Public Overrides ReadOnly Property DocumentType() As DocumentType
            Get
                Return Midarel.St.DocumentType.Excel
            End Get
        End Property

        ''' <summary>获取Page类型</summary>
        Public Overrides ReadOnly Property PageType() As PageType
            Get
                Return Midarel.St.PageType.Blueprint
            End Get
        End Property

        Protected Overrides ReadOnly Property SettingKey As String
            Get
                Return "BlueprintCellFormat"
            End Get
        End Property

        Protected Overrides ReadOnly Property FileSuffix As String
            Get
                Return "_Piping_Wiring.xls"
            End Get
        End Property

#End Region

#Region " 构造函数 "

        Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity, ByVal designDraw As DesignDraw, ByVal project As ProjectEntity)
            MyBase.New(settings, equipment, designDraw, project)
        End Sub

#End Region

#Region " 方法 "

        Protected Overrides Sub DrawGraphics(ByVal graphics As UnitGraphics, ByVal lineage As DrawLineageEntity)
            graphics.DrawBlueprintObject(lineage)
        End Sub

        ''' <summary>从DesignDraw取得图片</summary>
        Protected Overrides Function GetBitmapFromDesignDraw(ByVal drawObject As DrawLineageEntity) As IList(Of Bitmap)
            ''分割DesignDraw图
            Dim _pageHeight As Integer = Me.GetPageSize().Height
            ' Rounds rather than truncates: Convert.ToInt32 rounds half to even, so DesignHeight
            ' 2500 over page height 1000 gives 2 and 2600 gives 3. A zero page height yields no
            ' bitmaps.
            Dim _count As Integer = If(_pageHeight > 0, Convert.ToInt32(DesignDraw.DesignHeight / _pageHeight), 0)

            Dim bmps As New List(Of Bitmap)
            For i As Integer = 0 To _count - 1
                ' Strips divide DesignHeight equally by the count, not by the page height: 2600 in
                ' 3 pieces makes strips of 867, and 2500 in 2 makes strips of 1250.
                Dim img As New Bitmap(Convert.ToInt32(Me.DesignDraw.DesignWidth), Convert.ToInt32(Me.DesignDraw.DesignHeight / _count))
                Dim iw As Integer = img.Width
                Dim ih As Integer = img.Height
                Dim area As New Rectangle(0, ih * i, iw, ih)
                ' Renders only this strip's area. The intermediate image is disposed, while the
                ' returned bitmaps stay undisposed for the caller.
                Using designImage As Image = DesignDraw.GetImage(True, area)
                    Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(img)
                        g.DrawImage(designImage, 0, 0)
                    End Using
                End Using
                bmps.Add(img)
            Next
            Return bmps
        End Function

#End Region

        Protected Function GetPageSize() As Size
            ' Static local kept per instance, so the frame size is measured once and then reused.
            Static p_size As Size = Size.Empty
            If Not p_size.Equals(Size.Empty) Then
                Return p_size
            End If
            Dim entities As DesignCollection = (New Midarel.St.Manager.DrawingManager).GetDrawing.GetBlueprintCollection("FrameLine", True)
            For Each entity As DesignEntity In entities
                ' The size is the largest Right and Bottom over all FrameLine entities, starting
                ' from 0. With no entities it stays Empty and is measured again on the next call.
                If p_size.Width < entity.Right Then
                    p_size.Width = entity.Right
                End If

                If p_size.Height < entity.Bottom Then
                    p_size.Height = entity.Bottom
                End If
            Next
            Return p_size
        End Function

    End Class


End Namespace
