Imports System.Drawing.Printing
Imports Midarel.St.Graphics
Imports Midarel.St.UI.Forms.Control.Design

Namespace Document
    ''' <summary>
    ''' 図面を室外機ごとと物件全体に分けて出力するジェネレーター (PDF・DXF) の共通部分です。系統図の組み立てと、印刷用のプレビュー画像を扱います。
    ''' </summary>
    Public MustInherit Class AbstractDrawingGenerator
        Inherits AbstractGenerator
        Implements IPrintable

        ''' <summary>
        ''' Stays Nothing until ResetDesignManager runs; GetPrintDocument and the DXF Generate
        ''' rebuild it, while GetDrawObject builds it only when missing.
        ''' </summary>
        Private _designManager As DesignManager

        ''' <summary>
        ''' Protected, so only derived generators construct it; every argument passes straight to
        ''' AbstractGenerator.
        ''' </summary>
        Protected Sub New(ByVal exportType As ExportType, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity,
                          ByVal designDraw As DesignDraw, ByVal project As Entity.ProjectEntity)
            MyBase.New(exportType, settings, equipment, designDraw, project)
        End Sub

        Public Overridable ReadOnly Property Title As String Implements IPrintable.Title
            Get
                ' Joins DocumentType and PageType with one space; derived classes may override it.
                Return String.Format("{0} {1}", DocumentType, PageType)
            End Get
        End Property

        ''' <summary>系統図を設定から組み立て直します。</summary>
        Protected Sub ResetDesignManager()
            ' Replaces any earlier manager, so later draw-object lookups reflect the current
            ' Settings and Equipment.
            _designManager = DrawingExport.CreateDesignManager(Settings, Equipment)
        End Sub

        ''' <summary>室外機 1 台分のプレビュー画像を作るメソッドの列を返します。</summary>
        Protected Overridable Function GetWiringImageMethods(ByVal outdoor As Midarel.Entity.OutdoorSetting) As IEnumerable(Of System.Func(Of Image))
            ' The default gives no pages for an outdoor unit unless a derived class overrides
            ' this.
            Return New List(Of System.Func(Of Image))
        End Function

        ''' <summary>物件全体のプレビュー画像を作るメソッドの列を返します。</summary>
        Protected Overridable Function GetTotalImageMethods() As IEnumerable(Of System.Func(Of Image))
            ' The default adds no whole-project pages unless overridden.
            Return New List(Of System.Func(Of Image))
        End Function

        Public Function GetPrintDocument() As PrintDocument Implements IPrintable.GetPrintDocument
            ' Rebuilt first so every page reflects the current settings.
            ResetDesignManager()
            ' Holds delegates rather than images; the pages run in order: each outdoor unit's
            ' pages in OutdoorSettings order, then the whole-project pages.
            Dim pages As New List(Of System.Func(Of Image))
            For Each outdoor As Midarel.Entity.OutdoorSetting In Settings.OutdoorSettings
                pages.AddRange(GetWiringImageMethods(outdoor))
            Next
            pages.AddRange(GetTotalImageMethods())
            Return DrawingExport.CreatePrintDocument(Title, pages)
        End Function

        Protected Function GetDrawObject(ByVal no As Integer) As DrawLineageEntity
            ' Built on first use; an existing manager is reused even if the settings changed since
            ' it was built.
            If _designManager Is Nothing Then ResetDesignManager()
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
