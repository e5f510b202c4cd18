/*
 * Builds the main window in code: a tree with five empty file-type groups, a menu bar and a
 * toolbar whose project items start disabled. Open Project runs a new Project's Load, and the
 * Tools item opens the template parser.
 */
using System;
using System.Windows.Forms;

namespace PelvaLor
{
    /// <summary>
    /// The main window: the project tree with one group a file type, and the project items that
    /// stay disabled until Project.Load has opened a project.
    /// </summary>
    public class frmMain : Form
    {
        #region Public Member Variables
        public TreeView projectTree;
        public TreeNode css;
        public TreeNode html;
        public TreeNode js;
        public TreeNode txt;
        public TreeNode dat;
        public String projectPath;
        public ToolStripMenuItem openProjectToolStripMenuItem;
        public ToolStripMenuItem saveProjectToolStripMenuItem;
        public ToolStripMenuItem closeProjectToolStripMenuItem;
        public ToolStripMenuItem projectMenu;
        public ToolStripMenuItem wizardMenu;
        public ToolStripMenuItem xmlTemplateParserToolStripMenuItem;
        public ToolStripButton toolStripOpenProjectFolder;
        #endregion

        public frmMain()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Controls later in the collection dock first, so adding the tree before the toolbar and
        /// menu leaves the tree filling the space below both.
        /// </summary>
        private void InitializeComponent()
        {
            this.css = new TreeNode("css");
            this.html = new TreeNode("html");
            this.js = new TreeNode("js");
            this.txt = new TreeNode("txt");
            this.dat = new TreeNode("dat");
            this.projectTree = new TreeView();
            this.projectTree.Dock = DockStyle.Fill;
            this.projectTree.Nodes.AddRange(new TreeNode[] { this.css, this.html, this.js, this.txt, this.dat });

            this.openProjectToolStripMenuItem = new ToolStripMenuItem("&Open Project...", null, this.openProjectToolStripMenuItem_Click);
            this.saveProjectToolStripMenuItem = new ToolStripMenuItem("&Save Project");
            this.saveProjectToolStripMenuItem.Enabled = false;
            this.closeProjectToolStripMenuItem = new ToolStripMenuItem("&Close Project");
            this.closeProjectToolStripMenuItem.Enabled = false;
            ToolStripMenuItem fileMenu = new ToolStripMenuItem("&File");
            fileMenu.DropDownItems.AddRange(new ToolStripItem[] { this.openProjectToolStripMenuItem, this.saveProjectToolStripMenuItem, this.closeProjectToolStripMenuItem });
            this.projectMenu = new ToolStripMenuItem("&Project");
            this.projectMenu.Enabled = false;
            this.wizardMenu = new ToolStripMenuItem("&Wizard");
            this.wizardMenu.Enabled = false;
            this.xmlTemplateParserToolStripMenuItem = new ToolStripMenuItem("&XML Template Parser...", null, this.xmlTemplateParserToolStripMenuItem_Click);
            ToolStripMenuItem toolsMenu = new ToolStripMenuItem("&Tools");
            toolsMenu.DropDownItems.Add(this.xmlTemplateParserToolStripMenuItem);
            MenuStrip menuStrip = new MenuStrip();
            menuStrip.Items.AddRange(new ToolStripItem[] { fileMenu, this.projectMenu, this.wizardMenu, toolsMenu });

            this.toolStripOpenProjectFolder = new ToolStripButton("Open Project Folder");
            this.toolStripOpenProjectFolder.Enabled = false;
            ToolStrip toolStrip = new ToolStrip();
            toolStrip.Items.Add(this.toolStripOpenProjectFolder);

            this.Controls.Add(this.projectTree);
            this.Controls.Add(toolStrip);
            this.Controls.Add(menuStrip);
            this.MainMenuStrip = menuStrip;
            this.Name = "frmMain";
            this.Text = "PelvaLor";
        }

        private void openProjectToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Project project = new Project();
            project.Load();
        }

        private void xmlTemplateParserToolStripMenuItem_Click(object sender, EventArgs e)
        {
            new frmXMLTemplateParser().Show();
        }
    }
}
