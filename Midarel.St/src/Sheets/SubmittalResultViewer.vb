' Shows a list of submittal files in a sheet, one row per file, with its file name, capacity name
' and invalid reason.
Namespace Sheets
    Public Class SubmittalResultViewer
        Inherits AbstractSheets

        Public Sub New(ByVal sheets As UI.Forms.Control.SettingSheet)
            ' No settings are passed to the base class, because this view only displays file
            ' information.
            MyBase.New(sheets, Nothing)
        End Sub

        Public Sub SetValue(ByVal collection As IEnumerable(Of Submittal.SubmittalFileInfo))
            Try
                Me.Sheets.BeginUpdate()
                ' Rows are reset and then added one per item, so any earlier rows are dropped. An
                ' empty collection leaves zero rows.
                Me.Sheets.MaxRows = 0

                For Each info As Submittal.SubmittalFileInfo In collection
                    Me.Sheets.MaxRows += 1

                    Dim index As Integer = Me.Sheets.MaxRows - 1

                    Me.Sheets.SetValue(Columns.FileName, index, info.FileName)
                    Me.Sheets.SetValue(Columns.CapacityName, index, info.CapacityName)
                    Me.Sheets.SetValue(Columns.InvalidReason, index, info.InvalidReason)
                Next

            Finally
                Me.Sheets.AutofitRowHeight()
                ' Only the reason column is widened to fit its text; the other columns keep their
                ' widths.
                Me.Sheets.AutofitColumnWidth(Columns.InvalidReason)
                Me.Sheets.EndUpdate()
            End Try
        End Sub

#Region "Member"

        Public Enum Columns
            FileName
            CapacityName
            InvalidReason
        End Enum

#End Region

    End Class

End Namespace
