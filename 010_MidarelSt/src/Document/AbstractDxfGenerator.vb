Imports System.Drawing.Printing
Imports Midarel.St.Graphics
Imports Midarel.St.Manager
Imports Midarel.St.UI.Forms.Control.Design

Namespace Document
    ''' <summary>
    ''' 図面を DXF に出力するジェネレーターの基底クラスです。設計図から書き出した DXF を、出力形式
    ''' (DXFTemplateDefaultLimit / DXFTemplateVersion14) の修正規則で書き直して保存します。
    ''' </summary>
    Public MustInherit Class AbstractDxfGenerator
        Inherits AbstractGenerator
        Implements IPrintable

        Private _designManager As DesignManager

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity,
                       ByVal designDraw As DesignDraw, ByVal project As Entity.ProjectEntity)
            MyBase.New(ExportType.Dxf, settings, equipment, designDraw, project)
        End Sub

        Public Overridable ReadOnly Property Title As String Implements IPrintable.Title
            Get
                Return String.Format("{0} {1}", DocumentType, PageType)
            End Get
        End Property

        Public Overrides Sub Generate(ByVal filePath As String)
            _designManager = DrawingExport.CreateDesignManager(Settings, Equipment)
            Dim directory As String = DrawingExport.GetDirectory(filePath)
            Dim fixer As New FormatFixer()
            fixer.Load(Settings.OptionSetting.Frame.DxfFormat)
            Dim total As New List(Of DrawLineageEntity)
            For Each pair In DrawingExport.GetOutdoorNames(Settings)
                total.Add(GetDrawObject(pair.Key.No))
                GenerateWiring(directory, fixer, pair.Key, pair.Value)
            Next
            GenerateTotal(directory, fixer, total)
        End Sub

        ''' <summary>室外機 1 台分のファイルを出力します。</summary>
        Protected Overridable Sub GenerateWiring(ByVal directory As String, ByVal fixer As FormatFixer, ByVal outdoor As Midarel.Entity.OutdoorSetting, ByVal name As String)
        End Sub

        ''' <summary>物件全体のファイルを出力します。</summary>
        Protected Overridable Sub GenerateTotal(ByVal directory As String, ByVal fixer As FormatFixer, ByVal total As List(Of DrawLineageEntity))
        End Sub

        ''' <summary>室外機 1 台分のプレビュー画像を作るメソッドの列を返します。</summary>
        Protected Overridable Function GetWiringImageMethods(ByVal outdoor As Midarel.Entity.OutdoorSetting) As IEnumerable(Of System.Func(Of Image))
            Return New List(Of System.Func(Of Image))
        End Function

        ''' <summary>物件全体のプレビュー画像を作るメソッドの列を返します。</summary>
        Protected Overridable Function GetTotalImageMethods() As IEnumerable(Of System.Func(Of Image))
            Return New List(Of System.Func(Of Image))
        End Function

        Public Function GetPrintDocument() As PrintDocument Implements IPrintable.GetPrintDocument
            _designManager = DrawingExport.CreateDesignManager(Settings, Equipment)
            Dim pages As New List(Of System.Func(Of Image))
            For Each outdoor As Midarel.Entity.OutdoorSetting In Settings.OutdoorSettings
                pages.AddRange(GetWiringImageMethods(outdoor))
            Next
            pages.AddRange(GetTotalImageMethods())
            Return DrawingExport.CreatePrintDocument(Title, pages)
        End Function

        Protected Function GetDrawObject(ByVal no As Integer) As DrawLineageEntity
            If _designManager Is Nothing Then
                _designManager = DrawingExport.CreateDesignManager(Settings, Equipment)
            End If
            Return _designManager.GetDrawObject(no)
        End Function

        Protected Function GetPageSize() As Size
            Return DrawingExport.GetPageSize()
        End Function

        Protected Function GetDestination(ByVal directory As String, ByVal format As String, ByVal ParamArray values As Object()) As String
            Return DrawingExport.GetDestination(directory, format, values)
        End Function
    End Class
End Namespace
