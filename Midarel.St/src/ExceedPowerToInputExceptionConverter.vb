' Converts an ExceedPowerException from the calculation into a Sheets.InadequateInputException
' tied to one sheet cell, so the power error can be reported at that column and row. Messages 813,
' 814 and 817 are formatted from the sheet's message manager. Any other ID is passed on
' unformatted.
Imports Midarel.St.Calculater

Public Class ExceedPowerToInputExceptionConverter

    Public Shared Function Convert(ByVal source As ExceedPowerException, _
                                   ByVal sheets As UI.Forms.Control.SettingSheet, _
                                   ByVal column As Integer, _
                                   ByVal row As Integer) As Sheets.InadequateInputException
        Select Case source.MessageID
            Case 813
                ' Message 813 fills only {0} with the limit. Messages 814 and 817 also fill {1}
                ' with the exceeded power.
                Dim message As String = String.Format(sheets.MessageManager.GetMessage(813), source.LimitPower)
                Return New Sheets.InadequateInputException(message, sheets, column, row)

            Case 814
                Dim message As String = String.Format(sheets.MessageManager.GetMessage(814), source.LimitPower, source.ExceedPower)
                Return New Sheets.InadequateInputException(message, sheets, column, row)

            Case 817
                Dim message As String = String.Format(sheets.MessageManager.GetMessage(817), source.LimitPower, source.ExceedPower)
                Return New Sheets.InadequateInputException(message, sheets, column, row)

            Case Else
                ' Unlisted IDs use the constructor overload that takes the numeric ID, so no power
                ' values appear in that message.
                Return New Sheets.InadequateInputException(source.MessageID, sheets, column, row)

        End Select

    End Function

End Class
