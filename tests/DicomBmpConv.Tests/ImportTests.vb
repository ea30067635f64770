''' <summary>
''' Checks that picking or dropping any one file imports that file's whole folder into the working
''' folder: PNG and JPG files are copied, the DICOM file becomes a BMP and other files are skipped.
''' Each test builds its source with MixedFolder, starts FrmMain and imports. It then reads the
''' working folder, the image count in TextBox2, the shown image's number in TextBox1 and the
''' picture.
''' </summary>
Public Class ImportTests

    ''' <summary>A DICOM image, a PNG, a JPG and a text file.</summary>
    Private Function MixedFolder() As String
        Dim folder As String = Ui.NewFolder()
        Ui.Dicom(Path.Combine(folder, "ct.dcm"), 64, 64, "MONOCHROME2", 8, New Byte(4095) {}, "YAMADA^TARO")
        Ui.Png(Path.Combine(folder, "a.png"), 40, 30, Color.Blue)
        Using b As New Bitmap(30, 40)
            b.Save(Path.Combine(folder, "b.jpg"), Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        File.WriteAllText(Path.Combine(folder, "notes.txt"), "not an image")
        Return folder
    End Function

    <Fact>
    Public Sub Import_by_dialog_converts_copies_and_shows_the_folder()
        Dim folder As String = MixedFolder()
        Using f As FrmMain = Ui.Start()
            ' The chosen file is not an image, yet three images are expected, so the choice only
            ' names the folder.
            Ui.Answering(Sub() f.Button2.PerformClick(), Ui.OpenFile(Path.Combine(folder, "notes.txt")))

            Assert.Equal({"a.png", "b.jpg", "ct.bmp"}, Ui.Names(Ui.WorkFolder))
            Assert.Equal("3", f.TextBox2.Text)
            Assert.Equal("1", f.TextBox1.Text)
            Assert.NotNull(f.PictureBox1.Image)
            ' The converted image's date, name and tags show when it is the shown one.
            Do While f.TextBox4.Text = "" AndAlso f.TextBox1.Text <> "3"
                f.Button4.PerformClick()
            Loop
            Assert.Equal("20261215", f.TextBox3.Text)
            Assert.Equal("YAMADA TARO", f.TextBox4.Text)
            ' Tag rows read as (group element) value; 64 is the rows value given to ct.dcm.
            Assert.Contains(f.ListView2.Items.Cast(Of ListViewItem)(), Function(i) i.Text = "(00280010) 64")
        End Using
    End Sub

    <Fact>
    Public Sub Import_by_drop_converts_and_copies_the_dropped_files_folder()
        Dim folder As String = MixedFolder()
        Using f As FrmMain = Ui.Start()
            Assert.Equal(DragDropEffects.Copy, Ui.Drop(f, Path.Combine(folder, "a.png")))

            Assert.Equal({"a.png", "b.jpg", "ct.bmp"}, Ui.Names(Ui.WorkFolder))
            Assert.Equal("3", f.TextBox2.Text)
            Assert.NotNull(f.PictureBox1.Image)
        End Using
    End Sub

    <Fact>
    Public Sub Cancel_a_dropped_non_image_and_an_empty_folder_leave_nothing_to_show()
        Dim folder As String = MixedFolder()
        Dim empty As String = Ui.NewFolder()
        File.WriteAllText(Path.Combine(empty, "notes.txt"), "")
        Using f As FrmMain = Ui.Start()
            Ui.Drop(f, Path.Combine(folder, "a.png"))

            ' Cancelling the dialog and dropping a file that is no image change nothing.
            Ui.Answering(Sub() f.Button2.PerformClick(), Sub(w) Ui.Press(w, "Cancel"))
            ' A dropped non-image must leave the three imported files untouched.
            Ui.Drop(f, Path.Combine(folder, "notes.txt"))
            Assert.Equal("3", f.TextBox2.Text)
            Assert.Equal(3, Ui.Names(Ui.WorkFolder).Length)

            ' A folder without images empties the working folder and shows nothing.
            Ui.Answering(Sub() f.Button2.PerformClick(), Ui.OpenFile(Path.Combine(empty, "notes.txt")))
            ' This folder holds only an empty text file, so the count and the number both fall to
            ' 0.
            Assert.Equal("0", f.TextBox2.Text)
            Assert.Equal("0", f.TextBox1.Text)
            Assert.Empty(Ui.Names(Ui.WorkFolder))
            Assert.Null(f.PictureBox1.Image)
        End Using
    End Sub

    <Fact>
    Public Sub Importing_the_working_folder_itself_keeps_its_files()
        Using f As FrmMain = Ui.Start()
            Ui.Drop(f, Path.Combine(MixedFolder(), "a.png"))
            ' The source and the working folder are now the same folder, and the three files must
            ' survive the import.
            Ui.Answering(Sub() f.Button2.PerformClick(), Ui.OpenFile(Path.Combine(Ui.WorkFolder, "a.png")))

            Assert.Equal({"a.png", "b.jpg", "ct.bmp"}, Ui.Names(Ui.WorkFolder))
            Assert.Equal("3", f.TextBox2.Text)
        End Using
    End Sub

End Class
