' Classifies how an outdoor unit's indoor units are connected. No connected indoor gives
' NotConnected. Unless the FS unit or the selection mode forces one-by-one, it rejects a single
' connection and checks the connection rate against the standard and minimum limits, returning the
' first failing case or OK.
Imports Midarel.St.Entity
Imports Midarel.St.Extensions

Namespace Connects.Rules
    ''' <summary>
    ''' 接続台数を表します.
    ''' </summary>
    Public Class ConnectedQuantityRule
        Public Function Result(ByVal outdoorDetail As OutdoorDetails) As ConnectedQuantityResult
            If outdoorDetail.ConnectedIndoorNo.Count < 1 Then
                Return ConnectedQuantityResult.NotConnected
            End If

            ' When either one-by-one flag is set, every rate limit is skipped and the result is
            ' OK.
            If Not outdoorDetail.FSUnitOneByOne AndAlso
                    Not outdoorDetail.IndoorSelectionMode.OnlyOneByOne() Then

                If Not outdoorDetail.IndoorOneByOne Then

                    If outdoorDetail.ConnectedIndoorNo.Count = 1 Then Return ConnectedQuantityResult.OnlyOne

                    If outdoorDetail.ConnectedRateExcludeHwm < outdoorDetail.StandardMinSelection Then
                        Return ConnectedQuantityResult.LessThanStandard
                    End If
                End If
                If outdoorDetail.ConnectedRateExcludeHwm < outdoorDetail.MinSelection Then
                    Return ConnectedQuantityResult.LessThanMinimum
                End If
            End If
            Return ConnectedQuantityResult.OK
        End Function
    End Class

End Namespace
