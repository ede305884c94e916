' Tells whether an option's output line type includes piping or wiring; both public methods
' delegate to IsOutputLine, which tests Output.OutputLineType against one OutputLineTypes value
' through Util.NumberUtils.HasFrag.
Imports Midarel.Entity

Public Module OptionEntityExtensions

    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsOutputPiping(ByVal this As OptionEntity) As Boolean

        Return this.IsOutputLine(OutputLineTypes.Piping)

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsOutputWiring(ByVal this As OptionEntity) As Boolean

        Return this.IsOutputLine(OutputLineTypes.Wiring)

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Private Function IsOutputLine(ByVal this As OptionEntity, ByVal lineType As OutputLineTypes) As Boolean

        Return Util.NumberUtils.HasFrag(this.Output.OutputLineType, lineType)

    End Function

End Module
