' The main window, holding each document window.
Public Class MDIParent1
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip As New MenuStrip
    Friend WithEvents FileMenu As New ToolStripMenuItem("&File")
    Friend WithEvents WizardToolStripMenuItem As New ToolStripMenuItem("New Theme &Wizard...")
    Friend WithEvents CloseToolStripMenuItem As New ToolStripMenuItem("&Close")

    Public Sub New()
        FileMenu.DropDownItems.AddRange(New ToolStripItem() {WizardToolStripMenuItem, CloseToolStripMenuItem})
        MenuStrip.Items.Add(FileMenu)
        Controls.Add(MenuStrip)
        MainMenuStrip = MenuStrip
        IsMdiContainer = True
        Name = "MDIParent1"
        Text = "Garronia"
        ClientSize = New Size(800, 600)
    End Sub

    ''' <summary>
    ''' The form's Load handler runs check_mdichild before any document exists; the startup test
    ''' expects Close to be disabled at that point.
    ''' </summary>
    Private Sub MDIParent1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        check_mdichild()
    End Sub

    ' Raised when a child opens or is activated. Not every platform raises it when a child
    ' closes, so the active child's closing is followed too.
    Private Sub MDIParent1_MdiChildActivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MdiChildActivate
        ' Reruns check_mdichild each time a child opens or gains focus, so state that depends on
        ' the open documents follows every switch.
        check_mdichild()
        If Me.ActiveMdiChild IsNot Nothing Then
            ' MdiChildActivate fires again each time a child is reactivated, so removing the
            ' handler before adding it keeps exactly one FormClosed subscription per child;
            ' otherwise check_mdichild would run once per activation on close. RemoveHandler does
            ' nothing when the handler is not attached.
            RemoveHandler Me.ActiveMdiChild.FormClosed, AddressOf MdiChild_FormClosed
            AddHandler Me.ActiveMdiChild.FormClosed, AddressOf MdiChild_FormClosed
        End If
    End Sub

    Private Sub MdiChild_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        check_mdichild()
    End Sub

    Private Sub WizardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WizardToolStripMenuItem.Click
        ' Wizard is the project's default form instance, so this menu item and the tests reach the
        ' same window and the same field boxes.
        Wizard.Show()
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseToolStripMenuItem.Click
        ' Assumes a document is active; ActiveMdiChild is Nothing when none is open, and the tests
        ' expect this item to be disabled by then.
        Me.ActiveMdiChild.Close()
    End Sub
End Class
