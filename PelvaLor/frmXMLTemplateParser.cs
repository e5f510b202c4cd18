using System;
using System.Windows.Forms;

namespace PelvaLor
{
    /// <summary>
    /// Runs the TemplateParser on a theme folder the user picks.
    /// </summary>
    public class frmXMLTemplateParser : Form
    {
        #region Public Member Variables
        public Button parseButton;
        #endregion

        public frmXMLTemplateParser()
        {
            this.parseButton = new Button();
            this.parseButton.Text = "Parse Template...";
            this.parseButton.AutoSize = true;
            this.parseButton.Location = new System.Drawing.Point(12, 12);
            this.parseButton.Click += new EventHandler(this.parseButton_Click);
            this.Controls.Add(this.parseButton);
            this.Name = "frmXMLTemplateParser";
            this.Text = "XML Template Parser";
        }

        private void parseButton_Click(object sender, EventArgs e)
        {
            // A parser can load only once, so every run gets a new one.
            TemplateParser parser = new TemplateParser();
            // loadTemplate returns true on cancel too; only a loaded folder has a stylesheet.
            if (parser.loadTemplate(new FolderBrowserDialog()) && parser.templatecsscontents != null)
                parser.parseTemplate();
        }
    }
}
