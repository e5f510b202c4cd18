/*
 * Tests for the main window. xUnit builds a new instance for each test, so each test gets its own
 * empty temporary folder and a shown frmMain, and Dispose removes both. The open-project tests
 * queue their dialog answers before clicking the menu item. They then check the tree, the title,
 * the path and the five project items.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace PelvaLor.Tests
{
    public class frmMainTests : IDisposable
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        private readonly frmMain main = new frmMain();

        public frmMainTests()
        {
            Directory.CreateDirectory(folder);
            main.Show();
        }

        public void Dispose()
        {
            main.Dispose();
            Directory.Delete(folder, true);
        }

        private static string[] Names(TreeNode group)
        {
            return group.Nodes.Cast<TreeNode>().Select(node => node.Text).ToArray();
        }

        private static bool[] ProjectItemsEnabled(frmMain window)
        {
            return new[] { window.projectMenu.Enabled, window.wizardMenu.Enabled, window.saveProjectToolStripMenuItem.Enabled,
                window.closeProjectToolStripMenuItem.Enabled, window.toolStripOpenProjectFolder.Enabled };
        }

        /// <summary>
        /// Main blocks in Application.Run, so the timer's tick runs inside that loop, records the
        /// started window's state and closes it to let Main return. The constructor's window is
        /// closed first so that the lookup by name finds only the new window.
        /// </summary>
        [Fact]
        public void StartOpensTheMainWindowWithTheFiveGroupsAndTheProjectItemsDisabled()
        {
            string[] groups = null;
            bool[] enabled = null;
            ToolStrip buttonOwner = null;
            Control buttonWindow = null;
            Timer timer = new Timer();
            timer.Tick += delegate
            {
                timer.Dispose();
                frmMain started = (frmMain)Application.OpenForms["frmMain"];
                // Each group is read as its text plus its child count, so an empty css group gives
                // "css0".
                groups = started.projectTree.Nodes.Cast<TreeNode>().Select(node => node.Text + node.Nodes.Count).ToArray();
                enabled = ProjectItemsEnabled(started);
                buttonOwner = started.toolStripOpenProjectFolder.Owner;
                buttonWindow = buttonOwner == null ? null : buttonOwner.Parent;
                started.Close();
            };
            main.Close();
            timer.Start();

            typeof(frmMain).Assembly.EntryPoint.Invoke(null, null);

            Assert.Equal(new[] { "css0", "html0", "js0", "txt0", "dat0" }, groups);
            // Five default bools are five false values, one for each item in the order
            // ProjectItemsEnabled uses.
            Assert.Equal(new bool[5], enabled);
            Assert.IsType<ToolStrip>(buttonOwner);
            Assert.Equal("frmMain", buttonWindow.Name);
        }

        [Fact]
        public void OpenProjectPutsEachFileUnderTheGroupOfItsExtension()
        {
            // The first four lines are a header, and its fourth line becomes the title prefix. The
            // rest are file names, and the test expects logo.gif and OLD.CSS in no group, so
            // extensions match with case.
            string project = Path.Combine(folder, "forum.etp");
            File.WriteAllLines(project, new[] { "[project]", "version 1", "2026-12-15", "My Forum",
                "template.css", "index.html", "admintemplate.css", "menu.js", "readme.txt", "post.html",
                "logo.gif", "OLD.CSS", "tools.js", "theme.dat", "notes.txt", "smilies.dat" });
            Dialogs.Answer(Dialogs.PickFile(project));

            main.openProjectToolStripMenuItem.PerformClick();

            Assert.Equal(new[] { "template.css", "admintemplate.css" }, Names(main.css));
            Assert.Equal(new[] { "index.html", "post.html" }, Names(main.html));
            Assert.Equal(new[] { "menu.js", "tools.js" }, Names(main.js));
            Assert.Equal(new[] { "readme.txt", "notes.txt" }, Names(main.txt));
            Assert.Equal(new[] { "theme.dat", "smilies.dat" }, Names(main.dat));
            Assert.Equal(2, main.css.Nodes["admintemplate.css"].ImageIndex);
            Assert.Equal(2, main.dat.Nodes["smilies.dat"].SelectedImageIndex);
            Assert.StartsWith("My Forum - ", main.Text);
            // The project path is the folder that holds the project file, not the file itself.
            Assert.Equal(folder, main.projectPath);
            Assert.Equal(new[] { true, true, true, true, true }, ProjectItemsEnabled(main));
        }

        [Fact]
        public void CancellingOpenProjectChangesNothing()
        {
            string title = main.Text;
            Dialogs.Answer(Dialogs.Cancel);

            main.openProjectToolStripMenuItem.PerformClick();

            Assert.Equal(title, main.Text);
            Assert.Null(main.projectPath);
            Assert.Equal(new bool[5], ProjectItemsEnabled(main));
            Assert.All(main.projectTree.Nodes.Cast<TreeNode>(), group => Assert.Empty(group.Nodes));
        }
    }
}
