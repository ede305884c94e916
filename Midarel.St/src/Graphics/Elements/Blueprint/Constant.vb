' Shared blueprint layout sizes: one grid is 168, lines are 8 wide, and the half and quarter grids
' round to 84 and 42.
Option Strict On

#Region "Constant"

Namespace Graphics.Elements.Blueprint

    Module Constant

        ''' <summary>绘制格数</summary>
        Public Const GridSize As Integer = 168

        ''' <summary>线段宽度</summary>
        Public Const LineSize As Integer = 8

        ''' <summary>半格</summary>
        Public ReadOnly HarfGrid As Integer = Convert.ToInt32(GridSize * 0.5)

        Public ReadOnly QuarterGrid As Integer = Convert.ToInt32(GridSize * 0.25)

    End Module
End Namespace

#End Region
