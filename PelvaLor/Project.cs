/*
 * Loads a project file chosen through an open dialog and shows its contents in the main form. The
 * first four lines are a header, and the fourth becomes the project name. Each later line is added
 * as a tree node under the main form's css, html, js, txt or dat node, according to its extension,
 * and is counted in FileCount. After reading, the project folder is passed to the main form, the
 * window title is set, and the project menus are enabled.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Etier.IconHelper;
using System.IO;

namespace PelvaLor
{
    class Project
    {
        /// <summary>
        /// Looked up by name among the open forms when the Project is constructed, so frmMain must
        /// already be open by then for Load to work.
        /// </summary>
        private frmMain main = (frmMain)Application.OpenForms["frmMain"];
        private IconListManager _iconListManager;

        private ImageList _smallImageList = new ImageList();
        private ImageList _largeImageList = new ImageList();

        private int m_FileCount;
        public int FileCount
        {
            get
            {
                return m_FileCount;
            }
            set
            {
                m_FileCount = value;
            }
        }
        private string m_ProjectName;
        public string Name
        {
            get
            {
                return m_ProjectName;
            }
            set
            {
                m_ProjectName = value;
            }
        }

        private string m_GarroNiaVersion;
        public string GarroNiaVersion
        {
            get
            {
                return m_GarroNiaVersion;
            }
            set
            {
                m_GarroNiaVersion = value;
            }
        }

        private string m_ProjectFilePath;
        public string ProjectFilePath
        {
            get
            {
                return m_ProjectFilePath;
            }
            set
            {
                m_ProjectFilePath = value;
            }
        }

        private string m_ProjectPath;
        public string ProjectPath
        {
            get
            {
                return m_ProjectPath;
            }
            set
            {
                m_ProjectPath = value;
            }
        }

        private DateTime m_DateCreated;
        public DateTime DateCreated
        {
            get
            {
                return m_DateCreated;
            }
            set
            {
                m_DateCreated = value;
            }
        }


        public Project() { }

        /// <summary>
        /// Loads the project...
        /// </summary>
        public void Load()
        {
            _smallImageList.ColorDepth = ColorDepth.Depth32Bit;
            _largeImageList.ColorDepth = ColorDepth.Depth32Bit;
            _smallImageList.ImageSize = new Size(16, 16);
            _largeImageList.ImageSize = new Size(32, 32);

            // A new manager is built on every Load, from the 16-pixel and 32-pixel, 32-bit image
            // lists set up just above.
            _iconListManager = new IconListManager(_smallImageList, _largeImageList);

            // Create and configure OpenFileDialog
            OpenFileDialog newOpenFileDialog = new OpenFileDialog();
            newOpenFileDialog.Filter = "E-Blah Template Editor Projects (*.etp)|*.etp";
            newOpenFileDialog.Title = "Open Project...";

            // Show open file dialog box
            if (newOpenFileDialog.ShowDialog() == DialogResult.OK)
            {
                // Read contents of file
                TextReader userProjectFile = new StreamReader(newOpenFileDialog.FileName);

                ProjectFilePath = newOpenFileDialog.FileName;
                
                string etpline = "";
                // Reads the four header lines, keeping only the one at x == 3 as the name. The
                // loop below therefore starts at the fifth line.
                for (int x = 0; x < 4; x++)
                {
                    etpline = userProjectFile.ReadLine();
                    if (x == 2) { }
                    if (x == 3) { Name = etpline; }
                }
                // Peek returns -1 at the end of the stream, so every remaining line is read, blank
                // ones included.
                while (userProjectFile.Peek() > -1)
                {
                    etpline = userProjectFile.ReadLine();
                    // The extension check is case-sensitive, so "a.CSS" gets no node. The line is
                    // used as both key and text, with image index 2 for the normal and selected
                    // states.
                    if (Path.GetExtension(etpline) == ".css")
                    {
                        main.css.Nodes.Add(etpline, etpline, 2, 2);
                    }
                    if (Path.GetExtension(etpline) == ".html") { main.html.Nodes.Add(etpline, etpline, 2, 2); }
                    if (Path.GetExtension(etpline) == ".js") { main.js.Nodes.Add(etpline, etpline, 2, 2); }
                    if (Path.GetExtension(etpline) == ".txt") { main.txt.Nodes.Add(etpline, etpline, 2, 2); }
                    if (Path.GetExtension(etpline) == ".dat") { main.dat.Nodes.Add(etpline, etpline, 2, 2); }
                    // Counts every line read, whether or not it matched an extension. The count is
                    // never reset, so a second Load on the same instance adds to the earlier
                    // total.
                    FileCount += 1;
                }
                userProjectFile.Close();

                // Takes the directory of the chosen file, so "folder\site.etp" gives "folder".
                ProjectPath = Path.GetDirectoryName(ProjectFilePath);

                main.projectPath = ProjectPath;

                main.Text = Name + " - E-Blah Template Editor";
                main.projectMenu.Enabled = true;
                main.wizardMenu.Enabled = true;
                main.saveProjectToolStripMenuItem.Enabled = true;
                main.closeProjectToolStripMenuItem.Enabled = true;
                main.toolStripOpenProjectFolder.Enabled = true;
            }
        }

    }
}
