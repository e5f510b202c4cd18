/*
 * Lets the user pick a theme folder, reads five expected files into lists of lines, then turns the
 * rules of the two stylesheets into CSSClass objects and writes each set out as an XML file.
 * loadTemplate must run first, because parseTemplate reads templatecsscontents and
 * admincsscontents through parseCSS. parseCSSClasses finds selector lines and hands each one to
 * parseCSSProperties, which collects declarations up to the next closing brace. Both levels of
 * dictionary are keyed 0, 1, 2… in order of appearance, and the XML writers depend on that when
 * they walk them with a plain index loop.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using System.Xml;

namespace PelvaLor
{
    public class TemplateParser
    {
        #region Public Member Variables
        public String Message = "";
        #endregion

        #region Private Member Variables
        private ArrayList m_templatecss;
        private ArrayList m_templatehtml;
        private ArrayList m_themedata;
        private ArrayList m_admincss;
        private ArrayList m_smilies;
        /// <summary>
        /// Keys follow loadTemplate's order, so template.css gets 0 and admintemplate.css gets 1,
        /// but admintemplate.css gets 0 when template.css is missing.
        /// </summary>
        private Dictionary<int,ArrayList> m_CSSFiles;
        private Dictionary<int, CSSClass> m_TemplateClasses;
        private Dictionary<int, CSSClass> m_AdminClasses;
        /// <summary>
        /// Looked up once, when the parser is constructed; the OpenForms name indexer gives null if
        /// no open form has that name.
        /// </summary>
        private frmXMLTemplateParser xmltp = (frmXMLTemplateParser)Application.OpenForms["frmXMLTemplateParser"];
        #endregion

        #region Public Accessors and Utility Methods
        public ArrayList templatecsscontents
        {
            get
            {
                return m_templatecss;
            }
            set
            {
                this.m_templatecss = value;
            }
        }

        public ArrayList templatehtmlcontents
        {
            get
            {
                return m_templatehtml;
            }
            set
            {
                this.m_templatehtml = value;
            }
        }

        public ArrayList themedatacontents
        {
            get
            {
                return m_themedata;
            }
            set
            {
                this.m_themedata = value;
            }
        }

        public ArrayList admincsscontents
        {
            get
            {
                return m_admincss;
            }
            set
            {
                this.m_admincss = value;
            }
        }

        public ArrayList smiliescontents
        {
            get
            {
                return m_smilies;
            }
            set
            {
                this.m_smilies = value;
            }
        }

        public Dictionary<int,ArrayList> CSSFiles
        {
            get
            {
                return m_CSSFiles;
            }
            set
            {
                this.m_CSSFiles = value;
            }
        }

        public Dictionary<int,CSSClass> TemplateClasses
        {
            get
            {
                return m_TemplateClasses;
            }
            set
            {
                this.m_TemplateClasses = value;
            }
        }

        public Dictionary<int, CSSClass> AdminClasses
        {
            get
            {
                return m_AdminClasses;
            }
            set
            {
                this.m_AdminClasses = value;
            }
        }

        /// <summary>
        /// Only the dictionaries are created here; the five line lists stay null until loadTemplate
        /// reads the matching files.
        /// </summary>
        public TemplateParser()
        {
            TemplateClasses = new Dictionary<int,CSSClass>();
            AdminClasses = new Dictionary<int, CSSClass>();
            CSSFiles = new Dictionary<int, ArrayList>();
        }
        
        /// <summary>
        /// Returns false only when a folder was chosen and at least one of the five files is
        /// missing; a cancelled dialog also returns true with nothing loaded. Files that exist are
        /// still read even when others are missing.
        /// </summary>
        public bool loadTemplate(FolderBrowserDialog fbd)
        {
            fbd.ShowNewFolderButton = false;
            fbd.Description = "Select a folder with the theme you would like to parse.";
            fbd.RootFolder = Environment.SpecialFolder.Personal;
            DialogResult result = fbd.ShowDialog();
            if (result == DialogResult.OK)
            {
                ArrayList filecheck = new ArrayList();                
                FileInfo checkfilecss = new FileInfo(Path.Combine(fbd.SelectedPath, "template.css"));
                FileInfo checkfilehtml = new FileInfo(Path.Combine(fbd.SelectedPath, "template.html"));
                FileInfo checkfiledata = new FileInfo(Path.Combine(fbd.SelectedPath, "theme.dat"));
                FileInfo checkfileacss = new FileInfo(Path.Combine(fbd.SelectedPath, "admintemplate.css"));
                FileInfo checkfilesmilies = new FileInfo(Path.Combine(fbd.SelectedPath, "smilies.html"));
                int nextcssfilekey = 0;
                if (!checkfilecss.Exists)
                    filecheck.Add("template.css");
                else
                {
                    this.templatecsscontents = this.loadTextFile(Path.Combine(fbd.SelectedPath, "template.css"));
                    // Keys restart at 0 on every call, and Dictionary.Add throws on an existing
                    // key, so a second load through the same parser throws here.
                    CSSFiles.Add(nextcssfilekey, this.templatecsscontents);
                    nextcssfilekey++;
                }

                if (!checkfilehtml.Exists)
                    filecheck.Add("template.html");
                else
                    this.templatehtmlcontents = this.loadTextFile(Path.Combine(fbd.SelectedPath, "template.html"));

                if (!checkfiledata.Exists)
                    filecheck.Add("theme.dat");
                else
                    this.themedatacontents = this.loadTextFile(Path.Combine(fbd.SelectedPath, "theme.dat"));

                if (!checkfileacss.Exists)
                    filecheck.Add("admintemplate.css");
                else
                {
                    this.admincsscontents = this.loadTextFile(Path.Combine(fbd.SelectedPath, "admintemplate.css"));
                    CSSFiles.Add(nextcssfilekey, this.admincsscontents);
                    nextcssfilekey++;
                }

                if (!checkfilesmilies.Exists)
                    filecheck.Add("smilies.html");
                else
                    this.smiliescontents = this.loadTextFile(Path.Combine(fbd.SelectedPath, "smilies.html"));

                if (filecheck.Count > 0)
                {
                    this.displayError(filecheck);
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Returns one string per line with line terminators removed; Peek gives -1 at end of
        /// stream, so an empty file yields an empty list.
        /// </summary>
        private ArrayList loadTextFile(String file)
        {
            ArrayList contents = new ArrayList();
            TextReader tr = new StreamReader(file);
            while (tr.Peek() > -1)
                contents.Add(tr.ReadLine());
            tr.Close();
            return contents;
        }

        /// <summary>
        /// Joins the names into one phrase: ["a","b","c"] builds "a, " at i=0, "b and " at i=1 and
        /// "c" at i=2, giving "a, b and c"; two names give "a and b". For one name, Count - 2 is
        /// -1, so only the last-item branch adds text.
        /// </summary>
        private void displayError(ArrayList errors)
        {
            String errorstr = "";
            for (int i = 0; i < errors.Count; i++)
            {
                if (errors.Count > 2)
                {
                    if (i < errors.Count - 2)
                        errorstr += errors[i].ToString() + ", ";
                }

                if (i == errors.Count - 2)
                    errorstr += errors[i].ToString() + " and ";

                if (i == errors.Count - 1)
                    errorstr += errors[i].ToString();

            }
            if (errors.Count == 1)
                errorstr = errors[0].ToString();

            MessageBox.Show("Unable to find " + errorstr + ".");
        }

        /// <summary>
        /// Both CSS line lists must have been loaded; if either is null, parseCSSClasses throws on
        /// file.Count and no XML is written.
        /// </summary>
        public void parseTemplate()
        {
            this.parseCSS();
            this.generateXML();
        }

        private void parseHTML()
        {
        }

        private void parseDataFile()
        {
        }

        private void parseCSS()
        {
            this.parseCSSClasses(templatecsscontents, TemplateClasses);
            this.parseCSSClasses(admincsscontents, AdminClasses);
        }

        private void parseCSSClasses(ArrayList file, Dictionary<int,CSSClass> CSSClasses)
        {
            String checker = "";
            String cssid = "";
            int classcounter = 0;
            for (int i = 0; i < file.Count; i++)
            {
                // A line counts as a selector when it has "{" and no ";", or has "{", ";" and "}"
                // together: "a {" and "a { color: red; }" qualify, but "a { color: red;" does not.
                checker = file[i].ToString();
                int start = 0;
                int end = checker.Length;
                // Test for a css class bracket incase it contains one.
                if ((checker.Contains("{") && !checker.Contains(";")) || (checker.Contains("{") && checker.Contains(";") && checker.Contains("}")))
                {
                    //Test if we have a css id, if we do store where it starts.
                    if (checker.Contains("#"))
                    {
                        // Example: in "div #nav {" the "#" is at index 4 and the last "{" at 9, so
                        // Substring(4, 5) trimmed gives "#nav"; with no "#", "body {" gives
                        // "body". A "#" after the brace, as in "a { color: #fff; }", makes the
                        // length negative and Substring throws ArgumentOutOfRangeException.
                        start = checker.IndexOf("#");
                    }
                    // Define where the { is.
                    end = checker.LastIndexOf("{");

                    // Get the css name, trimming the leading and trailing spaces away.
                    cssid = checker.Substring(start, end - start).Trim();
                    CSSClass cssclass = new CSSClass();
                    cssclass.Name = cssid;
                    // classcounter restarts at 0 on each call, so CSSClasses must start empty; the
                    // keys then run 0 to n-1 in file order.
                    CSSClasses.Add(classcounter, cssclass);
                    // The outer loop keeps going from i + 1, so the declaration lines are tested
                    // as selectors too, but they pass over because they lack "{".
                    this.parseCSSProperties(file, cssclass, i);
                    classcounter++;
                }
            }
        }

        /// <summary>
        /// Reads declarations from the rule's selector line up to the first line containing "}";
        /// declarations on the same line as "{" or "}" are not read.
        /// </summary>
        private void parseCSSProperties(ArrayList file, CSSClass cssclass, int line)
        {
            String checker = "";
            int counter = 0;
            // Clearing first lets counter start at 0 without clashing with keys already in the
            // object.
            cssclass.Properties.Clear();

            // A rule that closes on its selector line stops at once.
            for (int k = line; k < file.Count; k++)
            {
                checker = file[k].ToString();
                if (!checker.Contains("}"))
                {
                    // A line needs both ":" and ";" to count, so a declaration split across lines
                    // is skipped.
                    if (checker.Contains(":") && checker.Contains(";"))
                    {
                        String[] propertyparts = checker.Split(':');
                        String cssproperty = propertyparts[0].Trim();
                        // Example: "  color: red;" splits into "  color" and " red;"; the last
                        // character of the second part is cut before trimming, giving name "color"
                        // and value "red". Only the text between the first and second colon is
                        // read.
                        String cssvalue = propertyparts[1].Substring(0, propertyparts[1].Length - 1).Trim();
                        CSSProperty csspr = new CSSProperty();
                        csspr.Name = cssproperty;
                        csspr.Value = cssvalue;
                        cssclass.Properties.Add(counter, csspr);
                        counter++;
                    }
                }
                else
                    break;
            }
        }
        
        /// <summary>
        /// Writes admintemplate.xml in the process's current directory, replacing any file of that
        /// name: a root file element holds one cssclass element per rule, each with property
        /// children that carry name and value attributes.
        /// </summary>
        private void generateAdminXML()
        {
            XmlTextWriter write = new XmlTextWriter("admintemplate.xml", System.Text.Encoding.UTF8);
            write.WriteStartDocument();
            write.Formatting = Formatting.Indented;
            write.WriteStartElement("file");
            write.WriteStartAttribute("name");
            write.WriteString("admintemplate.css");
            write.WriteEndAttribute();
            write.WriteStartAttribute("filetype");
            // The last four characters, ".css", become the filetype attribute.
            write.WriteString("admintemplate.css".Substring("admintemplate.css".Length - 4, 4));
            write.WriteEndAttribute();
            // Looking up by i works because keys run 0 to Count-1; a gap in the keys would throw
            // KeyNotFoundException.
            for (int i = 0; i < AdminClasses.Count; i++)
            {
                write.WriteStartElement("cssclass");
                write.WriteStartAttribute("name");
                write.WriteString(AdminClasses[i].Name);
                write.WriteEndAttribute();
                for (int j = 0; j < AdminClasses[i].Properties.Count; j++)
                {
                    write.WriteStartElement("property");
                    write.WriteStartAttribute("name");
                    write.WriteString(AdminClasses[i].Properties[j].Name);
                    write.WriteEndAttribute();
                    write.WriteStartAttribute("value");
                    write.WriteString(AdminClasses[i].Properties[j].Value.ToString());
                    write.WriteEndAttribute();
                    write.WriteEndElement();
                }
                write.WriteEndElement();
            }
            write.WriteEndElement();
            write.Flush();
            write.Close();
        }

        /// <summary>
        /// The admin file is written first; an exception in either writer skips the success
        /// message.
        /// </summary>
        private void generateXML()
        {
            this.generateAdminXML();
            this.generateTemplateXML();
            MessageBox.Show("Template successfully parsed!");
        }

        private void generateTemplateXML()
        {
            XmlTextWriter write = new XmlTextWriter("template.xml", System.Text.Encoding.UTF8);
            write.WriteStartDocument();
            write.Formatting = Formatting.Indented;
            // DateTime.Now is formatted with the current culture, so this comment's text varies
            // between machines; only this file gets it.
            write.WriteComment("Exported on " + DateTime.Now);
            write.WriteStartElement("file");
            write.WriteStartAttribute("name");
            write.WriteString("template.css");
            write.WriteEndAttribute();
            write.WriteStartAttribute("filetype");
            write.WriteString("template.css".Substring("template.css".Length - 4, 4));
            write.WriteEndAttribute();
            // Walks the classes by index, just as generateAdminXML does, relying on the same 0 to
            // Count-1 keys.
            for (int i = 0; i < TemplateClasses.Count; i++)
            {
                write.WriteStartElement("cssclass");
                write.WriteStartAttribute("name");
                write.WriteString(TemplateClasses[i].Name);
                write.WriteEndAttribute();
                for (int j = 0; j < TemplateClasses[i].Properties.Count; j++)
                {
                    write.WriteStartElement("property");
                    write.WriteStartAttribute("name");
                    write.WriteString(TemplateClasses[i].Properties[j].Name);
                    write.WriteEndAttribute();
                    write.WriteStartAttribute("value");
                    write.WriteString(TemplateClasses[i].Properties[j].Value.ToString());
                    write.WriteEndAttribute();
                    write.WriteEndElement();
                }
                write.WriteEndElement();
            }
            write.WriteEndElement();
            write.Flush();
            write.Close();
        }
        #endregion
    }
}
