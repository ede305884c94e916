' Designer-side part of the main window, a BaseWindow subclass, holding mode-name constants and a
' default row height, the component container it releases on disposal, and event-bound menu items
' for 50 Hz frequency models per country.
Imports VALRIVIA.Framework.UI.Forms
Imports VALRIVIA.Framework.UI.Forms.Control
Imports VALRIVIA.Framework.Resources
Imports VALRIVIA.Framework.Services
Imports ST.Library
Imports ST.Library.UI
Imports ST.Library.Forms
Imports ST.Library.Forms.UI
Imports Library.SPC
Imports Midarel.St.UI.Forms
Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.Resources
Imports Infragistics.Win.UltraWinExplorerBar
Imports Library.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainWindow
    Inherits BaseWindow

#Region "常量"
    ''' <summary>
    ''' 正常模式
    ''' </summary>
    ''' <remarks></remarks>
    Private Const NormalModel As String = "Normal"

    ''' <summary>
    ''' 亚洲模式
    ''' </summary>
    ''' <remarks></remarks>
    Private Const AsiaModel As String = "Asia"

#End Region

#Region "成员变量"
    ''' <summary>
    ''' 默认行高
    ''' </summary>
    ''' <remarks></remarks>
    Private Const DefaultRowHeight As Integer = 20

#End Region

    ''' <summary>
    ''' 释放已使用的资源。
    ''' </summary>
    ''' <param name="disposing">如果应释放托管资源，为 true；否则为 false。</param>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally guarantees the base class still disposes its own resources even if disposing
        ' the component container throws.
        Try
            ' Components are disposed only on an explicit Dispose call, not from the finalizer
            ' path, and the null check covers a form with no designer components.
            If disposing AndAlso Me.components IsNot Nothing Then
                Me.components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' 必需的设计器变量。
    ''' </summary>
    ''' <remarks></remarks>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind handlers to these items, and assigning a new item to a
    ''' field moves those handlers to it.
    ''' </summary>
    Friend WithEvents ToolFrequency50HzThailandModelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolFrequency50HzIndonesiaModelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolFrequency50HzAustraliaModelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolFrequency50HzSingaporeModelToolStripMenuItem As ToolStripMenuItem
End Class
