Imports VALRIVIA.Framework
Imports System.Runtime.CompilerServices
Imports Midarel.Entity
Imports Midarel.St.Entity

Namespace Extensions

    ''' <summary>
    ''' Provides the extension methods for <see cref="FSUnitSetting"/>.
    ''' </summary>
    ''' <remarks></remarks>
    <Extension()>
    Public Module FSUnitSettingExtensions

        ''' <summary>
        ''' Determines whether [is post connected] [the specified ps unit].
        ''' </summary>
        ''' <param name="fsUnit">The fs unit.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function IsMultiPort(ByVal fsUnit As FSUnitSetting) As Boolean
            ' Any Branch other than 1, including 0, counts as multi-port.
            Return fsUnit.Branch <> 1
        End Function

        ''' <summary>
        ''' Is this unit a new model unit?
        ''' </summary>
        ''' <param name="fsUnit">The fs unit.</param>
        ''' <returns>Return True if this unit is a new model; otherwise False.</returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function IsNewModel(ByVal fsUnit As FSUnitSetting) As Boolean
            ' A single-port unit counts as a new model only when it has a long pipe.
            Return IsMultiPort(fsUnit) OrElse fsUnit.HasLongPipe
        End Function

        ''' <summary>
        ''' Gets <see cref="FSUnitSetting" />'s Supported Type.
        ''' </summary>
        ''' <param name="fsunit">The target object.</param>
        ''' <returns>Returns <see cref="Entity.FSUnitSupportType"/>.</returns>
        ''' <exception cref="ArgumentException">When <see cref="FSUnitSetting.Branch"/>  and <see cref="FSUnitSetting.HasLongPipe"/> doesn't support, throws an exception.</exception>
        ''' <remarks>PSCの割り当てに使われる</remarks>
        <Extension()>
        Function SupportType(ByVal fsunit As FSUnitSetting) As Entity.FSUnitSupportType
            ' Branch must be 1, 4 or 6, and any other count throws ArgumentException. HasLongPipe
            ' is only consulted when Branch is 1.
            Select Case fsunit.Branch
                Case 1
                    Return If(fsunit.HasLongPipe, Entity.FSUnitSupportType.LongPipe, Entity.FSUnitSupportType.SinglePort)
                Case 4
                    Return Entity.FSUnitSupportType.MultiPortFourBranch
                Case 6
                    Return Entity.FSUnitSupportType.MultiPortSixBranch
                Case Else
                    Throw New ArgumentException(String.Format("対応しない分岐数とロングパイプです。Branch : {0} HasLongPipe : {1}", fsunit.Branch, fsunit.HasLongPipe))
            End Select
        End Function

        ''' <summary>
        ''' Determines whether this instance is one by one.
        ''' </summary>
        ''' <param name="fsUnit">The ps unit.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function OneByOne(ByVal fsUnit As FSUnitSetting) As Boolean
            ' The comparison is case-sensitive, so a key starting with a lowercase "o" does not
            ' count. DrawParentKey must not be Nothing.
            Return fsUnit.DrawParentKey.StartsWith("O", StringComparison.InvariantCulture)
        End Function

    End Module

End Namespace
