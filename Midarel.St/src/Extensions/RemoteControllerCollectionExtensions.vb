' Sorts remote controllers in place so that higher Priority comes first and equal priorities fall
' back to ascending No. For x with priority 3 and y with priority 1, the result is 1 minus 3,
' which is negative, so x is placed first.
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.St.Manager

Namespace Extensions
	Public Module RemoteControllerCollectionExtensions

        ''' <summary>
        ''' 優先度順でソートします
        ''' </summary>
        ''' <param name="self"></param>
        ''' <remarks></remarks>
        <Global.System.Runtime.CompilerServices.Extension()> _
        Public Sub SortByPriority(self As RemoteControllerCollection)
            self.Sort(
                Function(x As RemoteController, y As RemoteController)
                    Dim result = y.Priority - x.Priority
                    If result = 0 Then
                        result = x.No - y.No
                    End If
                    Return result
                End Function)
        End Sub

    End Module
End Namespace
