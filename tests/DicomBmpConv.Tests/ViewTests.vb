''' <summary>
''' Tests paging, pane layout and the magnifier of FrmMain's viewer. Button5, Button6, Button7 and
''' Button8 select one pane, side by side, stacked and 2x2. Button4 and Button3 page forward and
''' back, and TextBox1 holds the page's first image number. The page step equals the layout's pane
''' count, and paging clamps at 1 and at the last image. Panes are laid out from the form's size,
''' and paging releases the images it replaces. A left press shows PictureBox9 over the pane until
''' release.
''' </summary>
Public Class ViewTests

    ''' <summary>Imports seven PNGs by drop; each is one colour, so it is known on screen.</summary>
    Private Function StartWithSevenImages() As FrmMain
        Dim folder As String = Ui.NewFolder()
        For i As Integer = 1 To 7
            Ui.Png(Path.Combine(folder, "p" & i & ".png"), 80, 60, Color.FromArgb(0, 0, i * 30))
        Next
        Dim f As FrmMain = Ui.Start()
        Ui.Drop(f, Path.Combine(folder, "p1.png"))
        Return f
    End Function

    <Fact>
    Public Sub Paging_moves_by_the_layouts_step_and_stops_at_the_ends()
        Using f As FrmMain = StartWithSevenImages()
            f.Button4.PerformClick()
            Assert.Equal("2", f.TextBox1.Text)
            ' A wheel turned over a pane, handed to the form as Mono does, pages on.
            Cursor.Position = f.PictureBox1.PointToScreen(New Point(50, 50))
            ' A delta of -120 pages forward by one step, and +120 pages back.
            Ui.Raise(f, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
            Assert.Equal("3", f.TextBox1.Text)
            Ui.Raise(f.PictureBox1, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
            Assert.Equal("2", f.TextBox1.Text)
            f.Button3.PerformClick()
            f.Button3.PerformClick()
            Assert.Equal("1", f.TextBox1.Text)

            f.Button8.PerformClick()
            f.Button4.PerformClick()
            ' In 2x2 the step is 4, so 1 goes to 5. From 5, nine would pass the seven images, so
            ' the page stops at 7. Going back, 7 becomes 3, then 3 less 4 clamps to 1.
            Assert.Equal("5", f.TextBox1.Text)
            f.Button4.PerformClick()
            Assert.Equal("7", f.TextBox1.Text)
            f.Button3.PerformClick()
            Assert.Equal("3", f.TextBox1.Text)
            f.Button3.PerformClick()
            Assert.Equal("1", f.TextBox1.Text)

            ' Side-by-side and stacked step by 2 and the single pane by 1, each checked from a
            ' typed start of 2 forward and back.
            For Each layout As Tuple(Of Button, Integer) In {Tuple.Create(f.Button6, 2), Tuple.Create(f.Button7, 2), Tuple.Create(f.Button5, 1)}
                layout.Item1.PerformClick()
                f.TextBox1.Text = "2"
                f.Button4.PerformClick()
                Assert.Equal(CStr(2 + layout.Item2), f.TextBox1.Text)
                f.Button3.PerformClick()
                Assert.Equal("2", f.TextBox1.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Layouts_place_the_panes_and_the_next_page_fills_them()
        Using f As FrmMain = StartWithSevenImages()
            ' Panes start at x 146 and y 3. The area is the form's width less 160 by its height
            ' less 42, split in half for two-way and four-way layouts.
            Dim halfWidth As Integer = CInt((f.Width - 160) / 2), halfHeight As Integer = CInt((f.Height - 42) / 2)
            f.Button6.PerformClick()
            Assert.Equal({True, False, False}, {f.PictureBox3.Visible, f.PictureBox4.Visible, f.PictureBox5.Visible})
            Assert.Equal(New Rectangle(146 + halfWidth, 3, halfWidth, f.Height - 42), f.PictureBox3.Bounds)
            Assert.Equal(halfWidth, f.PictureBox1.Width)

            f.Button7.PerformClick()
            Assert.Equal(New Rectangle(146, 3 + halfHeight, f.Width - 160, halfHeight), f.PictureBox3.Bounds)

            f.Button8.PerformClick()
            Assert.Equal({True, True, True}, {f.PictureBox3.Visible, f.PictureBox4.Visible, f.PictureBox5.Visible})
            Assert.Equal(New Rectangle(146, 3 + halfHeight, halfWidth, halfHeight), f.PictureBox4.Bounds)
            Assert.Equal(New Rectangle(146 + halfWidth, 3 + halfHeight, halfWidth, halfHeight), f.PictureBox5.Bounds)
            f.Button4.PerformClick()
            f.Button3.PerformClick()
            Assert.True({f.PictureBox1, f.PictureBox3, f.PictureBox4, f.PictureBox5}.All(Function(p) p.Image IsNot Nothing))
            ' The fourth image of the working folder is drawn in the bottom-right pane.
            Dim fourth As Color = Ui.Pixel(Directory.GetFiles(Ui.WorkFolder)(3), 0, 0)
            Assert.Equal(fourth, CType(f.PictureBox5.Image, Bitmap).GetPixel(10, 10))
            ' The next page releases the source images it replaces.
            Dim replaced As Image() = {f.PictureBox2.Image, f.PictureBox6.Image, f.PictureBox7.Image}
            f.Button4.PerformClick()
            Assert.All(replaced, Sub(i) Assert.Throws(Of ArgumentException)(Function() i.Width))
            f.Button3.PerformClick()

            f.Size = New Size(1000, 700)
            ' At 1000 by 700 the halves are (1000-160)/2 = 420 and (700-42)/2 = 329, so the
            ' bottom-right pane starts at 566,332.
            Assert.Equal(New Rectangle(146 + 420, 3 + 329, 420, 329), f.PictureBox5.Bounds)

            f.Button5.PerformClick()
            Assert.Equal({False, False, False}, {f.PictureBox3.Visible, f.PictureBox4.Visible, f.PictureBox5.Visible})
            ' The single pane fills the whole area, 840 by 658, at the 1000 by 700 size set above.
            Assert.Equal(New Size(840, 658), f.PictureBox1.Size)
        End Using
    End Sub

    <Fact>
    Public Sub Magnifier_shows_the_image_1_to_1_around_the_cursor_while_pressed()
        Using f As FrmMain = StartWithSevenImages()
            f.Button8.PerformClick()
            f.Button3.PerformClick()
            For Each pane As PictureBox In {f.PictureBox1, f.PictureBox3, f.PictureBox4, f.PictureBox5}
                Ui.Mouse(pane, "OnMouseDown", MouseButtons.Left, 100, 80)
                Assert.True(f.PictureBox9.Visible)
                ' The magnifier is 512 by 512 and centred on the press point, so it starts 256
                ' pixels left of and above it in form coordinates.
                Assert.Equal(New Rectangle(pane.Left + 100 - 256, pane.Top + 80 - 256, 512, 512), f.PictureBox9.Bounds)
                Dim view As Bitmap = CType(f.PictureBox9.Image, Bitmap)
                ' The image is drawn 1:1 around the centre, so the centre pixel is opaque. The
                ' corner, 256 pixels away and past the 80 by 60 image, stays transparent.
                Assert.Equal(255, view.GetPixel(256, 256).A)
                Assert.Equal(0, view.GetPixel(0, 0).A)
                Ui.Mouse(pane, "OnMouseUp", MouseButtons.Left, 100, 80)
                Assert.False(f.PictureBox9.Visible)
            Next
        End Using
    End Sub

End Class
