Imports GrapeCity.Win.ElTabelle
Imports VALRIVIA.Framework.Globalization.Localizer
Imports VALRIVIA.Framework.UI.Forms.Control

Public Class UiFormsTests

    ''' <summary>
    ''' Messages are keyed by their number as text: "2" is a plain text and "102" takes two format
    ''' arguments.
    ''' </summary>
    Private Shared Function MessageResource() As ResourceCollection
        Dim resource As New ResourceCollection()
        resource.Add(New ResourceEntity(Nothing, "2") With {.Text = "Exit?"})
        resource.Add(New ResourceEntity(Nothing, "102") With {.Text = "Delete {0} of {1}?"})
        Return resource
    End Function

    <Fact>
    Public Sub GetMessage_FindsTheNumberAndFillsTheArguments()
        Dim manager As New MessageManager() With {.Resource = MessageResource()}

        Assert.Equal("Exit?", manager.GetMessage(2))
        Assert.Equal("Delete 1 of 3?", manager.GetMessage(102, 1, 3))
        ' A number with no entry gives an empty string, not an exception.
        Assert.Equal(String.Empty, manager.GetMessage(999))
    End Sub

    <Fact>
    Public Sub GetMessage_WithoutOwnResource_ReadsTheLastLoaded()
        ' Designers give sheets managers of their own, with no resource.
        Dim sheetManager As New MessageManager()
        ' Only created, never called: its resource is what the manager without one reads.
        Dim formManager As New MessageManager() With {.Resource = MessageResource()}

        Assert.Equal("Exit?", sheetManager.GetMessage(2))
    End Sub

    ''' <summary>
    ''' Control and menu names match the resource keys added in the test below, so LoadResource
    ''' finds their texts.
    ''' </summary>
    Private Class LocalizedForm
        Inherits BasicForm

        Public ReadOnly TitleLabel As New BasicLabel() With {.Name = "TitleLabel", .Text = "Title"}
        Public ReadOnly FileItem As New ToolStripMenuItem() With {.Name = "FileToolStripMenuItem", .Text = "File"}
        Public ReadOnly ExitItem As New ToolStripMenuItem() With {.Name = "FileExitToolStripMenuItem", .Text = "Exit"}
        Public ReadOnly ListSheet As New BasicSheet() With {.Name = "ListSheet", .MaxColumns = 2, .MaxRows = 1}

        Public Sub New()
            Name = "LocalizedForm"
            Dim menu As New MenuStrip() With {.Name = "MasterMenuStrip"}
            FileItem.DropDownItems.Add(ExitItem)
            menu.Items.Add(FileItem)
            Controls.Add(menu)
            Controls.Add(TitleLabel)
            Controls.Add(ListSheet)
        End Sub

        ''' <summary>
        ''' The culture is set first because LoadResource reads its texts from it.
        ''' </summary>
        Public Sub ChangeCulture(ByVal culture As CultureEntity)
            CultureEntity = culture
            LoadResource()
        End Sub
    End Class

    <Fact>
    Public Sub LoadResource_PutsTheCultureTextsOnControlsMenusSheetsAndMessages()
        Dim culture As New CultureEntity() With {.Name = "de-DE", .MessageResource = MessageResource()}
        culture.Resource.Add(New ResourceEntity("LocalizedForm", "LocalizedForm") With {.Text = "Projekte"})
        culture.Resource.Add(New ResourceEntity("LocalizedForm", "TitleLabel") With {.Text = "Titel"})
        culture.Resource.Add(New ResourceEntity("LocalizedForm", "FileExitToolStripMenuItem") With {.Text = "Beenden"})
        ' The sheet entry carries two more keys; the test expects its text as the caption of
        ' ColumnHeaders(1, 0).
        culture.Resource.Add(New ResourceEntity("LocalizedForm", "ListSheet", "H1", "0") With {.Text = "Name"})

        Using form As New LocalizedForm()
            form.ChangeCulture(culture)

            Assert.Equal("Projekte", form.Text)
            Assert.Equal("Titel", form.TitleLabel.Text)
            ' There is no entry for this item, so it keeps its own text.
            Assert.Equal("File", form.FileItem.Text)
            Assert.Equal("Beenden", form.ExitItem.Text)
            Assert.Equal("Name", form.ListSheet.ColumnHeaders(1, 0).Caption)
            ' Messages come from the culture's MessageResource, not from its Resource.
            Assert.Equal("Exit?", form.MessageManager.GetMessage(2))
        End Using
    End Sub

    ''' <summary>
    ''' Calls the protected header handler directly, as a header click would.
    ''' </summary>
    Private Class ClickableSheet
        Inherits BasicSheet

        Public Sub ClickColumnHeader(ByVal column As Integer)
            ColumnHeaderClick(Me, New ClickEventArgs(column, 0))
        End Sub
    End Class

    <Fact>
    Public Sub ColumnHeaderClick_SortsNumbersAscendingThenDescending()
        Using sheet As New ClickableSheet() With {.MaxColumns = 1, .MaxRows = 3}
            sheet.SetValue(0, 0, 10)
            sheet.SetValue(0, 1, 9)
            sheet.SetValue(0, 2, 100)

            sheet.ClickColumnHeader(0)
            ' Sorted as numbers: as text, the order would be 10, 100, 9.
            Assert.Equal(New Object() {9, 10, 100}, {sheet.GetValue(0, 0), sheet.GetValue(0, 1), sheet.GetValue(0, 2)})

            ' A second click on the same column reverses the order.
            sheet.ClickColumnHeader(0)
            Assert.Equal(New Object() {100, 10, 9}, {sheet.GetValue(0, 0), sheet.GetValue(0, 1), sheet.GetValue(0, 2)})
        End Using
    End Sub

End Class
