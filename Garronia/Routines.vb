''' <summary>
''' Builds a board theme from the Wizard form and shows the results: gen_dat, gen_html and gen_css
''' each overwrite one file (theme.dat, template.html, template.css) in the current directory with
''' fixed text mixed with the form's field values. load_data, load_html and load_css then open those
''' same relative file names in new Doc windows inside MDIParent1, so each gen_ routine must have
''' run before its load_ partner. update_colors and gen_css read the same eleven color text boxes,
''' so the preview swatches and the stylesheet show the same values. check_frame drives the wizard's
''' step-by-step display from the shared counter clsGlobal.fram. The remaining helpers check the
''' form fields and test for or delete files.
''' </summary>
Module Routines
    ''' <summary>
    ''' Each swatch takes its color from the text box that gen_css writes into the matching CSS
    ''' rule. For example "#336699" in primarybg becomes RGB(51, 102, 153) on PictureBox1 and the
    ''' body background-color in template.css. ColorTranslator.FromHtml accepts "#RRGGBB", "#RGB"
    ''' and named colors. If a text box holds text it cannot parse, the exception leaves this Sub,
    ''' and the swatches assigned before that point keep their new colors.
    ''' </summary>
    Sub update_colors()
        ' Sets the backcolors of the picture boxes to the correct colors.
        Wizard.PictureBox1.BackColor = ColorTranslator.FromHtml(Wizard.primarybg.Text)
        ' The pairs are: category with the .catbg background, title with .titlebg, win1 to win3
        ' with .win to .win3, primarytext with body text, links and linkhover with anchors,
        ' titletext with title/category text, and bots with .onlinebots.
        Wizard.PictureBox2.BackColor = ColorTranslator.FromHtml(Wizard.category.Text)
        Wizard.PictureBox3.BackColor = ColorTranslator.FromHtml(Wizard.title.Text)
        Wizard.PictureBox4.BackColor = ColorTranslator.FromHtml(Wizard.win1.Text)
        Wizard.PictureBox5.BackColor = ColorTranslator.FromHtml(Wizard.win2.Text)
        Wizard.PictureBox6.BackColor = ColorTranslator.FromHtml(Wizard.win3.Text)
        Wizard.PictureBox7.BackColor = ColorTranslator.FromHtml(Wizard.primarytext.Text)
        Wizard.PictureBox8.BackColor = ColorTranslator.FromHtml(Wizard.links.Text)
        Wizard.PictureBox9.BackColor = ColorTranslator.FromHtml(Wizard.linkhover.Text)
        Wizard.PictureBox10.BackColor = ColorTranslator.FromHtml(Wizard.titletext.Text)
        Wizard.PictureBox11.BackColor = ColorTranslator.FromHtml(Wizard.bots.Text)
    End Sub

    ''' <summary>
    ''' Keeps the Close menu item in step with the MDI children; the item changes only when this
    ''' runs, so it has to be called again after a child window opens, closes or loses focus.
    ''' </summary>
    Sub check_mdichild()
        ' ActiveMdiChild is Nothing when no child window is open, so Close is disabled then.
        If MDIParent1.ActiveMdiChild Is Nothing Then
            MDIParent1.CloseToolStripMenuItem.Enabled = False
        Else
            MDIParent1.CloseToolStripMenuItem.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the wizard page for the step held in the shared counter clsGlobal.fram: 0 is the
    ''' introduction, and 1 to 3 are the three settings steps. The caller changes fram and then
    ''' calls this. Values above 3 match no branch and leave the form as it was.
    ''' </summary>
    Sub check_frame()
        ' This just checks how many frames are visible
        ' so that we can go back and forth in the wizard
        ' keeps track of what we show.
        If clsGlobal.fram < 0 Or clsGlobal.fram = 0 Then
            Wizard.Text = "Wizard - Introduction"
            clsGlobal.fram = 0
            Wizard.Frame1.Visible = True
            Wizard.Frame2.Visible = False
            Wizard.Frame3.Visible = False
            Wizard.Frame4.Visible = False
            Wizard.back.Enabled = False
            Wizard.Button1.Enabled = False
        End If
        ' Each branch shows its own frame and hides only the frames next to it. The display stays
        ' right only while fram moves by one step between calls, for example from 2 back to 1,
        ' which hides Frame3.
        If clsGlobal.fram = 1 Then
            Wizard.Text = "Wizard - Theme Settings - Step 1 of 3"
            Wizard.Frame1.Visible = False
            Wizard.Frame2.Visible = True
            Wizard.Frame3.Visible = False
            Wizard.back.Enabled = True
            Wizard.Button1.Enabled = False
        End If
        ' Step 2 is the point where nextt and finish are set. Steps 0 and 1 never touch them, so
        ' after going back from here they keep this state: next enabled and finish disabled.
        If clsGlobal.fram = 2 Then ' background colors
            Wizard.Text = "Wizard - Background Colors - Step 2 of 3"
            Wizard.Frame2.Visible = False
            Wizard.Frame3.Visible = True
            Wizard.Frame4.Visible = False
            Wizard.back.Enabled = True
            Wizard.nextt.Enabled = True
            Wizard.finish.Enabled = False
            Wizard.Button1.Enabled = True
        End If
        ' On the last step, next is turned off and finish on, so the wizard cannot move past 3.
        ' Back keeps the enabled state it had at step 2.
        If clsGlobal.fram = 3 Then ' text colors
            Wizard.Text = "Wizard - Text Colors - Step 3 of 3"
            Wizard.Frame3.Visible = False
            Wizard.Frame4.Visible = True
            Wizard.nextt.Enabled = False
            Wizard.finish.Enabled = True
            Wizard.Button1.Enabled = True
        End If
    End Sub

    Sub gen_dat()
        ' ************************************
        '   initialize
        ' ************************************
        Dim fs As New System.IO.FileStream("theme.dat", System.IO.FileMode.Create, System.IO.FileAccess.Write)
        ' A StreamWriter built on a stream with no encoding given writes UTF-8 text.
        Dim writer As New System.IO.StreamWriter(fs)

        ' ************************************
        '   write
        ' ************************************
        writer.BaseStream.Seek(0, System.IO.SeekOrigin.End)
        ' Each value is written between single quotes as typed in the wizard.
        writer.WriteLine("name = " & dat_quote(Wizard.themename.Text))
        ' The description goes through the same escaping as the name, so a quote typed inside it
        ' cannot end the value early.
        writer.WriteLine("desc = " & dat_quote(Wizard.description.Text))
        ' This literal and the preview literal contain no quote or backslash, so they need no
        ' dat_quote call.
        writer.WriteLine("author = 'Dorvito Template Editor'")
        writer.WriteLine("website = " & dat_quote(Wizard.website.Text))
        writer.WriteLine("copyright = " & dat_quote(Wizard.copyright.Text))
        writer.WriteLine("preview = '0'")
        ' ************************************
        '   close
        ' ************************************
        writer.Close()

    End Sub
    ''' <summary>
    ''' Puts a value between single quotes for theme.dat, with a backslash before each backslash
    ''' and single quote in it.
    ''' </summary>
    Function dat_quote(ByVal value As String) As String
        ' Backslashes are doubled before quotes are escaped. Otherwise the backslash added in
        ' front of each quote would be doubled too. Example: a\'b becomes a\\'b after the first
        ' Replace, then a\\\'b, and is returned as 'a\\\'b'.
        Return "'" & value.Replace("\", "\\").Replace("'", "\'") & "'"
    End Function
    ''' <summary>
    ''' Writes the page skeleton as XHTML 1.1. The class names it uses (titlebg, win, win2, border,
    ''' right, center, smalltext) are styled by the rules gen_css writes. Tags of the form &lt;blah
    ''' ...&gt; are written out word for word, as fixed text.
    ''' </summary>
    Sub gen_html()
        ' ************************************
        '   initlize HTML
        ' ************************************
        Dim fs As New System.IO.FileStream("template.html", System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim writer As New System.IO.StreamWriter(fs)

        ' ************************************
        '   write to HTML
        ' ************************************
        writer.BaseStream.Seek(0, System.IO.SeekOrigin.End)
        ' The DOCTYPE is split over two WriteLine calls, so the public identifier and the DTD
        ' address end up on separate lines in the file.
        writer.WriteLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.1//EN""")
        writer.WriteLine("""http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd "">")
        writer.WriteLine("<html xmlns=""http://www.w3.org/1999/xhtml"" xml:lang=""en"">")
        writer.WriteLine("<head>")
        ' The doubled quotes inside the VB literals come out as single " characters in the file.
        writer.WriteLine("<title><blah v=""$title""> - <blah v=""$mbname""></title>")
        writer.WriteLine(" ")
        writer.WriteLine("<meta http-equiv=""Content-Type"" content=""text/html; charset=UTF-8"" />")
        writer.WriteLine(" ")
        ' The stylesheet href ends in template.css, the same file name that gen_css writes.
        writer.WriteLine("<link rel=""stylesheet"" type=""text/css"" href=""<blah v=""$templatesu"">/<blah v=""$dtheme"">/template.css"" />")
        writer.WriteLine(" ")
        ' This is an HTML conditional comment, so only Internet Explorer versions below 7 load the
        ' script inside it; other browsers treat the block as a comment.
        writer.WriteLine("<!--[if lt IE 7]>")
        writer.WriteLine("<script defer type=""text/javascript"" src=""/blahdocs/pngfix.js""></script>")
        writer.WriteLine("<![endif]-->")
        writer.WriteLine(" ")
        writer.WriteLine("</head>")
        writer.WriteLine("<body class=""mainbg"">")
        writer.WriteLine("<div>")
        ' A VB string compare against "" is true for any non-empty text, so a logo image tag is
        ' added only when logopath holds something. The text is placed into src exactly as typed.
        If Wizard.logopath.Text > "" Then
            writer.WriteLine("<img src=""" & Wizard.logopath.Text & """ alt=""logo"" />")
        Else
        End If
        ' An outer table holds two rows: first a bordered block with the title bar, menu bar and
        ' user row, then the main content cell.
        writer.WriteLine("<table cellpadding=""3"" width=""100%"">")
        writer.WriteLine("  <tr>")
        writer.WriteLine("   <td>")
        writer.WriteLine("    <table class=""border"" width=""100%"" cellspacing=""0"">")
        writer.WriteLine("     <tr>")
        writer.WriteLine("      <td>")
        ' The title row's background comes from the wizard's title color and its text from
        ' titletext, through the .titlebg rule.
        writer.WriteLine("       <div class=""titlebg"">")
        writer.WriteLine("        <table width=""100%"" cellpadding=""3"">")
        writer.WriteLine("         <tr>")
        writer.WriteLine("          <td><b><span style=""font-size: 18px;""><blah v=""$title""></span></b></td>")
        writer.WriteLine("          <td class=""right""><blah v=""$date_time""></td>")
        writer.WriteLine("         </tr>")
        writer.WriteLine("        </table>")
        writer.WriteLine("       </div>")
        ' The menu bar row uses .win2, whose background is the win2 color, and .center from the
        ' stylesheet.
        writer.WriteLine("       <div class=""win2 center"" style=""padding: 5px;""><blah v=""$menubar""></div>")
        ' The user row uses .win, whose background is the win1 color.
        writer.WriteLine("       <div class=""win center"">")
        writer.WriteLine("        <table width=""100%"" cellpadding=""4"">")
        writer.WriteLine("         <tr>")
        writer.WriteLine("         <td><blah v=""$userwelcome""></td>")
        writer.WriteLine("          <td class=""right""><blah v=""$userpm""></td>")
        writer.WriteLine("         </tr>")
        writer.WriteLine("        </table>")
        writer.WriteLine("       </div>")
        writer.WriteLine("      </td>")
        writer.WriteLine("     </tr>")
        writer.WriteLine("    </table>")
        writer.WriteLine("   </td>")
        writer.WriteLine("  </tr><tr>")
        ' The <blah main> tag marks the content cell and is written as it stands, like the other
        ' <blah ...> tags.
        writer.WriteLine("   <td><br /><blah main></td>")
        writer.WriteLine("  </tr>")
        writer.WriteLine(" </table>")
        writer.WriteLine(" <br />")
        writer.WriteLine(" ")
        writer.WriteLine(" <p class=""smalltext""><blah v=""$copyright""></p>")
        writer.WriteLine(" <p>")
        ' The four badge links and images are fixed text that does not depend on any wizard field.
        writer.WriteLine("  <a href=""http://validator.w3.org/check/referer"" onclick=""target='_blank';""><img src=""/blahdocs/images/xhtml.png"" alt=""Valid XHTML"" title=""Valid XHTML"" /></a>")
        writer.WriteLine("  <a href=""http://jigsaw.w3.org/css-validator/"" onclick=""target='_blank';""><img src=""/blahdocs/images/css.png"" alt=""Valid CSS"" title=""Valid CSS"" /></a>")
        writer.WriteLine("  <a href=""http://sourceforge.net/projects/dorvito"" onclick=""target='_blank';""><img src=""/blahdocs/images/sf.png"" alt=""Sourceforge.net"" title=""Valid CSS"" /></a>")
        writer.WriteLine("  <a href=""http://www.perl.com/"" onclick=""target='_blank';""><img src=""/blahdocs/images/perl.png"" alt=""Powered by Perl"" title=""Powered by Perl"" /></a>")
        writer.WriteLine(" </p>")
        writer.WriteLine(" <br />")
        ' The footer text is written exactly as typed, so any markup in it becomes part of the
        ' page after the badges.
        writer.WriteLine(Wizard.footer.Text)
        writer.WriteLine("</div>")
        writer.WriteLine("</body>")
        writer.WriteLine("</html>")
        ' ************************************
        '   close
        ' ************************************
        writer.Close()

    End Sub
    ''' <summary>
    ''' Writes the stylesheet that template.html links to. Most rules are fixed text. The eleven
    ''' wizard color boxes are copied in verbatim as CSS values, so each must hold text a browser
    ''' accepts as a color. Those same boxes are parsed by update_colors for the swatches.
    ''' </summary>
    Sub gen_css()
        ' ************************************
        '   initialize CSS
        ' ************************************
        Dim fs As New System.IO.FileStream("template.css", System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim writer As New System.IO.StreamWriter(fs)

        ' ************************************
        '   write to CSS
        ' ************************************
        writer.BaseStream.Seek(0, System.IO.SeekOrigin.End)
        ' The primarytext color becomes the default text color for body, table and td.
        writer.WriteLine("/* Global Table Settings */")
        writer.WriteLine("body, table, td {")
        writer.WriteLine("         font-family: Verdana, Helvetica, Arial;")
        writer.WriteLine("         font-size  : 11px;")
        writer.WriteLine("         line-height: 1.3;")
        writer.WriteLine("         color      : " & Wizard.primarytext.Text & ";")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("body {")
        ' The primarybg color becomes the page background.
        writer.WriteLine("         background-color: " & Wizard.primarybg.Text & ";")
        writer.WriteLine("         position        : absolute;")
        writer.WriteLine("    margin          : 5px;")
        writer.WriteLine("    text-align      : center;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("table {")
        writer.WriteLine("    margin-left : auto;")
        writer.WriteLine("    margin-right: auto;")
        writer.WriteLine("}")
        ' This block is a CSS comment written into the output file; it adds no rule.
        writer.WriteLine("/*")
        writer.WriteLine("   Centering help:")
        writer.WriteLine("   http://www.maxdesign.com.au/presentation/center/")
        writer.WriteLine("*/")
        writer.WriteLine(" ")
        writer.WriteLine("td {")
        writer.WriteLine("    text-align: left;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("img {")
        writer.WriteLine("    border: 0px;")
        writer.WriteLine("}")
        writer.WriteLine(".catdesc {")
        writer.WriteLine("    padding    : 4px;")
        writer.WriteLine("    line-height: 130%;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".normaltext {")
        writer.WriteLine("    font-size: 11px;")
        writer.WriteLine("    text-decoration: none;")
        writer.WriteLine("    font-weight: normal;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".indextitle {")
        writer.WriteLine("    font-size  : 20px;")
        writer.WriteLine("   font-weight: bold;")
        writer.WriteLine("    white-space: nowrap;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        ' From here down to the Colors section, the rules set sizes, spacing and fixed greys for
        ' paging, menus, profiles and layout helpers, and do not use any wizard field.
        writer.WriteLine(".pages {")
        writer.WriteLine("    font-weight   : normal !important;")
        writer.WriteLine("    font-size     : 9px;")
        writer.WriteLine("    line-height   : 1.5;")
        writer.WriteLine("    white-space   : nowrap;")
        writer.WriteLine("    padding-top   : 4px;")
        writer.WriteLine("    padding-bottom: 4px;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".pages a, .pages a:link, .pages a:active, .pages a:visited {")
        writer.WriteLine("    padding: 4px;")
        writer.WriteLine("    border: 1px solid #969696;")
        writer.WriteLine("    background-color: #F2F2F2;")
        writer.WriteLine("    text-decoration: none !important;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".pages a:hover {")
        writer.WriteLine("    padding: 4px;")
        writer.WriteLine("    border: 1px solid #969696;")
        writer.WriteLine("    background-color: #E5E5E5;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".pages strong {")
        writer.WriteLine("    padding: 4px;")
        writer.WriteLine("    border: 1px solid #969696;")
        writer.WriteLine("    background-color: #EDEDED;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".postmenu {")
        writer.WriteLine("    font-weight: normal !important;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".indexmenu {")
        writer.WriteLine("    font-weight: bold !important;")
        writer.WriteLine("    white-space: nowrap;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".menubar a, .menubar a:link, .menubar a:active, .menubar a:visited {")
        writer.WriteLine("    text-decoration: none;")
        writer.WriteLine("    padding: 6px;")
        writer.WriteLine("    white-space: nowrap;")
        writer.WriteLine("    line-height: 2.5;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".menubar a:hover {")
        writer.WriteLine("    padding: 5px;")
        writer.WriteLine("    border: 1px solid #000;")
        writer.WriteLine("    background-color: #C0C0C0;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".catdesc {")
        writer.WriteLine("    padding    : 4px;")
        writer.WriteLine("    line-height: 130%;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".menubar a, .menubar a:link, .menubar a:active, .menubar a:visited {")
        writer.WriteLine("    text-decoration: none;")
        writer.WriteLine("    padding: 6px;")
        writer.WriteLine("    white-space: nowrap;")
        writer.WriteLine("    line-height: 2.5;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".menubar a:hover {")
        writer.WriteLine("    padding: 5px;")
        writer.WriteLine("    border: 1px solid #000;")
        writer.WriteLine("    background-color: #C0C0C0;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("#membercenter a, #membercenter a:link, #membercenter a:active, #membercenter a:visited {")
        writer.WriteLine("    line-height : 2;")
        writer.WriteLine("    padding-left: 5px;")
        writer.WriteLine("    width       : 100%;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("#membercenter a:hover {")
        writer.WriteLine("    padding-left: 2px;")
        writer.WriteLine("    border-left : 3px solid #000000;")
        writer.WriteLine("    text-decoration: none;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("#postbar img {")
        writer.WriteLine("    margin: 1px;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("#postbar a:hover img {")
        writer.WriteLine("    margin: 0px;")
        writer.WriteLine("    border: 1px solid #000;")
        writer.WriteLine("    background: #90A9C5;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* Mini-profile:")
        writer.WriteLine("    Fancy --> title and value")
        writer.WriteLine("    Plain --> On one line")
        writer.WriteLine("    Avatar --> Just the avatar and stats (stars)")
        writer.WriteLine("*/")
        writer.WriteLine(".fancyprofilet, .fancyprofilev, .plainprofile {")
        writer.WriteLine("    padding: 5px;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".avatarprofile {")
        writer.WriteLine("    margin: 10px;")
        writer.WriteLine("    line-height: 2.3;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".milastaction {")
        writer.WriteLine("    margin-bottom: 3px;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".bilastaction {")
        writer.WriteLine("    line-height: 1.8;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* Date Color */")
        writer.WriteLine(".bidate, .midate, .didate {")
        writer.WriteLine("    color: #727272;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".loading {")
        writer.WriteLine("    background-image : url(/blahdocs/images/loading.gif);")
        writer.WriteLine("    background-repeat: no-repeat;")
        writer.WriteLine("    width            : 222px;")
        writer.WriteLine("    height           : 19px;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".right {")
        writer.WriteLine("    text-align: right !important;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".center {")
        writer.WriteLine("    text-align: center !important;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".justify {")
        writer.WriteLine("    text-align: justify !important;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".vtop {")
        writer.WriteLine("    vertical-align: top !important;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".innertable {")
        writer.WriteLine("    margin: 0px !important;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".leftimg {")
        writer.WriteLine("    float        : left;")
        writer.WriteLine("    padding-right: 5px;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".rightimg {")
        writer.WriteLine("    float       : right;")
        writer.WriteLine("    padding-left: 5px;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".centerimg {")
        writer.WriteLine("    vertical-align: middle;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".boardsearch {")
        writer.WriteLine("    background    : url(/blahdocs/images/search.png) 3px 4px no-repeat;")
        writer.WriteLine("    padding-left  : 19px;")
        writer.WriteLine("    padding-top   : 5px;")
        writer.WriteLine("    padding-bottom: 5px;")
        writer.WriteLine("    width         : 90%;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* If user has a color, specify the options for that user name to appear here */")
        writer.WriteLine(".usercolors {")
        writer.WriteLine("    font-weight: bold;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* Colors */")
        ' Text in both the title bar and the category bars uses the titletext color, in bold 12px.
        writer.WriteLine(".titlebg, .catbg {")
        writer.WriteLine("    font-family: Verdana, Helvetica, Arial;")
        writer.WriteLine("    font-size  : 12px;")
        writer.WriteLine("    color      : " & Wizard.titletext.Text & ";")
        writer.WriteLine("    font-weight: bold;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".titlebg {")
        writer.WriteLine("    background: url(images/titlebg.gif);")
        ' The title color is set after the background image, so it shows wherever the image is
        ' missing or transparent.
        writer.WriteLine("    background-color: " & Wizard.title.Text & ";")
        writer.WriteLine("    border: 1px solid #FFF;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".catbg {")
        writer.WriteLine("    background: url(images/catbg.gif);")
        ' Category bars follow the same pattern, using the category color.
        writer.WriteLine("    background-color: " & Wizard.category.Text & ";")
        writer.WriteLine("    border: 1px solid #FFF;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".win {")
        ' .win, .win2 and .win3 take the win1, win2 and win3 colors in order; gen_html uses .win
        ' for the user row and .win2 for the menu bar.
        writer.WriteLine("    background-color: " & Wizard.win1.Text & ";")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".win2 {")
        writer.WriteLine("    background-color: " & Wizard.win2.Text & ";")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".win3 {")
        writer.WriteLine("    background-color: " & Wizard.win3.Text & ";")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        ' .win4, .win5 and the border grey are fixed values that the wizard cannot change.
        writer.WriteLine(".win4 {")
        writer.WriteLine("    background-color: #D1D1D1;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".win5 {")
        writer.WriteLine("    background-color: #DBDBDB;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".border, hr {")
        writer.WriteLine("    background-color: #969696;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("hr {")
        writer.WriteLine("    height: 1px;")
        writer.WriteLine("    border: 0;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* Board Index Description */")
        writer.WriteLine(".bidesc {")
        writer.WriteLine("    font-weight: normal;")
        writer.WriteLine("    font-size  : 10px;")
        writer.WriteLine("    line-height: 1.5;")
        writer.WriteLine("    color      : #444 !important;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* Small font text size */")
        writer.WriteLine(".smalltext {")
        writer.WriteLine("    font-weight: normal;")
        writer.WriteLine("    font-size  : 9px;")
        writer.WriteLine("    line-height: 1.5;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* Table alignment */")
        writer.WriteLine("div.centered {")
        writer.WriteLine("    text-align: center;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("div.centered table {")
        writer.WriteLine("    margin-left : auto;")
        writer.WriteLine("    margin-right: auto; /* long form to make IE5/Mac happy */")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".messageseps {")
        writer.WriteLine("    border-top: 1px dashed #000;")
        writer.WriteLine("    padding   : 5px;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* Reputation */")
        writer.WriteLine(".redrep { /* Bad */")
        writer.WriteLine("    color: #FF0033;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".grayrep  { /* Neutral */")
        writer.WriteLine("    color: #CCC;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".greenrep { /* Good */")
        writer.WriteLine("    color: #00AF33;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".greenrep, .grayrep, .redrep {")
        writer.WriteLine("    font-weight: bold;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        ' The doubled quotes write the word Online in plain double quotes inside the CSS comment.
        writer.WriteLine("/* Bots: this is shown in the  ""Online"" places */")
        writer.WriteLine(".onlinebots {")
        ' The bots color sets the name color of online bots, drawn in italic.
        writer.WriteLine("    color      : " & Wizard.bots.Text & ";")
        writer.WriteLine("    font-style : italic;")
        writer.WriteLine("    font-weight: normal;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".postbody { /* Format the post body */")
        writer.WriteLine("    font-size  : 12px;")
        writer.WriteLine("    line-height: 1.5;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* Poll Colors */")
        writer.WriteLine(".pollcolor {")
        writer.WriteLine("    background-color: #AAADB4;")
        writer.WriteLine("    padding-left    : 5px;")
        writer.WriteLine("    border-right: 5px solid #000;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(" ")
        writer.WriteLine(".pollpercents {")
        writer.WriteLine("    background-color: #D2D5DA;")
        writer.WriteLine("    color           : #000;")
        writer.WriteLine("    padding-right   : 10px;")
        writer.WriteLine("    padding-left    : 10px;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(" ")
        writer.WriteLine(".pollborder {")
        writer.WriteLine("    background-color: #000;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* Links */")
        writer.WriteLine(" ")
        writer.WriteLine("a, a:link, a:active, a:visited {")
        writer.WriteLine("    text-decoration: none;")
        ' Links use the links color with no underline; the hover rule below switches to linkhover
        ' and adds an underline.
        writer.WriteLine("    color          : " & Wizard.links.Text & ";")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("a:hover {")
        writer.WriteLine("    text-decoration: underline;")
        writer.WriteLine("    color          : " & Wizard.linkhover.Text & ";")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* Forms */")
        ' Form controls get fixed colors, font and border, not taken from the wizard.
        writer.WriteLine(".upload, input, textarea, select { /* .checkboxinput also allowed */")
        writer.WriteLine(" ")
        writer.WriteLine("    color           : #000;")
        writer.WriteLine(" ")
        writer.WriteLine("    background-color: #EEE;")
        writer.WriteLine(" ")
        writer.WriteLine("    font-family     : Verdana, Helvetica, Times;")
        writer.WriteLine(" ")
        writer.WriteLine("    font-size       : 10px;")
        writer.WriteLine(" ")
        writer.WriteLine("    border          : 1px #8A8D96 solid;")
        writer.WriteLine(" ")
        writer.WriteLine(" ")
        writer.WriteLine(" ")
        writer.WriteLine("    border-top-width   : 1px;")
        writer.WriteLine(" ")
        writer.WriteLine("    border-right-width : 1px;")
        writer.WriteLine(" ")
        writer.WriteLine("    border-bottom-width: 1px;")
        writer.WriteLine(" ")
        writer.WriteLine("    border-left-width  : 1px;")
        writer.WriteLine(" ")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("textarea {")
        writer.WriteLine("    padding    : 3px;")
        writer.WriteLine("    line-height: 130%;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("input { text-indent : 2px; margin: 0px; padding: 5px; }")
        writer.WriteLine(" ")
        writer.WriteLine("input.button {")
        writer.WriteLine("    border : 1px solid #000;")
        writer.WriteLine("    padding: 5px;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("form, input {")
        writer.WriteLine("    margin-top: 0px;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("form {")
        writer.WriteLine("    margin-bottom: 0px;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* Portal Styles */")
        ' The dbx rules and the calendar rules below are fixed layout styles with no wizard
        ' values.
        writer.WriteLine(".dbx-clone {")
        writer.WriteLine("    position  :absolute;")
        writer.WriteLine("    visibility:hidden;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".dbx-clone, .dbx-clone .dbx-handle-cursor {")
        writer.WriteLine("    cursor: move !important;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".dbx-dummy {")
        writer.WriteLine("    display : block;")
        writer.WriteLine("    width   : 0;")
        writer.WriteLine("    height  : 0;")
        writer.WriteLine("    overflow: hidden;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".dbx-group, .dbx-box, .dbx-handle {")
        writer.WriteLine("    position: relative;")
        writer.WriteLine("    display : block;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("#dbx-box {")
        writer.WriteLine("    margin : 0px;")
        writer.WriteLine("    padding: 0px;")
        writer.WriteLine("    border : none;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine("/* Calendar */")
        writer.WriteLine(".calendarevent { /* Title on the Day view */")
        writer.WriteLine("    font-size  : 18px;")
        writer.WriteLine("    font-weight: bold;")
        writer.WriteLine("}")
        writer.WriteLine(" ")
        writer.WriteLine(".currentday { /* These will make the entire day/week kind of faded */")
        writer.WriteLine("    opacity: .85;")
        writer.WriteLine("    filter : alpha(opacity=85);")
        writer.WriteLine("}")
        ' ************************************
        '   close
        ' ************************************
        writer.Close()
    End Sub

    ''' <summary>
    ''' Opens the theme.dat written by gen_dat in a new Doc window inside MDIParent1.
    ''' </summary>
    Sub load_data()
        Dim child As New Doc
        ' MdiParent is set before the window is made visible, so it opens inside the parent form.
        child.MdiParent = MDIParent1
        ' The file is loaded as plain text. If theme.dat does not exist yet, LoadFile throws, so
        ' gen_dat must run first.
        child.RichTextBox1.LoadFile("theme.dat", RichTextBoxStreamType.PlainText)
        child.Visible = True
        ' CurDir returns the same current directory that the relative name was resolved against,
        ' so the caption shows the full path of the file just loaded.
        child.Text = System.IO.Path.Combine(CurDir(), "theme.dat")
    End Sub
    ''' <summary>
    ''' Same steps as load_data, for the template.html written by gen_html.
    ''' </summary>
    Sub load_html()
        Dim child As New Doc
        child.MdiParent = MDIParent1
        child.RichTextBox1.LoadFile("template.html", RichTextBoxStreamType.PlainText)
        child.Visible = True
        child.Text = System.IO.Path.Combine(CurDir(), "template.html")
    End Sub
    ''' <summary>
    ''' Same steps as load_data, for the template.css written by gen_css.
    ''' </summary>
    Sub load_css()
        Dim child As New Doc
        child.MdiParent = MDIParent1
        child.RichTextBox1.LoadFile("template.css", RichTextBoxStreamType.PlainText)
        child.Visible = True
        child.Text = System.IO.Path.Combine(CurDir(), "template.css")
    End Sub
    ''' <summary>
    ''' Shows one message box for each empty required field, checking in order website, description
    ''' and theme name, so up to three boxes can appear in a row. It returns no result, so a caller
    ''' cannot learn from it whether any field was empty.
    ''' </summary>
    Sub check_wiz()
        If Wizard.website.Text = "" Then
            MsgBox("Please enter a value for your website.")
        End If
        If Wizard.description.Text = "" Then
            MsgBox("Please enter a description of your theme.")
        End If
        If Wizard.themename.Text = "" Then
            MsgBox("Please give your theme a name.")
        End If
    End Sub
    ''' <summary>
    ''' Reports whether a file exists by asking for its length. FileLen raises an error for a
    ''' missing file, so the length stays at -1 and the result is False. An existing empty file
    ''' gives 0 and True.
    ''' </summary>
    Function FileExist(ByVal sTestFile As String) As Boolean
        ' On Error Resume Next lets the Function go on past a failed FileLen call and reach the
        ' length check below.
        On Error Resume Next
        Dim lLen As Long
        lLen = -1
        ' If this call fails, the assignment is skipped and lLen keeps its starting value of -1.
        lLen = FileLen(sTestFile)

        'If the code gets here, check the file length
        If lLen > -1 Then
            FileExist = True
        Else
            FileExist = False
        End If


    End Function
    ''' <summary>
    ''' Returns True after deleting the file. If Delete itself throws, for example because the file
    ''' is in use, the exception passes to the caller.
    ''' </summary>
    Function DeleteFile(ByVal FileToDelete As String) As Boolean

        ' A path that does not exist is skipped without raising an exception, and gives False.
        If System.IO.File.Exists(FileToDelete) = True Then
            ' File.Exists has just returned True, so this call deletes a path that was present a
            ' moment before.
            System.IO.File.Delete(FileToDelete)
            DeleteFile = True
        End If


    End Function

End Module
