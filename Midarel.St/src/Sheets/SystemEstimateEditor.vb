Imports GrapeCity.Win.ElTabelle
Imports Midarel.St.Entity

Namespace Sheets

    ''' <summary>
    ''' The system part of the quick estimate: the property name and the customer name of the
    ''' project, edited in column 0 and kept in Settings.SystemSetting.
    ''' </summary>
    Public Class SystemEstimateEditor
        Inherits AbstractSheets

        Public Class Columns
            Public Const Data As Integer = 0
        End Class

        Public Class Rows
            ''' <summary>物件名称 (ファイル名に使う)</summary>
            Public Const PropertyName As Integer = 0
            ''' <summary>顧客名称</summary>
            Public Const CustomerName As Integer = 1
        End Class

        Private Const NameMaxLength As Integer = 128

        Private _equipment As Midarel.Entity.EquipmentEntity
        Private _valueSetting As Boolean

        Public Property EditOutdoor As Midarel.Entity.OutdoorSetting

        Public Sub New(ByVal baseSheet As UI.Forms.Control.SettingSheet,
                       ByVal settings As Midarel.Entity.Settings,
                       ByVal equipment As Midarel.Entity.EquipmentEntity,
                       ByVal editOutdoor As Midarel.Entity.OutdoorSetting)
            MyBase.New(baseSheet, settings)
            _equipment = equipment
            Me.EditOutdoor = editOutdoor
        End Sub

        ''' <summary>設定値をシートに表示する</summary>
        Public Sub SetValue()
            If _valueSetting Then Return
            Try
                _valueSetting = True
                Sheets.BeginUpdate()
                Sheets.SetValue(Columns.Data, Rows.PropertyName, Settings.SystemSetting.PropertyName)
                Sheets.SetValue(Columns.Data, Rows.CustomerName, Settings.SystemSetting.CustomerName)
            Finally
                Sheets.EndUpdate()
                _valueSetting = False
            End Try
        End Sub

        ''' <summary>変更されたセルの値を設定へ戻す。設定が変わった場合True。</summary>
        Public Function SyncValue(ByVal position As GrapeCity.Win.ElTabelle.Position) As Boolean
            If _valueSetting OrElse position.Column <> Columns.Data Then Return False
            Dim value As String = If(Sheets.GetValue(Of String)(position), String.Empty).Trim()
            Select Case position.Row
                Case Rows.PropertyName
                    Settings.SystemSetting.PropertyName = value
                Case Rows.CustomerName
                    Settings.SystemSetting.CustomerName = value
                Case Else
                    Return False
            End Select
            Return True
        End Function

        ''' <summary>名称セルを最大128文字の文字列入力にする</summary>
        Public Sub ChangeSheetStyle()
            Try
                Sheets.BeginUpdate()
                For Each row As Integer In New Integer() {Rows.PropertyName, Rows.CustomerName}
                    Sheets(Columns.Data, row).Editor = New Editors.TextEditor() With {.MaxLength = NameMaxLength}
                Next
            Finally
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' 物件名称(200)・顧客名称(204)が未入力、または他の履歴と物件名称が重複(203)する場合に例外を投げる
        ''' </summary>
        Public Sub Check(ByVal current As HistoryEntity, ByVal histories As IEnumerable(Of HistoryEntity))
            Sheets.ManualInput()
            Dim propertyName As String = If(Sheets.GetValue(Of String)(Columns.Data, Rows.PropertyName), String.Empty).Trim()
            If propertyName.Length = 0 Then
                Throw New InadequateInputException(200, Sheets, Columns.Data, Rows.PropertyName)
            End If
            If If(Sheets.GetValue(Of String)(Columns.Data, Rows.CustomerName), String.Empty).Trim().Length = 0 Then
                Throw New InadequateInputException(204, Sheets, Columns.Data, Rows.CustomerName)
            End If
            For Each history As HistoryEntity In histories
                If history IsNot current AndAlso String.Equals(history.PropertyName, propertyName) Then
                    Throw New InadequateInputException(203, Sheets, Columns.Data, Rows.PropertyName)
                End If
            Next
        End Sub

    End Class

End Namespace
