' Creates the top-level report object. Create ignores the layout and builds a new, empty Report
' each time, replacing any earlier one.
Imports Infragistics.Documents.Reports.Report
Imports Midarel.St.Entity

Namespace Pdf
    Public Class ReportElementBuilder : Inherits AbstractElementBuilder
#Region "プロパティ"

        Private _report As Infragistics.Documents.Reports.Report.Report

#End Region

#Region "コンストラクタ"

        Public Sub New()
        End Sub

#End Region

#Region "メソッド"

        ''' <summary>
        ''' レポートを作成する
        ''' </summary>
        Public Overrides Sub Create(ByVal layout As LayoutEntity)
            _report = New Infragistics.Documents.Reports.Report.Report
        End Sub

        ''' <summary>
        ''' 作成したエレメントを返す。
        ''' </summary>
        Public Overrides Function GetElement() As Object
            ' Returns Nothing if Create has not yet run on this builder.
            Return _report
        End Function

#End Region

    End Class
End Namespace
