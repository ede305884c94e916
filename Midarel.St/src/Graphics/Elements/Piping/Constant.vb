' Layout constants shared by the piping elements. A grid cell is 60 wide and 120 high, and the
' half and quarter sizes derive from that cell.
Namespace Graphics.Elements.Piping
    Module Constant

        Public Const OffsetPoint As Integer = 80

        Public Const DesignMinimumColumn As Integer = 18
        Public Const DesignMinimumRow As Integer = 3

#Region " DrawItemEntity仕様固定値 "

        Public Const JointLegendColumn As Integer = 3 '矢印表現時に基準となる座標を求める際に使用する値

#End Region

#Region " サイズ固定値"

        Public ReadOnly GridWidth As Integer = 60
        Public ReadOnly GridHeight As Integer = 120

        ''' <summary>
        ''' These initializers run in textual order, so GridWidth and GridHeight must stay above
        ''' them. The values come out as 30 and 60, with quarters of 15 and 30.
        ''' </summary>
        Public ReadOnly HarfWidth As Integer = CInt(GridWidth / 2) '半グリッド幅
        Public ReadOnly HarfHeight As Integer = CInt(GridHeight / 2) '半グリッド高さ

        Public ReadOnly QuarterWidth As Integer = CInt(GridWidth / 4)
        Public ReadOnly QuarterHeight As Integer = CInt(GridHeight / 4)

        Public ReadOnly LineSize As Integer = 3

#End Region

    End Module
End Namespace
