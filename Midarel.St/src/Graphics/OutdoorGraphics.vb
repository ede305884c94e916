' Draws one outdoor unit onto the shared design surface by handing it to an OutdoorElement built
' over a new MapRepository. The caller sets Outdoor, Item or both before calling Draw, which picks
' an overload by which of them are set. When only Item is set, the outdoor details are read from
' its DrawUnit. With neither set, Draw draws nothing.
Imports Midarel.St.Graphics.Elements.Piping

Namespace Graphics
Public Class OutdoorGraphics
    Inherits AbstractGraphics

    Private _item As DrawItemEntity

    Private _outdoor As Entity.OutdoorDetails

    Public WriteOnly Property Item() As DrawItemEntity
        Set(value As DrawItemEntity)
            _item = value
        End Set
    End Property

    Public WriteOnly Property Outdoor() As Entity.OutdoorDetails
        Set(value As Entity.OutdoorDetails)
            _outdoor = value
        End Set
    End Property


    Public Sub New(designDraw As UI.Forms.Control.Design.DesignDraw, settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
        MyBase.New(designDraw, settings, equipment)
        ' Excel is only the default; PipingGraphics replaces it through its object initializer,
        ' which runs after this constructor.
        ExportType = ExportType.Excel
    End Sub

    Public Overrides Sub Draw()
        If _outdoor IsNot Nothing AndAlso _item IsNot Nothing Then
            DrawUnit(_outdoor, _item)
        ElseIf _outdoor IsNot Nothing Then
            DrawUnit(_outdoor)
        ElseIf _item IsNot Nothing Then
            DrawUnit(_item)
        End If
    End Sub

    Private Sub DrawUnit(item As DrawItemEntity)
        ' DirectCast throws if the item's DrawUnit is not an OutdoorDetails, so only outdoor items
        ' may be passed here.
        Dim outdoor As Entity.OutdoorDetails = DirectCast(item.DrawUnit, Entity.OutdoorDetails)
        DrawUnit(outdoor, item)
    End Sub
    Private Sub DrawUnit(outdoor As Entity.OutdoorDetails)
        DrawUnit(outdoor, Nothing)
    End Sub
    Private Sub DrawUnit(outdoor As Entity.OutdoorDetails, item As DrawItemEntity)
        Dim mapRepos As New Controller.MapRepository(Settings, Equipment)
        ' The third argument is the slot PipingGraphics fills with its page-break flag; a single
        ' outdoor drawing always passes False.
        Dim outdoorElement As New OutdoorElement(Me, mapRepos, False)
        outdoorElement.Draw(outdoor, item)
    End Sub

End Class
End Namespace
