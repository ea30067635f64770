''' <summary>
''' Tests the eight slots PictureBox18 to PictureBox25 and their previews PictureBox10 to
''' PictureBox17. A slot is filled either by dragging a region over PictureBox1 with RadioButton2
''' selected, or by right-clicking a pane. Each accepted region or right-click takes the next empty
''' slot and fills the matching preview. Refused drags show a message and leave the slots as they
''' are. A right-click also writes a file to the temp folder, and Button14 empties every slot and
''' preview.
''' </summary>
Public Class SlotTests

    ''' <summary>Imports four 400x300 PNGs, each of its own colour; PictureBox1 shows them at 2.6:1.</summary>
    Private Function StartWithImages() As FrmMain
        Dim folder As String = Ui.NewFolder()
        For i As Integer = 1 To 4
            ' The three-argument Color.FromArgb is red, green, blue, so the four images are greens
            ' of 50, 100, 150 and 200 and can be told apart by pixel.
            Ui.Png(Path.Combine(folder, "p" & i & ".png"), 400, 300, Color.FromArgb(0, i * 50, 0))
        Next
        Dim f As FrmMain = Ui.Start()
        Ui.Drop(f, Path.Combine(folder, "p1.png"))
        Return f
    End Function

    Private Function Slots(ByVal f As FrmMain) As PictureBox()
        Return {f.PictureBox18, f.PictureBox19, f.PictureBox20, f.PictureBox21, f.PictureBox22, f.PictureBox23, f.PictureBox24, f.PictureBox25}
    End Function

    Private Function Previews(ByVal f As FrmMain) As PictureBox()
        Return {f.PictureBox10, f.PictureBox11, f.PictureBox12, f.PictureBox13, f.PictureBox14, f.PictureBox15, f.PictureBox16, f.PictureBox17}
    End Function

    Private Sub Drag(ByVal f As FrmMain, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Ui.Mouse(f.PictureBox1, "OnMouseDown", MouseButtons.Left, x1, y1)
        Ui.Mouse(f.PictureBox1, "OnMouseUp", MouseButtons.Left, x2, y2)
    End Sub

    <Fact>
    Public Sub A_region_dragged_top_left_to_bottom_right_fills_the_next_slot()
        Using f As FrmMain = StartWithImages()
            f.RadioButton2.PerformClick()
            ' The drag covers 260 by 208 screen pixels, which at 2.6:1 is 100 by 80 image pixels,
            ' the size asserted for the first slot.
            Drag(f, 26, 26, 286, 234)

            Assert.Equal(New Size(100, 80), f.PictureBox18.Image.Size)
            Assert.NotNull(f.PictureBox10.Image)
            Assert.Null(f.PictureBox19.Image)

            Dim said As New List(Of String)
            ' This drag is only 34 screen pixels wide, about 13 image pixels, and is refused as
            ' too small.
            Ui.Answering(Sub() Drag(f, 26, 26, 60, 234), Ui.Ok(said))
            ' A bottom-right to top-left drag is refused with a different message, and neither
            ' refused drag fills the second slot.
            Ui.Answering(Sub() Drag(f, 286, 234, 26, 26), Ui.Ok(said))
            Assert.Equal({"範囲指定が小さいです。", "左上から右下に範囲指定して下さい"}, said)
            Assert.Null(f.PictureBox19.Image)

            ' Eight more good drags after the first make nine in all for eight slots, and the test
            ' only asserts that every slot and preview ends up filled.
            For i As Integer = 2 To 9
                Drag(f, 26, 26, 286, 234)
            Next
            Assert.True(Slots(f).All(Function(p) p.Image IsNot Nothing))
            Assert.True(Previews(f).All(Function(p) p.Image IsNot Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub A_right_click_adds_the_panes_whole_image_to_a_slot_and_the_temp_folder()
        Using f As FrmMain = StartWithImages()
            f.Button17.PerformClick()
            f.Button16.PerformClick()
            ' A right-click takes the pane's whole image at full size, 400 by 300. TextBox6 shows
            ' how many slots are filled: "1" here and "2" after the next right-click.
            Ui.Mouse(f.PictureBox1, "OnMouseUp", MouseButtons.Right, 100, 100)

            Assert.Equal(New Size(400, 300), f.PictureBox18.Image.Size)
            Assert.NotNull(f.PictureBox10.Image)
            Assert.Single(Directory.GetFiles(Ui.TempFolder))
            Assert.Equal("1", f.TextBox6.Text)

            ' In the 2x2 layout the bottom-right pane holds the fourth image.
            f.Button8.PerformClick()
            f.Button4.PerformClick()
            f.Button3.PerformClick()
            Ui.Mouse(f.PictureBox5, "OnMouseUp", MouseButtons.Right, 100, 100)
            Assert.NotNull(f.PictureBox19.Image)
            Assert.Equal("2", f.TextBox6.Text)
            ' Index 3 of the working folder's file list is taken as the fourth image, the one the
            ' bottom-right pane shows.
            Dim fourth As String = Directory.GetFiles(Ui.WorkFolder)(3)
            Assert.Contains(Directory.GetFiles(Ui.TempFolder), Function(p) File.ReadAllBytes(p).SequenceEqual(File.ReadAllBytes(fourth)))
            ' The images are one colour each, so pixel (10,10) of the slot can be compared with
            ' pixel (0,0) of the file.
            Assert.Equal(Ui.Pixel(fourth, 0, 0), CType(f.PictureBox19.Image, Bitmap).GetPixel(10, 10))
        End Using
    End Sub

    <Fact>
    Public Sub Clearing_empties_every_slot_and_preview()
        Using f As FrmMain = StartWithImages()
            f.Button17.PerformClick()
            f.Button16.PerformClick()
            Ui.Mouse(f.PictureBox1, "OnMouseUp", MouseButtons.Right, 100, 100)
            Ui.Mouse(f.PictureBox1, "OnMouseUp", MouseButtons.Right, 100, 100)
            Assert.NotNull(f.PictureBox19.Image)

            f.Button14.PerformClick()

            Assert.True(Slots(f).Concat(Previews(f)).All(Function(p) p.Image Is Nothing))
        End Using
    End Sub

End Class
