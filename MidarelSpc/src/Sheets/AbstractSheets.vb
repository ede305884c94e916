Namespace Sheets
    ''' <summary>
    ''' Base of the SPC sheet editors: holds the sheet they fill.
    ''' </summary>
    Public MustInherit Class AbstractSheets

        Private _sheets As VALRIVIA.Framework.UI.Forms.Control.BasicSheet

        Public ReadOnly Property Sheets() As VALRIVIA.Framework.UI.Forms.Control.BasicSheet
            Get
                Return _sheets
            End Get
        End Property

        Public Sub New(ByVal sheets As VALRIVIA.Framework.UI.Forms.Control.BasicSheet)
            _sheets = sheets
        End Sub

        ''' <summary>
        ''' Fits the row heights to their contents; a sheet without rows is left alone.
        ''' </summary>
        Public Sub AutofitRowHeight()
            If _sheets.MaxRows > 0 Then
                _sheets.AutofitRowHeight()
            End If
        End Sub

    End Class
End Namespace
