''' <summary>
''' Combines several picture files into one image by stacking them top to bottom, then saves the
''' result in a chosen format. Adding files loads each one into bilder and grows maxWidth and
''' totalHeight. Deleting selected entries rebuilds both totals from the remaining images, and the
''' preview and the save both draw from these three fields, so ListBox1 entries and bilder must stay
''' at matching indices. Each button handler disables the controls first and turns them back on
''' through SetControlsEnabled, so that Application.DoEvents inside the loops cannot start a second
''' operation midway. A successful save clears the list and the totals.
''' </summary>
Public Class Form1
    Dim bilder As New List(Of Image)
    ''' <summary>
    ''' maxWidth is the widest picture and totalHeight the sum of all heights, which together give the
    ''' combined canvas size. For example, 800x600 plus 1024x300 gives 1024x900.
    ''' </summary>
    Dim maxWidth As Integer
    Dim totalHeight As Integer
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SetControlsEnabled(False)
        Dim fd As OpenFileDialog
        fd = New OpenFileDialog
        fd.Filter = "Bilddateien |*.jpg;*.jpeg;*.bmp;*.png;*.gif;*.ico|Alle Dateien|*.*"
        fd.Multiselect = True
        fd.ShowDialog()
        ' A cancelled dialog leaves FileNames empty, so the controls are only turned back on.
        If fd.FileNames.Count = 0 Then
            SetControlsEnabled(True)
        Else
            ' All names are listed before any file is read, which is why a file that fails to load
            ' is taken out again in the Catch below.
            ListBox1.Items.AddRange(fd.FileNames)
            Button2.Enabled = True

            'Bilder einlesen

            ProgressBar1.Maximum = fd.FileNames.Count + 1
            ProgressBar1.Value = 0

            Label1.Text = "Bilder lesen"
            Dim bild As Image
            Dim i As String

            For Each i In fd.FileNames
                ProgressBar1.Value += 1
                Application.DoEvents()

                Try
                    bild = Image.FromFile(i)
                Catch ex As Exception
                    ' The entries before this one all have their image, so this one is at bilder.Count.
                    ListBox1.Items.RemoveAt(bilder.Count)
                    MsgBox("Die Datei " & i & " kann nicht als Bild gelesen werden.")
                    Continue For
                End Try

                ' maxWidth only grows here, so the canvas is as wide as the widest picture added
                ' so far.
                If bild.Width > maxWidth Then
                    maxWidth = bild.Width
                End If

                ' totalHeight keeps growing across calls, so newly added pictures are stacked below
                ' earlier ones.
                totalHeight = totalHeight + bild.Height

                ' The list keeps its own image from a second load, while bild was only needed for
                ' the measurements and is disposed.
                bilder.Add(Image.FromFile(i))
                bild.Dispose()
            Next i

            ProgressBar1.Value += 1
            ProgressBar1.Update()

            Application.DoEvents()

            SetControlsEnabled(True)

        End If
    End Sub
    ''' <summary>
    ''' Enables or disables the controls together. With an empty list, Button2 to Button4 stay
    ''' disabled whatever enabled is, and the status text resets only when enabling.
    ''' </summary>
    Private Sub SetControlsEnabled(ByVal enabled As Boolean)
        Button1.Enabled = enabled
        If ListBox1.Items.Count = 0 Then
            Button2.Enabled = False
            Button3.Enabled = False
            Button4.Enabled = False
        Else
            Button2.Enabled = enabled
            Button3.Enabled = enabled
            Button4.Enabled = enabled
        End If

        TrackBar1.Enabled = enabled
        If enabled = True Then
            Label1.Text = "Bereit"
        End If
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SetControlsEnabled(False)
        Label1.Text = "Bilder löschen"
        Dim y, x As Short
        If ListBox1.SelectedItems.Count = 0 Then
            SetControlsEnabled(True)
        Else
            ' Indices are removed from last to first, so each removal cannot shift the lower
            ' indices that are still waiting to be removed.
            For x = ListBox1.SelectedIndices.Count - 1 To 0 Step -1
                y = ListBox1.SelectedIndices.Item(x)
                ListBox1.Items.RemoveAt(y)

                ' The image is disposed before it leaves the list, which frees it and releases the
                ' file that Image.FromFile holds open.
                bilder.Item(y).Dispose()
                bilder.RemoveAt(y)
            Next

            ' Both totals are rebuilt from the remaining images, because a removed picture may
            ' have been the widest one.
            maxWidth = 0
            totalHeight = 0

            Dim d As Image
            For Each d In bilder
                If d.Width > maxWidth Then
                    maxWidth = d.Width
                End If
                totalHeight = totalHeight + d.Height
            Next

            If ListBox1.SelectedItems.Count = 0 Then
                Button2.Enabled = False
            End If

            SetControlsEnabled(True)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SetControlsEnabled(False)
        Label1.Text = "Konver" & vbCrLf & "tiere"
        Dim saveDialog As SaveFileDialog
        saveDialog = New SaveFileDialog
        saveDialog.Filter = "jpg |*.jpg|jpeg|*.jpeg|bmp|*.bmp|png|*.png|gif|*.gif|ico|*.ico"
        saveDialog.ShowDialog()

        ' A cancelled save dialog returns an empty FileName.
        If saveDialog.FileName = "" Then
            SetControlsEnabled(True)
        Else
            ProgressBar1.Maximum = ListBox1.Items.Count + 1
            ProgressBar1.Value = 0
            Application.DoEvents()

            Try

                ' A very large or zero-sized canvas throws ArgumentException or
                ' OutOfMemoryException here, and the first Catch below handles both.
                Dim fertigBild As New Bitmap(maxWidth, totalHeight)
                Dim grafics As Graphics = Graphics.FromImage(fertigBild)

                Dim pf As Int64 = 0
                Dim g As Image
                For Each g In bilder
                    ' Each picture sits at the left edge, with pf as its top. For example, with
                    ' heights 600 and 300, the second picture starts at y 600, and a narrower
                    ' picture leaves the canvas empty to its right.
                    grafics.DrawImage(g, 0, pf, g.Width, g.Height)
                    pf = pf + g.Height
                    ProgressBar1.Value += 1
                    Application.DoEvents()
                Next

                Dim encoderParams As New Imaging.EncoderParameters(1)
                Dim encoders As Imaging.ImageCodecInfo

                If saveDialog.FileName.EndsWith(".jpg") Or saveDialog.FileName.EndsWith(".jpeg") Then
                    ' The trackbar value shown in Label2 becomes the JPEG quality.
                    encoderParams.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.Quality, TrackBar1.Value) '100%, 100, 90, 80, 70...
                    encoders = GetEncoderInfo("image/jpeg")
                End If

                If saveDialog.FileName.EndsWith(".png") Then
                    encoderParams.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.Compression, 6L) '0-6
                    encoders = GetEncoderInfo("image/png")
                End If

                If saveDialog.FileName.EndsWith(".bmp") Or saveDialog.FileName.EndsWith(".gif") Then
                    encoderParams = Nothing
                    ' The last three characters give the subtype, so "out.gif" looks up
                    ' "image/gif".
                    encoders = GetEncoderInfo("image/" & saveDialog.FileName.Substring(saveDialog.FileName.Length - 3))
                End If

                If saveDialog.FileName.EndsWith(".ico") Then
                    ' GDI+ has no icon encoder: an icon header and one entry (0 stands for 256 pixels
                    ' or more), followed by the roll as PNG.
                    Dim png As New IO.MemoryStream
                    ' The PNG is built in memory first, because its length has to be written
                    ' before the data.
                    fertigBild.Save(png, Imaging.ImageFormat.Png)
                    Using ico As New IO.BinaryWriter(IO.File.Create(saveDialog.FileName))
                        ico.Write(New Byte() {0, 0, 1, 0, 1, 0, If(maxWidth < 256, maxWidth, 0), If(totalHeight < 256, totalHeight, 0), 0, 0, 1, 0, 32, 0})
                        ico.Write(CInt(png.Length))
                        ' 22 is the 14 bytes above plus the two 4-byte integers, so the PNG data
                        ' starts right after this value.
                        ico.Write(22)
                        png.WriteTo(ico.BaseStream)
                    End Using
                Else
                    ' For bmp and gif, encoderParams is Nothing, so the encoder runs with its
                    ' defaults.
                    fertigBild.Save(saveDialog.FileName, encoders, encoderParams)
                End If

                ' After a save, the images are disposed and the list, the totals and the controls
                ' are reset, so the next Add starts a new roll.
                ProgressBar1.Value += 1
                Dim h As Image
                For Each h In bilder
                    h.Dispose()
                Next

                bilder.Clear()
                grafics.Dispose()
                fertigBild.Dispose()
                ListBox1.Items.Clear()
                maxWidth = 0
                totalHeight = 0
                SetControlsEnabled(True)

            Catch ex As Exception When TypeOf ex Is OutOfMemoryException OrElse TypeOf ex Is ArgumentException
                MsgBox("Zu viele Bilder! Bilddateien haben eine Größenbeschränkung. Versuchen Sie es mit weniger Bildern erneut!")

                SetControlsEnabled(True)
            Catch ex As Exception
                MsgBox(ex.Message)
                SetControlsEnabled(True)

            End Try

        End If

    End Sub
    ''' <summary>
    ''' Looks up the installed GDI+ encoders for one whose MimeType matches exactly, and returns
    ''' Nothing if none does.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal mimeType As String) As Imaging.ImageCodecInfo
        Dim j As Integer
        Dim encoders As Imaging.ImageCodecInfo()
        encoders = Imaging.ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length
            If encoders(j).MimeType = mimeType Then
                Return encoders(j)
            End If
        Next
        Return Nothing
    End Function
    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        ' Shows the current value, which Button2 uses as the JPEG quality.
        Label2.Text = TrackBar1.Value
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        SetControlsEnabled(False)
        Label1.Text = "Erzeuge Vorschau"

        ProgressBar1.Maximum = ListBox1.Items.Count + 1
        ProgressBar1.Value = 0
        Application.DoEvents()

        ' Scales everything to the 67 px preview width. For example, maxWidth 1024 gives ra of about
        ' 0.065, so a total height of 900 becomes about 59 px.
        Dim ra As Double = 67 / maxWidth
        ' Uses the same ra for the height, so the preview keeps the proportions of the full
        ' canvas.
        Dim vorschau As Bitmap = New Bitmap(67, CInt(totalHeight * ra))
        Dim gr As Graphics = Graphics.FromImage(vorschau)
        Dim pf As Int64 = 0
        ' The white fill shows in the margins beside pictures that are narrower than maxWidth.
        gr.FillRectangle(Brushes.White, New Rectangle(0, 0, 67, totalHeight * ra))
        Dim d As Image
        For Each d In bilder
            Using t As Image = d.GetThumbnailImage(d.Width * ra, d.Height * ra, Nothing, Nothing)
                ' Each thumbnail is centred using x = (67 - width·ra)/2. With maxWidth 1024, an
                ' 800-wide picture becomes about 52 px wide and sits about 7 px from the left, and
                ' its top is the unscaled offset pf times ra.
                gr.DrawImage(t, CSng((67 - (d.Width * ra)) / 2), CSng(pf * ra), CSng(d.Width * ra), CSng(ra * d.Height))
            End Using

            pf = pf + d.Height
            ProgressBar1.Value += 1
            Application.DoEvents()
        Next
        gr.Dispose()
        ' The previous preview is disposed before it is replaced, so repeated previews do not pile
        ' up bitmaps.
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        PictureBox1.Image = vorschau
        ProgressBar1.Value += 1

        SetControlsEnabled(True)

    End Sub
    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub
    Private Sub ÜberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ÜberToolStripMenuItem.Click
        Dim ab As AboutBox1
        ab = New AboutBox1
        ' Shown modally, so the main form waits until the box is closed.
        ab.ShowDialog()
    End Sub
    Private Sub AnleitungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnleitungToolStripMenuItem.Click
        Dim anl As String
        anl = "Wählen Sie <Hinzufügen>, um alle Bilder, die Sie zu einem Ganzen vereinen wollen, auszuwählen" & vbCrLf
        anl = anl & "Wählen Sie <Zeigen> um eine Vorschau angezeigt zu bekommen" & vbCrLf
        anl = anl & "Um die Datei zu speichern, wählen Sie <Konvertieren>." & vbCrLf
        anl = anl & "Reduzieren Sie benötigten Speicher und Qualität mit dem Regler!"

        ' The text lists the steps in the order the buttons expect: add, preview, then convert.
        MsgBox(anl, MsgBoxStyle.Information)
    End Sub

End Class
