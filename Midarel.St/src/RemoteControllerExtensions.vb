' Decides whether a remote controller can be offered as an individual choice for an indoor unit.
Option Strict On
Imports Midarel.Entity

Public Module RemoteControllerExtensions

    <System.Runtime.CompilerServices.Extension()> _
       Public Function IsSelectableAsIndividual(ByVal capacity As RemoteController, _
                                                ByVal indoor As IndoorCapacity, ByVal initialRemoconNo As Integer, _
                                                ByVal selectedOtherNo As Integer, _
                                                ByVal defaultRemoconNo As Integer?) As Boolean


        ' It must connect to the indoor unit; a discontinued controller passes only as the initial
        ' or default number (a null default compares as 0); a MaxConnection 1 controller is
        ' rejected when its No equals selectedOtherNo. Example: No 5, MaxConnection 1,
        ' selectedOtherNo 5 gives False.
        If capacity.CanConnectTo(indoor) Then
            If Not capacity.IsDiscontinued OrElse _
                capacity.No = initialRemoconNo OrElse _
                capacity.No = defaultRemoconNo.GetValueOrDefault() Then
                Return capacity.MaxConnection <> 1 OrElse capacity.No <> selectedOtherNo
            End If
        End If
        Return False

    End Function

End Module
