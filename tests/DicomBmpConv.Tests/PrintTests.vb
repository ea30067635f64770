Imports System.Drawing.Printing

Public Class PrintTests

    ''' <summary>Shows one grey DICOM image and puts it in all eight print slots.</summary>
    Private Function StartWithFullSlots() As FrmMain
        Dim folder As String = Ui.NewFolder()
        ' All 64 x 64 pixels are 100, so any printed image area should read as grey (100, 100,
        ' 100).
        Dim grey(64 * 64 - 1) As Byte
        For i As Integer = 0 To grey.Length - 1
            grey(i) = 100
        Next
        Ui.Dicom(Path.Combine(folder, "grey.dcm"), 64, 64, "MONOCHROME2", 8, grey, "YAMADA^TARO")
        Dim f As FrmMain = Ui.Start()
        Ui.Drop(f, Path.Combine(folder, "grey.dcm"))
        f.Button17.PerformClick()
        f.Button16.PerformClick()
        For i As Integer = 1 To 8
            ' Eight right-button releases at (100, 100) on the picture, one per slot; the eight
            ' filled slots rest on this count.
            Ui.Mouse(f.PictureBox1, "OnMouseUp", MouseButtons.Right, 100, 100)
        Next
        Return f
    End Function

    ''' <summary>Prints with the button into a preview and returns the one page.</summary>
    Private Function Print(ByVal f As FrmMain, ByVal button As Button, ByVal answer As Action(Of Form)) As Bitmap
        ' A preview controller renders pages to in-memory bitmaps instead of a printer, so the
        ' page can be inspected; Single throws unless exactly one page was produced.
        Dim preview As New PreviewPrintController
        f.PrintDocument1.PrintController = preview
        Ui.Answering(Sub() button.PerformClick(), answer)
        Return CType(preview.GetPreviewPageInfo().Single().Image, Bitmap)
    End Function

    ''' <summary>The page's pixel at x, y millimetres, where PrintPage's millimetres land.</summary>
    Private Function At(ByVal page As Bitmap, ByVal x As Single, ByVal y As Single) As Color
        Using g As Graphics = Graphics.FromImage(page)
            ' Millimetres times dots per inch, divided by 25.4; at 96 dpi, 20 mm gives 20 x 96 /
            ' 25.4 = 75.6, which rounds to pixel 76.
            Return page.GetPixel(CInt(x * g.DpiX / 25.4), CInt(y * g.DpiY / 25.4))
        End Using
    End Function

    <Fact>
    Public Sub Two_three_and_eight_to_a_sheet_print_the_slots_where_PrintPage_lays_them()
        Using f As FrmMain = StartWithFullSlots()
            ' Each row holds x and y in millimetres and a flag: 1 where the image's grey must be
            ' found, 0 where it must not.
            Dim layouts As New Dictionary(Of Button, Integer()()) From {
                {f.Button10, {({20, 30, 1}), ({20, 155, 1}), ({110, 160, 1}), ({140, 216, 0})}},
                {f.Button12, {({20, 30, 1}), ({20, 115, 1}), ({20, 200, 1}), ({110, 160, 0})}},
                {f.Button13, {({20, 30, 1}), ({105, 30, 1}), ({20, 92, 1}), ({105, 92, 1}), ({20, 154, 1}), ({105, 154, 1}), ({20, 216, 1}), ({140, 216, 1}), ({170, 30, 0})}}}
            For Each sheet As KeyValuePair(Of Button, Integer()()) In layouts
                ' Each sheet is printed in turn into a fresh preview, with PDF picked in the
                ' printer dialog.
                Dim page As Bitmap = Print(f, sheet.Key, Ui.PickPrinter("PDF"))
                For Each spot As Integer() In sheet.Value
                    ' The check passes when the flag matches whether the pixel is exactly grey
                    ' 100; the message names the button and the spot.
                    Assert.True((At(page, spot(0), spot(1)) = Color.FromArgb(100, 100, 100)) = (spot(2) = 1), sheet.Key.Text & " " & String.Join(",", spot))
                Next
                ' The patient name line is printed above the images.
                Assert.Contains(Enumerable.Range(0, 320), Function(x) Enumerable.Range(0, 80).Any(Function(y) At(page, x / 4.0F, y / 4.0F).R < 128))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Printing_twice_on_the_PDF_printer_completes()
        Using f As FrmMain = StartWithFullSlots()
            ' Two print jobs run in a row on the same form; the second must also finish, and the
            ' chosen printer name stays PDF.
            Ui.Answering(Sub() f.Button10.PerformClick(), Ui.PickPrinter("PDF"))
            Ui.Answering(Sub() f.Button13.PerformClick(), Ui.PickPrinter("PDF"))
            Assert.Equal("PDF", f.PrintDocument1.PrinterSettings.PrinterName)
        End Using
    End Sub

    <Fact>
    Public Sub Cancel_prints_nothing_and_no_printer_chosen_asks_for_one()
        Using f As FrmMain = StartWithFullSlots()
            Dim preview As New PreviewPrintController
            f.PrintDocument1.PrintController = preview
            ' Cancelling the printer dialog must render no page and leave gstrPrintMode at NG.
            Ui.Answering(Sub() f.Button10.PerformClick(), Sub(w) Ui.Press(w, "キャンセル"))
            Assert.Empty(preview.GetPreviewPageInfo())
            Assert.Equal("NG", Module1.gstrPrintMode)

            Dim said As New List(Of String)
            ' With no printer picked, exactly that one message is expected, and still no page is
            ' rendered.
            Ui.Answering(Sub() f.Button13.PerformClick(), Ui.PickPrinter(Nothing), Ui.Ok(said))
            Assert.Equal({"プリンターを選択して下さい。"}, said)
            Assert.Empty(preview.GetPreviewPageInfo())
        End Using
    End Sub

End Class
