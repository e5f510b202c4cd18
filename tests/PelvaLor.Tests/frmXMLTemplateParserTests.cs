/*
 * Tests for the template parser window. Each test writes the five theme files into a new folder
 * under the user's personal folder. It also makes a temporary output folder the working directory,
 * where the parser's XML files are expected, and opens the parser window from the main menu. Parse
 * answers the folder dialog with the theme and records the one message box that follows. Classes
 * reduces an output file to one string per rule for comparison.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using Xunit;

namespace PelvaLor.Tests
{
    /// <summary>
    /// The folder dialog opens in the user's personal folder, so each theme is made there.
    /// </summary>
    public class frmXMLTemplateParserTests : IDisposable
    {
        /// <summary>
        /// The parser needs all five files. They start empty, and each test overwrites or deletes
        /// the ones it needs.
        /// </summary>
        private static readonly string[] ThemeFiles = { "template.css", "template.html", "theme.dat", "admintemplate.css", "smilies.html" };
        private readonly string themeName = "PelvaLorTest" + Path.GetRandomFileName();
        private readonly string theme;
        private readonly string output = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        private readonly string workingDirectory = Environment.CurrentDirectory;
        private readonly frmMain main = new frmMain();
        private readonly frmXMLTemplateParser window;
        private readonly List<string> messages = new List<string>();

        public frmXMLTemplateParserTests()
        {
            theme = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), themeName);
            Directory.CreateDirectory(theme);
            Directory.CreateDirectory(output);
            Environment.CurrentDirectory = output;
            foreach (string file in ThemeFiles)
                File.WriteAllText(Path.Combine(theme, file), "");
            main.Show();
            main.xmlTemplateParserToolStripMenuItem.PerformClick();
            window = (frmXMLTemplateParser)Application.OpenForms["frmXMLTemplateParser"];
        }

        public void Dispose()
        {
            window.Dispose();
            main.Dispose();
            // The working directory belongs to the whole process, so it is restored before the
            // folders are deleted.
            Environment.CurrentDirectory = workingDirectory;
            Directory.Delete(theme, true);
            Directory.Delete(output, true);
        }

        private void Parse()
        {
            Dialogs.Answer(Dialogs.PickFolder(themeName), Dialogs.ReadMessage(messages));
            window.parseButton.PerformClick();
        }

        /// <summary>
        /// A cssclass named body with properties color and font-size becomes
        /// "body{color=#333333;font-size=11px}".
        /// </summary>
        private string[] Classes(string xml)
        {
            return XDocument.Load(Path.Combine(output, xml)).Root.Elements("cssclass").Select(cssclass => (string)cssclass.Attribute("name") + "{" +
                string.Join(";", cssclass.Elements("property").Select(property => property.Attribute("name").Value + "=" + property.Attribute("value").Value)) + "}").ToArray();
        }

        [Fact]
        public void ParsingAThemeWritesEachRuleWithItsProperties()
        {
            // Expected: spaces around a colon are trimmed, "div #header" is written as "#header",
            // and a rule opened and closed on one line, as .one, gets no properties.
            File.WriteAllLines(Path.Combine(theme, "template.css"), new[] {
                "body, table {", "    color: #333333;", "    font-size  : 11px;", "}", "",
                "div #header {", "    background-color: #FFFFFF;", "    border: 1px solid #000;", "}",
                ".smalltext {", "    font-size: 9px;", "}",
                ".one { color: red; }" });
            File.WriteAllLines(Path.Combine(theme, "admintemplate.css"), new[] { ".admin {", "    width: 100%;", "}" });

            Parse();

            Assert.Equal(new[] { "Template successfully parsed!" }, messages);
            Assert.Equal(new[] { "body, table{color=#333333;font-size=11px}", "#header{background-color=#FFFFFF;border=1px solid #000}",
                ".smalltext{font-size=9px}", ".one{}" }, Classes("template.xml"));
            Assert.Equal(new[] { ".admin{width=100%}" }, Classes("admintemplate.xml"));
            Assert.Equal(".css", (string)XDocument.Load(Path.Combine(output, "template.xml")).Root.Attribute("filetype"));
        }

        [Fact]
        public void EachRuleReadsItsOwnPropertiesAndADeclarationClosingARuleStartsNoNewOne()
        {
            // .none opens and closes on one line and gets nothing. In h1, the declaration that
            // shares a line with the closing brace is dropped, and no rule starts from it.
            File.WriteAllLines(Path.Combine(theme, "template.css"), new[] {
                ".small {", "    font-size: 9px;", "}", ".none {}",
                ".smaller, .small b {", "    font-weight: bold;", "}",
                "h1 {", "    margin: 0;", "    padding: 0; }" });

            Parse();

            Assert.Equal(new[] { "Template successfully parsed!" }, messages);
            Assert.Equal(new[] { ".small{font-size=9px}", ".none{}", ".smaller, .small b{font-weight=bold}", "h1{margin=0}" }, Classes("template.xml"));
        }

        /// <summary>
        /// Missing files are named in ThemeFiles order, separated by commas with "and" before the
        /// last.
        /// </summary>
        [Theory]
        [InlineData("Unable to find smilies.html.", "smilies.html")]
        [InlineData("Unable to find template.html and theme.dat.", "template.html", "theme.dat")]
        [InlineData("Unable to find template.css, theme.dat and admintemplate.css.", "template.css", "theme.dat", "admintemplate.css")]
        public void MissingFilesAreAllNamedAndNothingIsParsed(string message, params string[] missing)
        {
            foreach (string file in missing)
                File.Delete(Path.Combine(theme, file));

            Parse();

            Assert.Equal(new[] { message }, messages);
            // No XML is written when any file is missing.
            Assert.Empty(Directory.GetFiles(output));
        }

        [Fact]
        public void CancellingTheFolderDialogParsesNothing()
        {
            // Only the dialog is answered, because a cancelled pick shows no message box.
            Dialogs.Answer(Dialogs.Cancel);

            window.parseButton.PerformClick();

            Assert.Empty(Directory.GetFiles(output));
        }
    }
}
