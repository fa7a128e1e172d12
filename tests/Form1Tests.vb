<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the real application through its generated entry point. Run blocks in the message loop
''' until the main window closes, so the main window is checked and closed from a timer tick.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub Start_OpensMainWindow_AndBeendenEndsProgram()
        Dim seen = ""
        ' The 200 ms delay lets Run show the main form first, and the handler stops the timer so
        ' it runs once.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   Dim main = DirectCast(Application.OpenForms(0), Bildrolle.Form1)
                                   seen = String.Join("|", main.Text, main.ListBox1.Visible, main.Button1.Text, main.Button3.Text, main.Button2.Text, main.Button4.Text,
                                                      main.TrackBar1.Value, main.Label3.Text, main.DateiToolStripMenuItem.Text, main.HilfeToolStripMenuItem.Text)
                                   ' Clicking Beenden makes Run return, so the assertions below
                                   ' can run.
                                   main.BeendenToolStripMenuItem.PerformClick()
                               End Sub
        timer.Start()
        Bildrolle.My.MyProject.Application.Run(New String() {})
        timer.Dispose()
        Assert.Equal("Bildroller|True|Hinzufügen|Entfernen|Konvertieren|Zeigen|100|Vorschau|Datei|Hilfe", seen)
        ' No open forms shows that the main window was closed, not hidden.
        Assert.Equal(0, Application.OpenForms.Count)
    End Sub
End Class

''' <summary>
''' xUnit builds a new instance for each test, so every test gets its own shown form and empty
''' temporary folder. Dispose then closes the form and deletes the folder with everything written
''' into it.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private ReadOnly form As New Bildrolle.Form1()

    Public Sub New()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' Writes a one-colour PNG of the given size and returns its path, so the expected pixels and
    ''' roll sizes follow directly from the arguments.
    ''' </summary>
    Private Function Picture(name As String, width As Integer, height As Integer, colour As Color) As String
        Dim file = Path.Combine(dir, name)
        Using b As New Bitmap(width, height), g = Graphics.FromImage(b)
            g.Clear(colour)
            b.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Searches depth-first through every child, so controls nested in containers are found too. It
    ''' returns the first match, or Nothing.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(parent As Control, fits As Func(Of T, Boolean)) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso fits(DirectCast(c, T)) Then Return DirectCast(c, T)
            Dim inner = Find(c, fits)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches buttons on their exact caption, such as "Open", "Save", "Cancel" or "OK".
    ''' </summary>
    Private Shared Sub Click(dialog As Form, button As String)
        Find(Of Button)(dialog, Function(b) b.Text = button).PerformClick()
    End Sub

    ' Runs click while a timer answers the modal dialogs that it opens in turn, as a user would.
    Private Shared Sub Answer(click As Action, ParamArray answers As Action(Of Form)())
        Dim answered = 0
        Dim timer As New Timer With {.Interval = 200}
        ' A modal dialog blocks click inside its own message loop, which still dispatches timer
        ' ticks. That is why the timer starts before click.
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.Modal Then
                                           answered += 1
                                           ' Stopping before the last answer runs means no later
                                           ' tick indexes past answers.
                                           If answered = answers.Length Then timer.Stop()
                                           answers(answered - 1)(f)
                                           ' One dialog is answered per tick, so a dialog opened
                                           ' by an answer is handled on a later tick.
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        click()
        timer.Dispose()
    End Sub

    ' Mono's message box draws its text itself and keeps it in this field.
    Private Shared Function MessageText(messageBox As Form) As String
        Return CStr(messageBox.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(messageBox))
    End Function

    Private Shared Sub FileDialog(dialog As Form, names As String, button As String)
        ' The editable drop-down is the file name box, and pressing the button accepts what was
        ' typed there.
        Find(Of ComboBox)(dialog, Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = names
        Click(dialog, button)
    End Sub

    Private Sub Add(ParamArray files As String())
        ' Several files go in as one string, each path in double quotes and separated by spaces.
        Answer(AddressOf form.Button1.PerformClick, Sub(d) FileDialog(d, """" & String.Join(""" """, files) & """", "Open"))
    End Sub

    Private Sub Convert(name As String)
        ' The extension of the typed name decides the written format, as the conversion tests
        ' show.
        Answer(AddressOf form.Button2.PerformClick, Sub(d) FileDialog(d, Path.Combine(dir, name), "Save"))
    End Sub

    Private Sub AddRedAndBlue()
        ' Red 80x60 above blue 120x40 makes a 120x100 roll.
        Add(Picture("a.png", 80, 60, Color.Red), Picture("b.png", 120, 40, Color.Blue))
    End Sub

    Private Shared Sub AssertPixel(expected As Color, image As Image, x As Integer, y As Integer)
        ' Colours are compared as ARGB integers, so alpha must match as well.
        Assert.Equal(expected.ToArgb(), DirectCast(image, Bitmap).GetPixel(x, y).ToArgb())
    End Sub

    <Fact>
    Public Sub Hinzufuegen_AddsChosenPictures_CancelAddsNothing()
        ' Cancel leaves the list empty, and Konvertieren stays disabled while there is nothing to
        ' convert.
        Answer(AddressOf form.Button1.PerformClick, Sub(d) Click(d, "Cancel"))
        Assert.Equal(0, form.ListBox1.Items.Count)
        Assert.False(form.Button2.Enabled)

        AddRedAndBlue()
        Assert.Equal({Path.Combine(dir, "a.png"), Path.Combine(dir, "b.png")}, form.ListBox1.Items.Cast(Of String)())
        Assert.True(form.Button2.Enabled AndAlso form.Button3.Enabled AndAlso form.Button4.Enabled)

        ' A file that is no picture is named and left out; the list stays in step with the pictures.
        Dim note = Path.Combine(dir, "note.txt")
        File.WriteAllText(note, "kein Bild")
        Dim text = ""
        Answer(AddressOf form.Button1.PerformClick,
               Sub(d) FileDialog(d, """" & note & """ """ & Picture("c.png", 100, 50, Color.Lime) & """", "Open"),
               Sub(d)
                   text = MessageText(d)
                   Click(d, "OK")
               End Sub)
        Assert.Contains("note.txt", text)
        Assert.Equal({"a.png", "b.png", "c.png"}, form.ListBox1.Items.Cast(Of String)().Select(AddressOf Path.GetFileName))
        Assert.True(form.Button1.Enabled)
        form.ListBox1.SetSelected(2, True)
        ' Removing c.png leaves red and blue, so the preview is again 67x56: the 120 width scales
        ' to 67, and 100 high scales to about 56.
        form.Button3.PerformClick()
        form.Button4.PerformClick()
        Assert.Equal(New Size(67, 56), form.PictureBox1.Image.Size)
    End Sub

    <Fact>
    Public Sub Entfernen_RemovesSelectedPictures_AndWorksOutSizeAgain()
        AddRedAndBlue()
        Add(Picture("c.png", 100, 50, Color.Lime))
        ' With nothing selected, Entfernen removes nothing.
        form.Button3.PerformClick()
        Assert.Equal(3, form.ListBox1.Items.Count)

        form.ListBox1.SetSelected(1, True)
        form.Button3.PerformClick()
        Assert.Equal({Path.Combine(dir, "a.png"), Path.Combine(dir, "c.png")}, form.ListBox1.Items.Cast(Of String)())
        form.Button4.PerformClick()
        ' 100x110 left: 67 wide, 110 * 0.67 high, red above green.
        Assert.Equal(New Size(67, 74), form.PictureBox1.Image.Size)
        ' At scale 0.67, y 10 maps back to about 15 (in red's 60 rows) and y 60 to about 90 (in
        ' green's rows 60 to 110). x 33 maps to about 49, inside both widths.
        AssertPixel(Color.Red, form.PictureBox1.Image, 33, 10)
        AssertPixel(Color.Lime, form.PictureBox1.Image, 33, 60)
    End Sub

    <Fact>
    Public Sub Zeigen_ShowsRollScaledAndCentred()
        AddRedAndBlue()
        form.Button4.PerformClick()
        ' 120x100 at 67 / 120: red is about 45 wide and centred, white beside it, blue below.
        Assert.Equal(New Size(67, 56), form.PictureBox1.Image.Size)
        ' Centring puts red at about x 11 to 56, since (67 - 45) / 2 is 11, so x 2 and x 64 are
        ' white. y 50 maps to about 90, in the full-width blue.
        AssertPixel(Color.White, form.PictureBox1.Image, 2, 10)
        AssertPixel(Color.Red, form.PictureBox1.Image, 33, 10)
        AssertPixel(Color.White, form.PictureBox1.Image, 64, 10)
        AssertPixel(Color.Blue, form.PictureBox1.Image, 2, 50)
    End Sub

    <Fact>
    Public Sub Konvertieren_Png_StacksLeftAligned_CancelWritesNothing()
        AddRedAndBlue()
        Answer(AddressOf form.Button2.PerformClick, Sub(d) Click(d, "Cancel"))
        Assert.Equal(2, Directory.GetFiles(dir).Length)

        Convert("out.png")
        Using roll As New Bitmap(Path.Combine(dir, "out.png"))
            ' Pictures are stacked unscaled. The width is the widest picture (120) and the height
            ' is the sum (60 + 40).
            Assert.Equal(New Size(120, 100), roll.Size)
            AssertPixel(Color.Red, roll, 10, 10)
            ' Red is 80 wide and left-aligned, so x 100 in red's rows is transparent. y 80 below
            ' is in blue's rows 60 to 100.
            Assert.Equal(0, roll.GetPixel(100, 10).A)
            AssertPixel(Color.Blue, roll, 100, 80)
        End Using
    End Sub

    <Fact>
    Public Sub Konvertieren_EmptiesList_NextRollStartsAtTop()
        AddRedAndBlue()
        Convert("first.png")
        ' A finished conversion clears the list and disables Konvertieren, Entfernen and Zeigen.
        Assert.Equal(0, form.ListBox1.Items.Count)
        Assert.False(form.Button2.Enabled OrElse form.Button3.Enabled OrElse form.Button4.Enabled)

        Add(Path.Combine(dir, "b.png"))
        Convert("second.png")
        Using roll As New Bitmap(Path.Combine(dir, "second.png"))
            ' A 120x40 roll with blue at y 0 shows that nothing of the first roll carries over.
            Assert.Equal(New Size(120, 40), roll.Size)
            AssertPixel(Color.Blue, roll, 10, 10)
        End Using
    End Sub

    <Fact>
    Public Sub Konvertieren_Jpg_UsesSliderAsQuality()
        AddRedAndBlue()
        form.TrackBar1.Value = 50
        Convert("out.jpg")
        Dim bytes = File.ReadAllBytes(Path.Combine(dir, "out.jpg"))
        Using roll As New Bitmap(New MemoryStream(bytes))
            Assert.Equal(New Size(120, 100), roll.Size)
        End Using
        ' At quality 50 the first quantisation table is the standard one, which starts with 16.
        Dim dqt = Enumerable.Range(0, bytes.Length - 1).First(Function(i) bytes(i) = &HFF AndAlso bytes(i + 1) = &HDB)
        Assert.Equal(16, bytes(dqt + 5))
    End Sub

    <Fact>
    Public Sub Konvertieren_OtherTypes_WriteThatType()
        ' Each entry pairs an extension with expected leading bytes, in BitConverter's
        ' dash-separated hex so StartsWith can compare them.
        For Each type In {".jpeg|FF-D8", ".bmp|42-4D", ".gif|47-49-46", ".ico|00-00-01-00-01-00-78-64"}
            Dim name = "out" & type.Split("|"c)(0)
            ' The pictures are added again on each pass because every conversion empties the list.
            AddRedAndBlue()
            Convert(name)
            Dim bytes = File.ReadAllBytes(Path.Combine(dir, name))
            Assert.StartsWith(type.Split("|"c)(1), BitConverter.ToString(bytes))
            ' The icon's one image, 120x100 in its entry, is the PNG after the 22-byte header.
            Dim offset = If(name.EndsWith(".ico"), 22, 0)
            Using roll As New Bitmap(New MemoryStream(bytes, offset, bytes.Length - offset))
                Assert.Equal(New Size(120, 100), roll.Size)
                ' Thresholds are used instead of exact colours because JPEG and GIF encoding can
                ' shift colours. The name tells which format failed.
                Assert.True(roll.GetPixel(10, 10).R > 200 AndAlso roll.GetPixel(10, 10).B < 60, name)
                Assert.True(roll.GetPixel(10, 80).B > 200 AndAlso roll.GetPixel(10, 80).R < 60, name)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Qualitaet_ShowsSliderValue()
        form.TrackBar1.Value = 40
        ' Setting Value does not raise Scroll, which WinForms raises only on user input. The
        ' protected OnScroll is therefore invoked by reflection to run the form's handler.
        GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.TrackBar1, {EventArgs.Empty})
        Assert.Equal("40", form.Label2.Text)
    End Sub

    <Fact>
    Public Sub Anleitung_ShowsFourInstructions()
        Dim text = ""
        Answer(AddressOf form.AnleitungToolStripMenuItem.PerformClick,
               Sub(d)
                   text = MessageText(d)
                   Click(d, "OK")
               End Sub)
        ' Four pieces means three CRLF breaks, so the text has one line per instruction.
        Assert.Equal(4, text.Split({vbCrLf}, StringSplitOptions.None).Length)
        Assert.Contains("<Hinzufügen>", text)
        Assert.Contains("Regler", text)
    End Sub

    <Fact>
    Public Sub Ueber_ShowsAboutBox_OkClosesIt()
        Dim about As Bildrolle.AboutBox1 = Nothing
        Dim seen = ""
        Answer(AddressOf form.ÜberToolStripMenuItem.PerformClick,
               Sub(d)
                   about = DirectCast(d, Bildrolle.AboutBox1)
                   seen = String.Join("|", about.Text, about.LabelTitle.Text, about.LabelVersion.Text, about.LabelDescription.Text)
                   about.OKButton.PerformClick()
               End Sub)
        ' These values come from the assembly information that AboutBox1 reads on Load.
        Assert.Equal("Über Bildroller|Bildroller|Version 1.0.0.0|Stapelt mehrere Bilder von oben nach unten zu einem Bild.", seen)
        Assert.False(about.Visible)
    End Sub
End Class
