Imports System.Runtime.CompilerServices

Namespace Extensions

    ''' <summary>
    ''' Provides the extension method for <see cref="IndoorSelectionMode"/>.
    ''' </summary>
    ''' <remarks></remarks>
    <Extension()>
    Public Module IndoorSelectionModeExtensions

        ''' <summary>
        ''' Determines whether the mode is one by one.
        ''' </summary>
        ''' <param name="mode"></param>
        ''' <returns>
        '''   <c>true</c> if is a mode value from <see cref="IndoorSelectionMode.OneByOne"/> to 
        ''' <see cref="IndoorSelectionMode.ProOneByOne"/>; otherwise, <c>false</c>.
        ''' </returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function OnlyOneByOne(ByVal mode As IndoorSelectionMode) As Boolean
            ' Only these two named values return True. Enum values declared between them are not
            ' included, whatever their numeric order.
            Select Case mode
                Case IndoorSelectionMode.OneByOne, IndoorSelectionMode.ProOneByOne
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Determines whether the mode is auto fixed.
        ''' </summary>
        ''' <param name="mode">The mode.</param>
        ''' <returns>
        '''   <c>true</c> if is a mode value form <see cref="IndoorSelectionMode.OneByOne"/> to
        ''' <see cref="IndoorSelectionMode.ProOneByOne"/>; otherwise, <c>false</c>.
        ''' </returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function AutoFixed(ByVal mode As IndoorSelectionMode) As Boolean
            ' Uses the same rule as OnlyOneByOne, so a mode is auto fixed exactly when it is
            ' one-by-one.
            Return mode.OnlyOneByOne()
        End Function

    End Module
End Namespace
