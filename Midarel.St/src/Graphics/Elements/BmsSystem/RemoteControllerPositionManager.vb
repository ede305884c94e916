' Finds the controller slot that sits under a given outdoor unit. The constructor flattens the
' controller multimap into a single collection. GetRemoteControllerPosition searches it for the
' same column and page, two rows below the outdoor. IsReachableRemoteController is true exactly
' when such a slot exists.
Option Strict On

Imports Midarel.St.Entity
Imports VALRIVIA.Framework.Collections

Namespace Graphics.Elements.BmsSystem

    Public Class RemoteControllerPositionManager

        Private _positionCollection As ImagePositionCollection

        Public Sub New(ByVal controllerPositions As ImagePositionMultiMap)
            _positionCollection = controllerPositions.ToList
        End Sub

        Public Function IsReachableRemoteController(ByVal outdoorPosition As ImagePositionEntity) As Boolean
            Return (GetRemoteControllerPosition(outdoorPosition) IsNot Nothing)
        End Function

        Public Function GetRemoteControllerPosition(ByVal outdoorPosition As ImagePositionEntity) As ImagePositionEntity
            Dim remoconColumn As Integer = outdoorPosition.Column
            ' Outdoor row 1 maps to controller row 3 and outdoor row 5 to row 7, the two rows in
            ' which CreatePosition places slots.
            Dim remoconRow As Integer = outdoorPosition.Row + Constant.BetweenOutdoorAndRemoconRow
            Dim remoconPage As Integer = outdoorPosition.Page

            Return _positionCollection.GetImagePosition(remoconColumn, remoconRow, remoconPage)
        End Function
    End Class
End Namespace
