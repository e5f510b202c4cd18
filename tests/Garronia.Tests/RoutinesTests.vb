Imports System.IO
Imports Xunit

Public Class RoutinesTests

    <Fact>
    Public Sub GenCssWritesEachColourBoxIntoItsRule()
        Using New TestFolder()
            ' Colour i+1 is written as "#00000" plus Hex(i+1), so the eleven boxes get #000001 to
            ' #000009, then #00000A and #00000B, and each value marks which box ended up in which
            ' rule.
            Dim boxes = {Wizard.primarytext, Wizard.primarybg, Wizard.titletext, Wizard.title, Wizard.category, Wizard.win1,
                         Wizard.win2, Wizard.win3, Wizard.bots, Wizard.links, Wizard.linkhover}
            For i As Integer = 0 To boxes.Length - 1
                boxes(i).Text = "#00000" & Hex(i + 1)
            Next

            gen_css()

            Dim lines = File.ReadAllLines("template.css")
            ' rule skips lines up to the given selector and stops at the next closing brace, so
            ' each check looks only inside that one rule; the expected lines must match the
            ' spacing in the file exactly.
            Dim rule = Function(selector As String) lines.SkipWhile(Function(line) line <> selector).TakeWhile(Function(line) line <> "}")
            Assert.Contains("         color      : #000001;", rule("body, table, td {"))
            Assert.Contains("         background-color: #000002;", rule("body {"))
            Assert.Contains("    color      : #000003;", rule(".titlebg, .catbg {"))
            Assert.Contains("    background-color: #000004;", rule(".titlebg {"))
            Assert.Contains("    background-color: #000005;", rule(".catbg {"))
            Assert.Contains("    background-color: #000006;", rule(".win {"))
            Assert.Contains("    background-color: #000007;", rule(".win2 {"))
            Assert.Contains("    background-color: #000008;", rule(".win3 {"))
            Assert.Contains("    color      : #000009;", rule(".onlinebots {"))
            Assert.Contains("    color          : #00000A;", rule("a, a:link, a:active, a:visited {"))
            Assert.Contains("    color          : #00000B;", rule("a:hover {"))
        End Using
    End Sub

    ''' <summary>
    ''' With a logo path, the line after the body's opening div is the img tag; with an empty path
    ''' that line is the table, so no logo line is written.
    ''' </summary>
    <Theory>
    <InlineData("images/logo.png", "<img src=""images/logo.png"" alt=""logo"" />")>
    <InlineData("", "<table cellpadding=""3"" width=""100%"">")>
    Public Sub GenHtmlWritesTheLogoOnlyWhenItHasAPathAndTheFooterAsTyped(ByVal logo As String, ByVal afterBodyDiv As String)
        Using New TestFolder()
            Wizard.logopath.Text = logo
            ' The footer holds markup, and it must appear unchanged as the line before the last
            ' closing div.
            Wizard.footer.Text = "<p>Hosted at <b>home</b></p>"

            gen_html()

            Dim lines = File.ReadAllLines("template.html").ToList()
            Assert.Equal(afterBodyDiv, lines(lines.IndexOf("<div>") + 1))
            Assert.Equal("<p>Hosted at <b>home</b></p>", lines(lines.LastIndexOf("</div>") - 1))
        End Using
    End Sub

    <Fact>
    Public Sub CheckWizNamesEachEmptyFieldInTurn()
        ' The Wizard default instance is new, so every field is empty; Using disposes boxes before
        ' the folder, and the expected order shows check_wiz asking for the website first and the
        ' name last.
        Using folder As New TestFolder(), boxes As New MessageBoxes()
            check_wiz()

            Assert.Equal({"Please enter a value for your website.", "Please enter a description of your theme.", "Please give your theme a name."}, boxes.Messages)
        End Using
    End Sub
End Class
