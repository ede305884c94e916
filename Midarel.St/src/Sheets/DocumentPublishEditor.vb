' Lists document links in a sheet, one row per link with its entity kept in the row tag, then acts
' on those rows: copying the checked files into a folder, opening one file for preview, or
' checking or unchecking every row. SetValue must run first, because Publish, Preview and
' ChangeAllUseState all read the rows and tags it creates.
Imports System.IO
Imports VALRIVIA.Framework
Imports Midarel.St.Entity
Imports Midarel.St.UI.Forms.Control

Namespace Sheets
    Public Class DocumentPublishEditor
        Inherits AbstractSheets

        Public Class Columns

            ''' <summary>使用するかどうか</summary>
            Public Const Use As Integer = 0

            ''' <summary>資料名称</summary>
            Public Const Name As Integer = 1

            ''' <summary>プレビュー</summary>
            Public Const Preview As Integer = 2
        End Class

        Private _links As IEnumerable(Of DocumentLinkEntity)

        Public Sub New(baseSheets As SettingSheet, links As IEnumerable(Of DocumentLinkEntity))
            MyBase.New(baseSheets, Nothing)
            _links = links
        End Sub

        Public Sub SetValue()
            Try
                Me.Sheets.BeginUpdate()

                ' Clearing to zero rows before adding one row per link keeps each row index equal
                ' to the link's position in _links, so each row's tag matches the name shown.
                Me.Sheets.MaxRows = 0
                For Each link As DocumentLinkEntity In _links
                    Me.Sheets.MaxRows += 1
                    SetRow(Me.Sheets.MaxRows - 1, link)
                Next
            Finally
                Me.Sheets.EndUpdate()
            End Try
        End Sub

        Private Sub SetRow(ByVal rowIndex As Integer, ByVal link As DocumentLinkEntity)
            Me.Sheets.SetValue(Columns.Name, rowIndex, link.Name)
            Me.Sheets.Rows(rowIndex).Tag = link
            Me.Sheets.AutofitRowHeight(rowIndex)
        End Sub

        Public Sub Publish(ByVal directory As String)
            For index As Integer = 0 To Me.Sheets.MaxRows - 1
                ' Only rows whose Use cell is checked are copied, and a link whose file does not
                ' exist is skipped without error.
                If Me.Sheets.GetValue(Of Boolean)(Columns.Use, index) = False Then Continue For
                Dim link As DocumentLinkEntity = Me.GetRowTag(Of DocumentLinkEntity)(index)
                If Not File.Exists(link.FilePath) Then Continue For
                Dim fileName As String = Path.GetFileName(link.FilePath)
                Dim destFileName As String = Path.Combine(directory, fileName)
                ' Overwrite is on, so a file of the same name already in the folder is replaced;
                ' if two checked links share a file name, the lower row's file is the one left.
                File.Copy(link.FilePath, destFileName, True)
            Next
        End Sub

        Public Sub Preview(ByVal rowIndex As Integer)
            Dim link As DocumentLinkEntity = Me.GetRowTag(Of DocumentLinkEntity)(rowIndex)
            If Not File.Exists(link.FilePath) Then Exit Sub
            ' Opens the file with its shell association; if the file does not exist, nothing
            ' happens.
            Process.Start(link.FilePath)
        End Sub

        Public Sub ChangeAllUseState(ByVal use As Boolean)
            For index As Integer = 0 To Me.Sheets.MaxRows - 1
                Me.Sheets.SetValue(Columns.Use, index, use)
            Next
        End Sub
    End Class

End Namespace
