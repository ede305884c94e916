Imports Midarel.St

Public Class DesignWindowTests

    ''' <summary>
    ''' Next > "Central Controller / BMS System Setting" opens the BMS step on the same project.
    ''' </summary>
    <Fact>
    Public Sub GetNextWindow_OpensTheBmsStepOnTheCurrentProject()
        Dim parameter As New Midarel.St.Entity.Parameter()
        Dim history As New Midarel.St.Entity.HistoryEntity() With {.Guid = "project-1"}

        ' IsChanged is set so the test can see the flag carried over.
        Using current As New SystemSelectWindow() With {.Parameter = parameter, .CurrentHistory = history, .IsChanged = True}
            Using nextWindow As WizardWindow = WizardNavigator.GetNextWindow(WizardWindowRole.BmsSetting, current)
                Assert.IsType(Of BmsSettingDialog)(nextWindow)
                ' Same rather than Equal: the next window must take the current window's own
                ' Parameter and history objects, and its changed flag.
                Assert.Same(parameter, nextWindow.Parameter)
                Assert.Same(history, nextWindow.CurrentHistory)
                Assert.True(nextWindow.IsChanged)
            End Using
        End Using

        ' The None role, here with no current window, is rejected with ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() WizardNavigator.GetNextWindow(WizardWindowRole.None, Nothing))
    End Sub

End Class
