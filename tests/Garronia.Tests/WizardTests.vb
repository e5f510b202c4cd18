Imports System.IO
Imports Xunit

Public Class WizardTests

    ''' <summary>
    ''' Joins the names of the visible frames, so exactly one frame gives, say, "Frame2", while two
    ''' would give "Frame1,Frame2" and fail the check.
    ''' </summary>
    Private Shared Function VisibleFrames() As String
        Dim frames = {Wizard.Frame1, Wizard.Frame2, Wizard.Frame3, Wizard.Frame4}
        Return String.Join(",", Enumerable.Range(1, 4).Where(Function(number) frames(number - 1).Visible).Select(Function(number) "Frame" & number))
    End Function

    ''' <summary>
    ''' Each of the eleven boxes gets a distinct colour, so swapping any two would show in the
    ''' results.
    ''' </summary>
    Private Shared Sub TypeColors()
        Wizard.primarybg.Text = "#FFFFFF"
        Wizard.category.Text = "#336699"
        Wizard.title.Text = "#0B2A4A"
        Wizard.win1.Text = "#F0F0F0"
        Wizard.win2.Text = "#E1E1E1"
        Wizard.win3.Text = "#D2D2D2"
        Wizard.primarytext.Text = "#000000"
        Wizard.links.Text = "#1A4D80"
        Wizard.linkhover.Text = "#CC3300"
        Wizard.titletext.Text = "#FAFAFA"
        Wizard.bots.Text = "#808080"
    End Sub

    <Fact>
    Public Sub NextAndBackMoveOneStepAtATime()
        Using New TestFolder()
            Wizard.Show()
            ' The first entry is taken before any click, so it has no step number in front of it.
            Dim frames As New List(Of String) From {VisibleFrames()}
            For Each button As Button In {Wizard.nextt, Wizard.nextt, Wizard.nextt, Wizard.back, Wizard.back, Wizard.back}
                button.PerformClick()
                frames.Add(clsGlobal.fram & ":" & VisibleFrames())
            Next

            ' Three Next clicks go from step 0 to 3 and three Back clicks return to 0, with one
            ' frame visible after each click.
            Assert.Equal({"Frame1", "1:Frame2", "2:Frame3", "3:Frame4", "2:Frame3", "1:Frame2", "0:Frame1"}, frames)
        End Using
    End Sub

    <Theory>
    <InlineData(0, "Wizard - Introduction", "Frame1", False, True, False, False)>
    <InlineData(1, "Wizard - Theme Settings - Step 1 of 3", "Frame2", True, True, False, False)>
    <InlineData(2, "Wizard - Background Colors - Step 2 of 3", "Frame3", True, True, False, True)>
    <InlineData(3, "Wizard - Text Colors - Step 3 of 3", "Frame4", True, False, True, True)>
    Public Sub EachStepShowsItsFrameTitleAndButtons(ByVal stepNumber As Integer, ByVal caption As String, ByVal frame As String,
                                                   ByVal back As Boolean, ByVal nextt As Boolean, ByVal finish As Boolean, ByVal preview As Boolean)
        Using New TestFolder()
            Wizard.Show()
            ' Starting from the introduction, the step is reached by clicking Next that many
            ' times; for step 0 the loop does not run.
            For i As Integer = 1 To stepNumber
                Wizard.nextt.PerformClick()
            Next

            Assert.Equal(caption, Wizard.Text)
            Assert.Equal(frame, VisibleFrames())
            Assert.Equal({back, nextt, finish, preview}, {Wizard.back.Enabled, Wizard.nextt.Enabled, Wizard.finish.Enabled, Wizard.Button1.Enabled})
        End Using
    End Sub

    <Fact>
    Public Sub StepsBelowZeroGoToTheIntroductionAndStepsAboveThreeChangeNothing()
        Using New TestFolder()
            Wizard.Show()
            Wizard.nextt.PerformClick()
            ' Setting fram past the last step leaves the title at Step 1, so check_frame changes
            ' nothing for a step above 3.
            clsGlobal.fram = 4
            check_frame()
            Assert.Equal("Wizard - Theme Settings - Step 1 of 3", Wizard.Text)

            ' A negative step is reset to 0, and the introduction shows again.
            clsGlobal.fram = -1
            check_frame()

            Assert.Equal(0, clsGlobal.fram)
            Assert.Equal("Wizard - Introduction", Wizard.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PreviewPaintsEachSwatchWithTheColourInItsBox()
        Using New TestFolder()
            Wizard.Show()
            ' Two Next clicks reach Background Colors, a step where Preview is enabled.
            Wizard.nextt.PerformClick()
            Wizard.nextt.PerformClick()
            TypeColors()

            Wizard.Button1.PerformClick()

            Dim swatches = {Wizard.PictureBox1, Wizard.PictureBox2, Wizard.PictureBox3, Wizard.PictureBox4, Wizard.PictureBox5, Wizard.PictureBox6,
                            Wizard.PictureBox7, Wizard.PictureBox8, Wizard.PictureBox9, Wizard.PictureBox10, Wizard.PictureBox11}
            ' Masking with &HFFFFFF drops the alpha byte and "X6" pads to six hex digits, so black
            ' gives "000000" instead of "0".
            Assert.Equal({"FFFFFF", "336699", "0B2A4A", "F0F0F0", "E1E1E1", "D2D2D2", "000000", "1A4D80", "CC3300", "FAFAFA", "808080"},
                         swatches.Select(Function(swatch) (swatch.BackColor.ToArgb() And &HFFFFFF).ToString("X6")))
        End Using
    End Sub

    <Fact>
    Public Sub FinishWritesTheThemeAndOpensEachFileInADocument()
        ' MessageBoxes answers any box check_wiz shows so Finish cannot block; since every
        ' required field is filled, no message is expected.
        Using test As New TestFolder(), boxes As New MessageBoxes()
            MDIParent1.Show()
            MDIParent1.WizardToolStripMenuItem.PerformClick()
            Wizard.nextt.PerformClick()
            Wizard.themename.Text = "Harbour"
            Wizard.description.Text = "Harbour's blue and grey"
            Wizard.website.Text = "http://localhost/"
            Wizard.copyright.Text = "(c) 2026 Harbour"
            Wizard.nextt.PerformClick()
            Wizard.nextt.PerformClick()
            TypeColors()

            Wizard.finish.PerformClick()

            Assert.Empty(boxes.Messages)
            ' The apostrophe is written escaped with a backslash, the author and the preview value
            ' are fixed, and logo and footer do not appear in theme.dat.
            Assert.Equal({"name = 'Harbour'", "desc = 'Harbour\'s blue and grey'", "author = 'Dorvito Template Editor'", "website = 'http://localhost/'",
                          "copyright = '(c) 2026 Harbour'", "preview = '0'"}, File.ReadAllLines("theme.dat"))
            Dim files = {"theme.dat", "template.html", "template.css"}.Select(Function(file) Path.Combine(test.Folder, file))
            ' Sorting the window titles by their position in files makes the check independent of
            ' window order; a title missing from files gets index -1, sorts first and fails the
            ' check.
            Assert.Equal(files, MDIParent1.MdiChildren.Select(Function(child) child.Text).OrderBy(Function(text) Array.IndexOf(files.ToArray(), text)))
            For Each child As Doc In MDIParent1.MdiChildren
                ' The files have CRLF line breaks and the RichTextBox text uses LF, so the file
                ' text is converted before comparing, with trailing whitespace trimmed on both
                ' sides.
                Assert.Equal(File.ReadAllText(child.Text).Replace(vbCrLf, vbLf).TrimEnd(), child.RichTextBox1.Text.TrimEnd())
            Next
            ' With the three documents open, Close is expected to be enabled.
            Assert.True(MDIParent1.CloseToolStripMenuItem.Enabled)
        End Using
    End Sub
End Class
