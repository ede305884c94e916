Imports System.Runtime.CompilerServices
Imports Midarel.Entity

Namespace Extensions

    ''' <summary>
    ''' Provides the extension methods for <see cref="ConnectSystemColletion"/>.
    ''' </summary>
    ''' <remarks></remarks>
    <Extension()>
    Public Module ConnectSystemCollectionExtensions

        ''' <summary>
        ''' Removes the connect systems of the specified wiring system.
        ''' </summary>
        ''' <param name="self">The collection.</param>
        ''' <param name="wiringSystem">The wiring system.</param>
        ''' <remarks></remarks>
        <Extension()>
        Public Sub RemoveByWiringSystem(ByVal self As ConnectSystemColletion, ByVal wiringSystem As String)
            ' Entries are matched on LineName only.
            ListExtensions.RemoveIf(Of ConnectSystemEntity)(self, Function(c) c.LineName = wiringSystem)
        End Sub

    End Module

End Namespace
