' Defines the shared contract for the PDF element builders. A caller fills the parent slot a
' builder needs (Report, Site, Section, Segment, Shape, Table, Row or Cell), calls Create with a
' LayoutEntity, then reads the new element back through GetElement as Object and casts it. The
' Values dictionary carries named data that builders may put into text.
Imports Infragistics.Documents.Reports.Report
Imports Infragistics.Documents.Reports.Report.Section
Imports Infragistics.Documents.Reports.Report.Segment
Imports Infragistics.Documents.Reports.Report.Shapes
Imports Infragistics.Documents.Reports.Report.Table
Imports Midarel.St.Entity

Namespace Pdf
    ''' <summary>
    ''' Each instance keeps its own parent properties, and these must be set before each Create.
    ''' Values starts as an empty dictionary for each instance and uses the default case-sensitive
    ''' string comparison for keys.
    ''' </summary>
    Public MustInherit Class AbstractElementBuilder
#Region "プロパティー"

        ''' <summary>
        ''' 取得または設定する値が帳票を表す場合の値
        ''' </summary>
        Public Property Report() As Infragistics.Documents.Reports.Report.Report

        ''' <summary>
        ''' 取得または設定する値が帳票のヘッダー、または、フッターを表す場合のヘッダー、または、フッター
        ''' </summary>
        Public Property Site() As ISite

        ''' <summary>
        ''' 取得または設定する値がヘッダー、ボディ、フッター等の一つの区画を表す場合の値
        ''' </summary>
        Public Property Section() As ISection

        ''' <summary>
        ''' 取得または設定する値が段落を表す場合の値
        ''' </summary>
        Public Property Segment() As ISegment

        ''' <summary>
        ''' 取得または設定する値が図形を表す場合の値
        ''' </summary>
        Public Property Shape() As IShapes

        ''' <summary>
        ''' 取得または設定する値が表を表す場合の値
        ''' </summary>
        Public Property Table() As ITable

        ''' <summary>
        ''' 取得または設定する値が表の行を表す場合の値
        ''' </summary>
        Public Property Row() As ITableRow

        ''' <summary>
        ''' 取得または設定する値が表の列を表す場合の値
        ''' </summary>
        Public Property Cell() As ITableCell

        ''' <summary>
        ''' 取得または設定する値が値を表す場合の値
        ''' </summary>
        Public Property Values() As Dictionary(Of String, Object) = New Dictionary(Of String, Object)

#End Region

#Region "メソッド"

        ''' <summary>
        ''' 対象のエレメントを作成する
        ''' </summary>
        Public MustOverride Sub Create(ByVal layout As LayoutEntity)

        ''' <summary>
        ''' 作成したエレメントを返す。
        ''' </summary>
        Public MustOverride Function GetElement() As Object

#End Region

    End Class
End Namespace
