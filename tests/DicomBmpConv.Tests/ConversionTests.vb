''' <summary>
''' Drives the DICOM-to-BMP converter through FrmMain. Each test builds DICOM files in a fresh
''' folder, drops one of them onto a started form, then checks the pixels, file sizes or text that
''' result. Dropping one file is expected to convert its whole folder, so BMPs of files that were
''' never dropped are asserted too. The last test calls K2A, A2K and the tag builders directly and
''' reads the shared gbiData buffer after each build.
''' </summary>
Public Class ConversionTests

    Private Function Bmp(ByVal name As String) As String
        Return Path.Combine(Ui.WorkFolder, name)
    End Function

    ''' <summary>32 x 32 RGB by pixel: every pixel (200, 10, 20) but the first, (10, 20, 30).</summary>
    Private Function RgbByPixel() As Byte()
        Dim rgb(32 * 32 * 3 - 1) As Byte
        For i As Integer = 0 To 32 * 32 - 1
            rgb(i * 3) = 200 : rgb(i * 3 + 1) = 10 : rgb(i * 3 + 2) = 20
        Next
        rgb(0) = 10 : rgb(1) = 20 : rgb(2) = 30
        Return rgb
    End Function

    <Fact>
    Public Sub Each_photometric_kind_converts_to_the_right_pixels()
        Dim folder As String = Ui.NewFolder()
        ' 16 bit: column x holds x * 16; rescale adds 100, then centre 600 and width 1000 apply.
        Dim m16(64 * 64 * 2 - 1) As Byte
        For i As Integer = 0 To 64 * 64 - 1
            BitConverter.GetBytes(CUShort((i Mod 64) * 16)).CopyTo(m16, i * 2)
        Next
        ' Read with the comment above, the four strings are centre, width, intercept and slope.
        Ui.Dicom(Path.Combine(folder, "m16.dcm"), 64, 64, "MONOCHROME2", 16, m16, window:={"600", "1000", "100", "1"})
        ' 8 bit, 200 x 109 (a BMP of 65454 bytes): row y holds y * 2.
        Dim m8(109 * 200 - 1) As Byte
        For i As Integer = 0 To m8.Length - 1
            m8(i) = CByte((i \ 200) * 2)
        Next
        Ui.Dicom(Path.Combine(folder, "m8.dcm"), 109, 200, "MONOCHROME2", 8, m8)
        ' RGB: every pixel (200, 10, 20) but the first, (10, 20, 30); by pixel or by plane.
        Ui.Dicom(Path.Combine(folder, "rgb0.dcm"), 32, 32, "RGB", 8, RgbByPixel(), planar:=0)
        Dim rgb1(32 * 32 * 3 - 1) As Byte
        For i As Integer = 0 To 32 * 32 - 1
            rgb1(i) = 200 : rgb1(1024 + i) = 10 : rgb1(2048 + i) = 20
        Next
        rgb1(0) = 10 : rgb1(1024) = 20 : rgb1(2048) = 30
        Ui.Dicom(Path.Combine(folder, "rgb1.dcm"), 32, 32, "RGB", 8, rgb1, planar:=1)

        Using f As FrmMain = Ui.Start()
            Ui.Drop(f, Path.Combine(folder, "m8.dcm"))
        End Using

        ' Column 10 holds 160, and adding 100 gives 260; the window spans 100 to 1100, so 160 /
        ' 1000 x 255 = 40.8, which shows as 41.
        Assert.Equal(Color.FromArgb(41, 41, 41), Ui.Pixel(Bmp("m16.bmp"), 10, 0))
        Assert.Equal(Color.FromArgb(255, 255, 255), Ui.Pixel(Bmp("m16.bmp"), 10, 32))  ' evaluation band
        Assert.Equal(Color.FromArgb(41, 41, 41), Ui.Pixel(Bmp("m16.bmp"), 10, 63))
        Assert.Equal(Color.FromArgb(0, 0, 0), Ui.Pixel(Bmp("m16.bmp"), 0, 63))
        ' Column 63 gives 1008 + 100 = 1108, which is above 1100.
        Assert.Equal(Color.FromArgb(255, 255, 255), Ui.Pixel(Bmp("m16.bmp"), 63, 0))  ' clipped
        Assert.Equal(Color.FromArgb(20, 20, 20), Ui.Pixel(Bmp("m8.bmp"), 5, 10))
        Assert.Equal(Color.FromArgb(216, 216, 216), Ui.Pixel(Bmp("m8.bmp"), 199, 108))
        For Each written As String In Directory.GetFiles(Ui.WorkFolder)
            ' BMP bytes 2 to 5 hold the file size. For m8, a 24-bit row of 200 pixels is 600
            ' bytes, already a multiple of 4, so 109 x 600 + 54 = 65454.
            Assert.Equal(New FileInfo(written).Length, BitConverter.ToInt32(File.ReadAllBytes(written), 2))
        Next
        For Each kind As String In {"rgb0.bmp", "rgb1.bmp"}
            Assert.Equal(Color.FromArgb(10, 20, 30), Ui.Pixel(Bmp(kind), 0, 0))
            Assert.Equal(Color.FromArgb(200, 10, 20), Ui.Pixel(Bmp(kind), 31, 31))
        Next
    End Sub

    <Fact>
    Public Sub An_explicit_VR_file_converts_from_the_first_pixel_byte()
        Dim folder As String = Ui.NewFolder()
        ' These are the same bytes as rgb0, but with explicit VR elements; the first pixel must
        ' still come out unshifted.
        Ui.Dicom(Path.Combine(folder, "explicit.dcm"), 32, 32, "RGB", 8, RgbByPixel(), planar:=0, explicitVR:=True)
        Using f As FrmMain = Ui.Start()
            Ui.Drop(f, Path.Combine(folder, "explicit.dcm"))
        End Using

        Assert.Equal(Color.FromArgb(10, 20, 30), Ui.Pixel(Bmp("explicit.bmp"), 0, 0))
        Assert.Equal(Color.FromArgb(200, 10, 20), Ui.Pixel(Bmp("explicit.bmp"), 0, 31))
    End Sub

    <Fact>
    Public Sub A_name_with_a_JIS_part_is_decoded_to_kanji()
        Dim folder As String = Ui.NewFolder()
        ' The assertions expect the caret to become a space and the escaped part after = to show
        ' as kanji at the end.
        Dim name As String = "YAMADA^TARO=" & ChrW(27) & "$B;3ED" & ChrW(27) & "(B"
        Ui.Dicom(Path.Combine(folder, "jis.dcm"), 8, 8, "MONOCHROME2", 8, New Byte(63) {}, name)
        Using f As FrmMain = Ui.Start()
            Ui.Drop(f, Path.Combine(folder, "jis.dcm"))

            Assert.StartsWith("YAMADA TARO ", f.TextBox4.Text)
            Assert.EndsWith(" 山田", f.TextBox4.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Pixel_data_shorter_than_the_image_or_not_found_writes_no_bmp()
        Dim folder As String = Ui.NewFolder()
        ' 64 x 64 at 8 bits needs 4096 bytes, but only 100 are given.
        Ui.Dicom(Path.Combine(folder, "short.dcm"), 64, 64, "MONOCHROME2", 8, New Byte(99) {})
        ' The pixel data tag comes after more elements than the converter reads.
        Ui.Dicom(Path.Combine(folder, "late.dcm"), 64, 64, "MONOCHROME2", 8, New Byte(4095) {}, privateElements:=500)
        Using f As FrmMain = Ui.Start()
            ' late.dcm shares this folder, so an empty working folder shows that neither file
            ' produced a BMP.
            Ui.Drop(f, Path.Combine(folder, "short.dcm"))

            Assert.Empty(Directory.GetFiles(Ui.WorkFolder))
            Assert.Null(f.PictureBox1.Image)
        End Using
    End Sub

    <Fact>
    Public Sub Kanji_round_trip_through_K2A_and_go_into_tag_data_as_Shift_JIS_bytes()
        Assert.Equal("3B334544", K2A("山田", "J"))
        Assert.Equal("山田", A2K(K2A("山田", "J"), "J"))
        Assert.Equal("8E529363", K2A("山田", "S"))
        Assert.Equal(";3ED", K2A("山田", "A"))

        MakeTagData("0010", "0010", "山田")
        ' Group and element come as little-endian pairs, then a four-byte length of 4, then the
        ' same bytes K2A gives in mode S.
        Assert.Equal(New Byte() {&H10, 0, &H10, 0, 4, 0, 0, 0, &H8E, &H52, &H93, &H63}, gbiData)
        MakeTagDataBig("0010", "0010", "山田")
        ' The big-endian builder reverses the byte order of group, element and length, but not of
        ' the value bytes.
        Assert.Equal(New Byte() {0, &H10, 0, &H10, 0, 0, 0, 4, &H8E, &H52, &H93, &H63}, gbiData)
    End Sub

End Class
