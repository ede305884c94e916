' Shared layout constants for BMS diagrams: a 144-unit grid with half and quarter steps, and an
' image scale of 0.8. Base positions are given in grid cells as column and row, so multiplying by
' GridSize gives coordinates and half values mark cell centres. When callers convert a base value
' with Convert.ToInt32, halves round to even, so 4.5 becomes 4 and 1.5 becomes 2.
' BetweenOutdoorAndRemoconRow is the row gap from an outdoor to its controller.
' BetweenLantaliaLink is added once for each LANTALIA link after the first.
Option Strict On

Namespace Graphics.Elements.BmsSystem

    Public Module Constant
        Public ReadOnly GridSize As Integer = 144
        Public ReadOnly HarfGrid As Integer = Convert.ToInt32(GridSize / 2)
        Public ReadOnly QuarterGrid As Integer = Convert.ToInt32(GridSize / 4)
        Public ReadOnly ImageFactor As Double = 0.8

        Public ReadOnly HeaderBasePosition As New Position(0.5F, 0.5F)
        Public ReadOnly ServerBasePosition As New Position(1.5F, 0.5F)
        Public ReadOnly LantaliaLinkControllerBasePosition As New Position(2.5F, 0)
        Public ReadOnly InterfaceBasePosition As New Position(2.5F, 0)
        Public ReadOnly CmInterfaceBasePosition As New Position(1.5F, 0)
        Public ReadOnly TscInterfaceBasePosition As New Position(2.5F, 0)
        Public ReadOnly NetworkServerBasePosition As New Position(0.5F, 1.5F)
        Public ReadOnly LocalServerBasePosition As New Position(0.5F, 2.5F)
        Public ReadOnly OutdoorBasePosition As New Position(4.5F, 0)
        Public ReadOnly RemoteControllerBasePosition As New Position(4.5F, 0)
        Public ReadOnly BetweenOutdoorAndRemoconRow As Integer = 2
        Public ReadOnly BetweenLantaliaLink As Integer = 4


        ''' <summary>
        ''' An immutable column and row pair in grid cells, set only by the constructor.
        ''' </summary>
        Public Class Position
            Private _column As Single
            Private _row As Single

            Public ReadOnly Property Column As Single
                Get
                    Return _column
                End Get
            End Property

            Public ReadOnly Property Row As Single
                Get
                    Return _row
                End Get
            End Property

            Public Sub New(ByVal column As Single, ByVal row As Single)
                _column = column
                _row = row
            End Sub
        End Class
    End Module
End Namespace
