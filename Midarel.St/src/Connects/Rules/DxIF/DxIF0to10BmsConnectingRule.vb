' Decides whether 0-10 linking is allowed for the given BMS settings. It returns True when both
' bms and openNetwork are empty, or when the bms is of a compliant series and the open network is
' empty. Otherwise it returns True only when no stored outdoor unit uses IndoorSelectionMode
' Auto2.
Imports Midarel.Entity

Namespace Connects.Rules.DxIF

    ''' <summary>
    ''' [DxIF]0-10連携のAddressBMS連携関連の運用に関する問題を検証します。
    ''' </summary>
    Public Class DxIF0to10BmsConnectingRule

        Private ReadOnly _settings As Midarel.Entity.Settings

        Public Sub New(settings As Midarel.Entity.Settings)
            Me._settings = settings
        End Sub

        ''' <summary>
        ''' [DxIF]0-10電流連携不可能エリアに関する問題を検証します。
        ''' </summary>
        Public Function IsMatch(bms As BmsType, openNetwork As BmsType) As Boolean
            Dim myBms = bms
            Dim myOpenNetwork = openNetwork
            If myBms.IsEmpty AndAlso myOpenNetwork.IsEmpty Then Return True
            If myBms.System.IsCompliantSeries AndAlso myOpenNetwork.IsEmpty Then Return True

            ' With no stored outdoor units, All yields True.
            Return _settings.OutdoorSettings _
                            .All(Function(outdoor) outdoor.IndoorSelectionMode <> Midarel.IndoorSelectionMode.Auto2)
        End Function

    End Class
End Namespace
