' A document window inside MDIParent1, filled by its text box.
Public Class Doc
    Inherits System.Windows.Forms.Form

    Friend WithEvents RichTextBox1 As New RichTextBox

    Public Sub New()
        RichTextBox1.Dock = DockStyle.Fill
        Controls.Add(RichTextBox1)
        Name = "Doc"
    End Sub
End Class
