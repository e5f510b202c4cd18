Imports System.IO
Imports Xunit

Public Class MDIParent1Tests

    <Fact>
    Public Sub StartOpensTheMdiParentWithCloseDisabled()
        Dim started As Form = Nothing
        Dim closeEnabled As Boolean = True
        ' The Tick handler runs inside the message loop that My.Application.Run starts, so it can
        ' read the started window and close it, which makes Run return; the timer is disposed
        ' first so it cannot tick again.
        Dim timer As New Timer
        AddHandler timer.Tick, Sub()
                                   timer.Dispose()
                                   ' OpenForms finds the window by its Name, which the MDIParent1
                                   ' constructor sets.
                                   started = Application.OpenForms("MDIParent1")
                                   closeEnabled = MDIParent1.CloseToolStripMenuItem.Enabled
                                   started.Close()
                               End Sub
        timer.Start()

        My.Application.Run(New String() {})

        Assert.IsType(Of MDIParent1)(started)
        Assert.True(started.IsMdiContainer)
        Assert.False(closeEnabled)
    End Sub

    <Fact>
    Public Sub CloseClosesTheActiveDocumentAndIsDisabledOnceNoneIsLeft()
        Using test As New TestFolder()
            ' theme.dat is loaded first and template.css second, so the CSS document is the active
            ' one when Close is clicked.
            MDIParent1.Show()
            gen_dat()
            load_data()
            gen_css()
            load_css()
            Assert.True(MDIParent1.CloseToolStripMenuItem.Enabled)

            MDIParent1.CloseToolStripMenuItem.PerformClick()

            ' Only theme.dat is left open, which shows that Close took the active, most recently
            ' opened document.
            Assert.Equal(Path.Combine(test.Folder, "theme.dat"), Assert.Single(MDIParent1.MdiChildren).Text)
            Assert.True(MDIParent1.CloseToolStripMenuItem.Enabled)

            MDIParent1.CloseToolStripMenuItem.PerformClick()

            Assert.Empty(MDIParent1.MdiChildren)
            ' Once no document is left, the test expects Close to be disabled.
            Assert.False(MDIParent1.CloseToolStripMenuItem.Enabled)
        End Using
    End Sub
End Class
