' Asks for a new theme's settings and colours, one frame a step, and writes the theme on Finish.
Public Class Wizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The four frames are the wizard's steps; the step number clsGlobal.fram runs from 0 to 3, and
    ''' step n shows frame n+1.
    ''' </summary>
    Friend WithEvents Frame1 As New GroupBox
    Friend WithEvents Frame2 As New GroupBox
    Friend WithEvents Frame3 As New GroupBox
    Friend WithEvents Frame4 As New GroupBox
    Friend WithEvents themename As New TextBox
    Friend WithEvents description As New TextBox
    Friend WithEvents website As New TextBox
    Friend WithEvents copyright As New TextBox
    Friend WithEvents logopath As New TextBox
    Friend WithEvents footer As New TextBox
    Friend WithEvents primarybg As New TextBox
    Friend WithEvents category As New TextBox
    Friend WithEvents title As New TextBox
    Friend WithEvents win1 As New TextBox
    Friend WithEvents win2 As New TextBox
    Friend WithEvents win3 As New TextBox
    Friend WithEvents primarytext As New TextBox
    Friend WithEvents links As New TextBox
    Friend WithEvents linkhover As New TextBox
    Friend WithEvents titletext As New TextBox
    Friend WithEvents bots As New TextBox
    Friend WithEvents PictureBox1 As New PictureBox
    Friend WithEvents PictureBox2 As New PictureBox
    Friend WithEvents PictureBox3 As New PictureBox
    Friend WithEvents PictureBox4 As New PictureBox
    Friend WithEvents PictureBox5 As New PictureBox
    Friend WithEvents PictureBox6 As New PictureBox
    Friend WithEvents PictureBox7 As New PictureBox
    Friend WithEvents PictureBox8 As New PictureBox
    Friend WithEvents PictureBox9 As New PictureBox
    Friend WithEvents PictureBox10 As New PictureBox
    Friend WithEvents PictureBox11 As New PictureBox
    Friend WithEvents back As New Button
    Friend WithEvents nextt As New Button
    Friend WithEvents finish As New Button
    Friend WithEvents Button1 As New Button

    Public Sub New()
        ' Every frame gets the same bounds, so the frames lie on top of one another and only their
        ' visibility decides which step shows.
        AddFrame(Frame1, "Introduction")
        Dim intro As New Label
        intro.Text = "This wizard makes a new theme: theme.dat, template.html and template.css. Click Next to begin."
        intro.SetBounds(10, 25, 460, 60)
        Frame1.Controls.Add(intro)
        AddFrame(Frame2, "Theme Settings")
        ' Rows here have no swatch, because these settings are text, not colours.
        AddField(Frame2, 0, "Theme name:", themename, Nothing)
        AddField(Frame2, 1, "Description:", description, Nothing)
        AddField(Frame2, 2, "Website:", website, Nothing)
        AddField(Frame2, 3, "Copyright:", copyright, Nothing)
        AddField(Frame2, 4, "Logo path:", logopath, Nothing)
        AddField(Frame2, 5, "Footer:", footer, Nothing)
        AddFrame(Frame3, "Background Colors")
        ' Each colour box is paired with the swatch in the same row, PictureBox1 to PictureBox11
        ' in the order of the boxes below, and the colour preview paints that swatch.
        AddField(Frame3, 0, "Main background:", primarybg, PictureBox1)
        AddField(Frame3, 1, "Category:", category, PictureBox2)
        AddField(Frame3, 2, "Title:", title, PictureBox3)
        AddField(Frame3, 3, "Window 1:", win1, PictureBox4)
        AddField(Frame3, 4, "Window 2:", win2, PictureBox5)
        AddField(Frame3, 5, "Window 3:", win3, PictureBox6)
        AddFrame(Frame4, "Text Colors")
        AddField(Frame4, 0, "Text:", primarytext, PictureBox7)
        AddField(Frame4, 1, "Links:", links, PictureBox8)
        AddField(Frame4, 2, "Link hover:", linkhover, PictureBox9)
        AddField(Frame4, 3, "Title text:", titletext, PictureBox10)
        AddField(Frame4, 4, "Bots:", bots, PictureBox11)
        ' All four buttons share one row under the frames; Preview spans x 12 to 122, Back 240 to
        ' 318, Next 325 to 403 and Finish 410 to 488, inside the 500-pixel client width.
        AddButton(Button1, "&Preview Colors", 12, 110)
        AddButton(back, "< &Back", 240, 78)
        AddButton(nextt, "&Next >", 325, 78)
        AddButton(finish, "&Finish", 410, 78)
        ' Finish stays disabled until the last step; the step tests expect it enabled only on Text
        ' Colors.
        finish.Enabled = False
        ClientSize = New Size(500, 385)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        Name = "Wizard"
    End Sub

    Private Sub AddFrame(ByVal frame As GroupBox, ByVal caption As String)
        frame.Text = caption
        ' At x 12 with width 476 a frame ends at 488, and at y 12 with height 320 it ends at 332,
        ' above the buttons at 345.
        frame.SetBounds(12, 12, 476, 320)
        Controls.Add(frame)
    End Sub

    ' Puts a labelled box in the given row of a frame, with its colour swatch beside it.
    Private Sub AddField(ByVal frame As GroupBox, ByVal row As Integer, ByVal caption As String, ByVal box As TextBox, ByVal swatch As PictureBox)
        Dim label As New Label
        label.Text = caption
        ' The label sits 3 pixels lower than its box so the texts line up; for row 2 the label is
        ' at y 98 and the box and swatch at y 95. The last row, 5, ends at 220, inside the frame's
        ' 320-pixel height.
        label.SetBounds(10, 28 + 35 * row, 120, 20)
        box.SetBounds(135, 25 + 35 * row, 250, 20)
        frame.Controls.Add(label)
        frame.Controls.Add(box)
        If swatch IsNot Nothing Then
            swatch.BorderStyle = BorderStyle.FixedSingle
            ' The swatch starts 10 pixels after the box ends (135 + 250 + 10 = 395) and ends at
            ' 455, inside the 476-pixel frame.
            swatch.SetBounds(395, 25 + 35 * row, 60, 20)
            frame.Controls.Add(swatch)
        End If
    End Sub

    Private Sub AddButton(ByVal button As Button, ByVal caption As String, ByVal left As Integer, ByVal width As Integer)
        button.Text = caption
        button.SetBounds(left, 345, width, 28)
        Controls.Add(button)
    End Sub

    Private Sub Wizard_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' fram is Shared, so it outlives any wizard window; resetting it on load makes each new
        ' wizard start at the introduction.
        clsGlobal.fram = 0
        check_frame()
    End Sub

    Private Sub nextt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles nextt.Click
        ' check_frame takes care of the range: the tests expect a step above 3 to leave the
        ' display unchanged and a step below 0 to be reset to 0.
        clsGlobal.fram += 1
        check_frame()
    End Sub

    Private Sub back_Click(ByVal sender As Object, ByVal e As EventArgs) Handles back.Click
        clsGlobal.fram -= 1
        check_frame()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' The tests expect each swatch's BackColor to become the hex colour typed in its box.
        update_colors()
    End Sub

    ' Each file is written before it is loaded, as the load routines require.
    Private Sub finish_Click(ByVal sender As Object, ByVal e As EventArgs) Handles finish.Click
        ' check_wiz runs before anything is written; with empty fields it names each of them in a
        ' message box.
        check_wiz()
        gen_dat()
        gen_html()
        gen_css()
        ' Each load opens its file in a document window titled with the file's full path.
        load_data()
        load_html()
        load_css()
    End Sub
End Class
