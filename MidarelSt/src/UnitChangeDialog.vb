' Shows the unit changes in a sheet. The change list is passed in through the write-only
' ChangeStatus property and must be set before Initialize runs. Initialize hands it to a
' UnitChangeViewer, together with the settings and equipment from Parameter.
Imports ST.Common.Sheets
Imports ST.Common
Imports VALRIVIA.Framework
Imports Midarel.St.Entity

Public Class UnitChangeDialog : Inherits BaseWindow
    '変更リスト
    Private _changeStatus As ChangeStatusCollection

    ''' <summary>
    ''' 変更リストをセットする
    ''' </summary>
    Public WriteOnly Property ChangeStatus() As ChangeStatusCollection
        Set(ByVal val As ChangeStatusCollection)
            _changeStatus = val
        End Set
    End Property


    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        With New Sheets.UnitChangeViewer(Me.ChangeListSheet, Parameter.Settings, Parameter.Equipment, Me._changeStatus)
            .SetValue()
            ' The message label is visible only when the viewer's CheckUnitChange returns True,
            ' after SetValue has filled the sheet.
            Me.MessageLabel.Visible = .CheckUnitChange()
        End With
    End Sub

End Class
