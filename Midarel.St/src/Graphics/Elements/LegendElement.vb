' Draws up to four boxed legends of field captions: outdoor, indoor, pipe joint and three-pipe.
' Each caption list is built from the output option settings and always starts with its title, and
' DrawLegend writes it line by line and frames it. basePoint and drawnRectangle are passed ByRef,
' so each legend stacks below the previous one while the running column size is kept. The
' three-pipe legend is only drawn together with the joint legend.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Drawing
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements

    Public Class LegendElement
        Inherits AbstractElement

        ''' <summary>
        ''' The outdoor, indoor and joint legends are on by default and the three-pipe legend is
        ''' off; the write-only properties below change them before Draw.
        ''' </summary>
        Private _isDrawableOutdoor As Boolean = True
        Private _isDrawableIndoor As Boolean = True
        Private _isDrawableJoint As Boolean = True
        Private _isDrawableThreePipe As Boolean = False

        Public WriteOnly Property IsDrawableOutdoor As Boolean
            Set(ByVal value As Boolean)
                _isDrawableOutdoor = value
            End Set
        End Property

        Public WriteOnly Property IsDrawableIndoor As Boolean
            Set(ByVal value As Boolean)
                _isDrawableIndoor = value
            End Set
        End Property

        Public WriteOnly Property IsDrawableJoint As Boolean
            Set(ByVal value As Boolean)
                _isDrawableJoint = value
            End Set
        End Property

        Public WriteOnly Property IsDrawableThreePipe As Boolean
            Set(ByVal value As Boolean)
                _isDrawableThreePipe = value
            End Set
        End Property

        Public Sub New(ByVal baseGraphics As IDesignGraphics)
            MyBase.New(baseGraphics)
        End Sub

        Public Sub Draw(ByVal basePoint As Point)
            ' Tracks the current column: its top-left at the start point, the widest box width and
            ' the summed box heights.
            Dim drawnRectangle As New Rectangle(basePoint, Size.Empty)
            If _isDrawableOutdoor Then
                DrawLegend(GetOutdoorLegendStrings(), basePoint, drawnRectangle)
            End If
            If _isDrawableIndoor Then
                DrawLegend(GetIndoorLegendStrings(), basePoint, drawnRectangle)
            End If
            If _isDrawableJoint Then
                ' With both outdoor and indoor drawn, the joint legend opens a new column level
                ' with their top, and its frame starts 15 right of the widest frame in the first
                ' column; otherwise it stacks below in the same column.
                If _isDrawableOutdoor AndAlso _isDrawableIndoor Then
                    basePoint = New Point(drawnRectangle.Right + 15, drawnRectangle.Top)
                    drawnRectangle = New Rectangle(basePoint, Size.Empty)
                End If
                DrawLegend(GetJointLegendStrings(), basePoint, drawnRectangle)
                If _isDrawableThreePipe Then
                    DrawLegend(GetThreePipeLegendStrings(), basePoint, drawnRectangle)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Writes each string 10 below the previous one, measures the widest with an 8-point Arial
        ''' font, frames the block and moves basePoint down for the next legend.
        ''' </summary>
        Private Sub DrawLegend(ByVal strings As IEnumerable(Of String), ByRef basePoint As Point, ByRef drawnRectangle As Rectangle)
            Dim top As Integer = basePoint.Y
            Dim maxWidth As Integer = 0
            Dim legendFont As New Font("Arial", 8)
            For Each legend As String In strings
                DrawText(String.Empty, legend, basePoint.X, basePoint.Y, 8, False, False, DesignDraw.ObjectHAlignments.Left)
                basePoint.Y += 10
                maxWidth = Math.Max(maxWidth, TextRenderer.MeasureText(legend, legendFont).Width)
            Next
            legendFont.Dispose()
            ' For DXF export, the frame is widened by 40.
            If (ExportType = ExportType.Dxf) = True Then
                '--------------
                '枠線の位置をずらす
                maxWidth += 40
                '--------------
            Else
                '処理なし
            End If
            ' The frame starts 8 left of and 16 above the first line: three strings from Y 100
            ' leave basePoint.Y at 130 and give a box from 84 to 122, maxWidth + 8 wide.
            Dim legendRect As New Rectangle(basePoint.X - 8, top - 16, maxWidth + 8, basePoint.Y - top + 8)
            DrawBorder(legendRect)
            ' The next legend starts 20 lower, at 150, so its frame begins at 134, 12 below this
            ' one.
            basePoint.Y += 20
            ' Width keeps the widest box; height adds the box heights without the gaps between
            ' them.
            drawnRectangle.Width = Math.Max(drawnRectangle.Width, legendRect.Width)
            drawnRectangle.Height += legendRect.Height
        End Sub

        ''' <summary>
        ''' Frames the rectangle with four separate lines, clockwise from the top-left corner.
        ''' </summary>
        Private Sub DrawBorder(ByVal targetRectangle As Rectangle)
            DrawLine(targetRectangle.Left, targetRectangle.Top, targetRectangle.Right, targetRectangle.Top)
            DrawLine(targetRectangle.Right, targetRectangle.Top, targetRectangle.Right, targetRectangle.Bottom)
            DrawLine(targetRectangle.Right, targetRectangle.Bottom, targetRectangle.Left, targetRectangle.Bottom)
            DrawLine(targetRectangle.Left, targetRectangle.Bottom, targetRectangle.Left, targetRectangle.Top)
        End Sub

        ''' <summary>
        ''' Title first, then the captions for checked output options; heating captions are left out
        ''' whenever PriorityCoolingOnly is set.
        ''' </summary>
        Private Function GetOutdoorLegendStrings() As IEnumerable(Of String)
            Dim ret As New List(Of String)
            ret.Add(My.Resources.OptionStrings.OutdoorLegendTitle)
            If Settings.OptionSetting.Output.OutdoorModelCheck = True Then
                ret.Add(My.Resources.OptionStrings.OutdoorLegendModelName)
            End If
            ret.Add(My.Resources.OptionStrings.OutdoorLegendCoolingCapacity)
            If Not Settings.OptionSetting.Specify.PriorityCoolingOnly Then
                ret.Add(My.Resources.OptionStrings.OutdoorLegendHeatingCapacity)
            End If
            If Settings.OptionSetting.Output.IndoorCoolingCapacityCheck = True Then
                ret.Add(My.Resources.OptionStrings.OutdoorLegendIndoorCoolingCapacity)
            End If
            If Not Settings.OptionSetting.Specify.PriorityCoolingOnly AndAlso _
              Settings.OptionSetting.Output.IndoorHeatingCapacityCheck = True Then
                ret.Add(My.Resources.OptionStrings.OutdoorLegendIndoorHeatingCapacity)
            End If
            If Settings.OptionSetting.Output.OutdoorNameCheck = True Then
                ret.Add(My.Resources.OptionStrings.OutdoorLegendName)
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Same pattern for indoor units; the cooling and heating capacity captions are compiled in
        ''' only when GATE_IS_REZBOARD is 0.
        ''' </summary>
        Private Function GetIndoorLegendStrings() As IEnumerable(Of String)
            Dim ret As New List(Of String)
            ret.Add(My.Resources.OptionStrings.IndoorLegendTitle)
            If Settings.OptionSetting.Output.IndoorNameCheck = True Then
                ret.Add(My.Resources.OptionStrings.IndoorLegendName)
            End If
            If Settings.OptionSetting.Output.IndoorTypeCheck Then
                ret.Add(My.Resources.OptionStrings.IndoorLegendType)
            End If
            If Settings.OptionSetting.Output.IndoorModelCheck = True Then
                ret.Add(My.Resources.OptionStrings.IndoorLegendModel)
            End If
            If Settings.OptionSetting.Output.IndoorPowerCheck = True Then
                ret.Add(My.Resources.OptionStrings.IndoorLegendCapacityRank)
            End If
#If GATE_IS_REZBOARD = 0 Then
            If Settings.OptionSetting.Output.IndoorCoolingCapacityCheck = True Then
                ret.Add(My.Resources.OptionStrings.IndoorLegendCoolingCapacity)
            End If
            If Not Settings.OptionSetting.Specify.PriorityCoolingOnly AndAlso _
              Settings.OptionSetting.Output.IndoorHeatingCapacityCheck = True Then
                ret.Add(My.Resources.OptionStrings.IndoorLegendHeatingCapacity)
            End If
#End If
            If Settings.OptionSetting.Output.IndoorFloorCheck = True Then
                ret.Add(My.Resources.OptionStrings.IndoorLegendFloor)
            End If
            If Settings.OptionSetting.Output.IndoorTenantCheck = True Then
                ret.Add(My.Resources.OptionStrings.IndoorLegendRoom)
            End If
            Return ret
        End Function

        ''' <summary>
        ''' The gas and liquid diameters come as a pair with the pipe size option, and the actual
        ''' and equivalent lengths as a pair with the pipe length option.
        ''' </summary>
        Private Function GetJointLegendStrings() As IEnumerable(Of String)
            Dim ret As New List(Of String)
            ret.Add(My.Resources.OptionStrings.PipeLegendTitle)
            If Settings.OptionSetting.Output.PipeSizeCheck = True Then
                ret.Add(My.Resources.OptionStrings.PipeLegendGasDiameter)
                ret.Add(My.Resources.OptionStrings.PipeLegendLiquidDiameter)
            End If
            If Settings.OptionSetting.Output.PipeLengthCheck = True Then
                ret.Add(My.Resources.OptionStrings.PipeLegendActualLength)
                ret.Add(My.Resources.OptionStrings.PipeLegendEquivalentLength)
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Same as the joint list, but with suction gas, discharge gas and liquid diameters.
        ''' </summary>
        Private Function GetThreePipeLegendStrings() As IEnumerable(Of String)
            Dim ret As New List(Of String)
            ret.Add(My.Resources.OptionStrings.ThreePipeLegendTitle)
            If Settings.OptionSetting.Output.PipeSizeCheck = True Then
                ret.Add(My.Resources.OptionStrings.ThreePipeLegendSuctionGasDiameter)
                ret.Add(My.Resources.OptionStrings.ThreePipeLegendDischargeGasDiameter)
                ret.Add(My.Resources.OptionStrings.ThreePipeLegendLiquidDiameter)
            End If
            If Settings.OptionSetting.Output.PipeLengthCheck = True Then
                ret.Add(My.Resources.OptionStrings.ThreePipeLegendActualLength)
                ret.Add(My.Resources.OptionStrings.ThreePipeLegendEquivalentLength)
            End If
            Return ret
        End Function


    End Class
End Namespace
