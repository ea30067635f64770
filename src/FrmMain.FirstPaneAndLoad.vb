' Loads a folder of images dropped on the main pane into a working folder under \toa\bmpimage,
' then shows images from that folder by their position among its image files. In that folder,
' DICOM files are passed to ConvDcmToBmp, and bitmap, JPEG and PNG files are copied. Each shown
' file is first loaded at full size into a source box (PictureBox2, or through DispOneImagePic6, 7
' and 8 in the multi-pane modes) and then drawn scaled into its display pane. The display number
' in TextBox1 and the layout code in gstrMode decide which positions are shown, and Button3 and
' the mouse wheel move through them. DispPic2toPic1 stores the fit scale in gsngRatioP1, which the
' mouse handlers divide by to turn pane coordinates into source-image pixels for the magnifier and
' the rectangle selection.
Imports System.IO
Imports System.Drawing.Drawing2D

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Corners of the selection rectangle in source-image pixels: MouseDown sets the start and
    ''' MouseUp the end, each from a pane coordinate divided by gsngRatioP1, before
    ''' DrawSquerePrintImage is called.
    ''' </summary>
    Dim gintXposStart As Integer
    Dim gintYposStart As Integer
    Dim gintXposEnd As Integer
    Dim gintYposEnd As Integer
    Dim gintSaveNo As Integer
    ''' <summary>
    ''' Compared with "00" in the load handler to choose between the evaluation title and the plain
    ''' title with Label6, TextBox5 and Button9 hidden.
    ''' </summary>
    Dim gstrLicense As String

    ''' <summary>
    ''' Scale from PictureBox2's source pixels to PictureBox1's display, set by DispPic2toPic1 as
    ''' the smaller of the width and height ratios; the load handler starts it and the other three
    ''' at 1.
    ''' </summary>
    Dim gsngRatioP1 As Single
    Dim gsngRatioP3 As Single
    Dim gsngRatioP4 As Single
    Dim gsngRatioP5 As Single

    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents ListView2 As System.Windows.Forms.ListView

    Public Sub ListUpBmp()


    End Sub

    ''' <summary>
    ''' Loads one image file into PictureBox2 at its pixel size; DispPic2toPic1 depends on this,
    ''' because it reads PictureBox2's width and height as the source dimensions.
    ''' </summary>
    Public Sub DispOneImagePic2(ByVal pfileName As String)
        Dim strFileName As String

        Dim MyFS As System.IO.FileStream
        strFileName = pfileName
        ' An empty name returns with PictureBox2's current image left in place.
        If Len(strFileName) = 0 Then
            Exit Sub
        End If


        PictureBox2.SizeMode = PictureBoxSizeMode.AutoSize
        ' Opened before the Try, so a missing or locked file throws here with PictureBox2
        ' unchanged; once the file is open, the Finally closes the stream even when it is not a
        ' readable image.
        MyFS = New System.IO.FileStream(strFileName, IO.FileMode.Open)
        ' The box gets its own copy, because an image read from a stream needs that stream for as
        ' long as it lives. The copy it replaces is released.
        Try
            Using objLoaded As Image = System.Drawing.Image.FromStream(MyFS)
                If Not (PictureBox2.Image Is Nothing) Then PictureBox2.Image.Dispose()
                PictureBox2.Image = New Bitmap(objLoaded)
            End Using
        Finally
            MyFS.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Moves the display back by one page and redraws it. The step follows gstrMode: 1 for "11", 2
    ''' for "21" and "12", and 4 for "22", which is how many panes each mode fills below.
    ''' </summary>
    Public Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim intIdx, i, intTopNo As Integer

        Dim objDir As DirectoryInfo
        Dim intSEQ, intListNo As Integer
        Dim objFileInfo As FileInfo
        Dim strExtension As String
        Select Case gstrMode
            Case "11"
                intIdx = Val(TextBox1.Text & "") - 1
            Case "21"
                intIdx = Val(TextBox1.Text & "") - 2
            Case "12"
                intIdx = Val(TextBox1.Text & "") - 2
            Case "22"
                intIdx = Val(TextBox1.Text & "") - 4
        End Select

        ' Stepping back past the start lands on 1, e.g. mode "22" with TextBox1 at 3 gives −1,
        ' which becomes 1. An unlisted mode leaves intIdx at 0 and also gives 1.
        If intIdx <= 0 Then
            intIdx = 1
        End If
        ' Written back first so that TextBox1 holds the new first position, which is then read
        ' back as intTopNo.
        TextBox1.Text = intIdx


        intSEQ = 1
        intTopNo = Val(TextBox1.Text & "")


        ' PictureBox1, 3, 4 and 5 are emptied, so a pane with no file at its position stays blank;
        ' PictureBox2's previous image is released inside DispOneImagePic2.
        With PictureBox1
            If Not (.Image Is Nothing) Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox3
            If Not (.Image Is Nothing) Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        With PictureBox4
            If Not (.Image Is Nothing) Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        With PictureBox5
            If Not (.Image Is Nothing) Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        ' Rooted without a drive letter, so it resolves on the current drive; it is the same
        ' folder the drop handler fills.
        objDir = New DirectoryInfo("\toa\bmpimage\")

        ' intSEQ counts only image files, in the order GetFiles returns them, so other files take
        ' no position; the loop runs through the whole folder even after the wanted files are
        ' found.
        For Each objFileInfo In objDir.GetFiles
            strExtension = objFileInfo.Extension
            Select Case strExtension
                Case ".bmp", ".jpg", ".png", ".BMP", ".JPG", ".PNG", ".jpg"

                    Select Case gstrMode
                        Case "11"
                            If (intSEQ = intTopNo) Then
                                DispOneImagePic2(objFileInfo.FullName)
                                DispPic2toPic1(objFileInfo.FullName)
                            End If
                            intSEQ = intSEQ + 1
                        Case "21"
                            '片側１枚目
                            If (intSEQ = intTopNo) Then
                                DispOneImagePic2(objFileInfo.FullName)
                                DispPic2toPic1(objFileInfo.FullName)
                            End If
                            '反対側２枚目
                            If (intSEQ = intTopNo + 1) Then
                                DispOneImagePic6(objFileInfo.FullName)
                                DispPic6toPic3(objFileInfo.FullName)
                            End If
                            intSEQ = intSEQ + 1
                        Case "12"
                            '片側２枚目
                            If (intSEQ = intTopNo) Then
                                DispOneImagePic2(objFileInfo.FullName)
                                DispPic2toPic1(objFileInfo.FullName)
                            End If
                            '反対側1枚目
                            If (intSEQ = intTopNo + 1) Then
                                DispOneImagePic6(objFileInfo.FullName)
                                DispPic6toPic3(objFileInfo.FullName)
                            End If
                            intSEQ = intSEQ + 1
                        ' Example: with TextBox1 at 9 the step gives 5, so the 5th image goes
                        ' through Pic2 to Pic1, the 6th through Pic6 to Pic3, the 7th through Pic7
                        ' to Pic4 and the 8th through Pic8 to Pic5.
                        Case "22"
                            '片側１枚目
                            If (intSEQ = intTopNo) Then
                                DispOneImagePic2(objFileInfo.FullName)
                                DispPic2toPic1(objFileInfo.FullName)
                            End If
                            '反対側1枚目
                            If (intSEQ = intTopNo + 1) Then
                                DispOneImagePic6(objFileInfo.FullName)
                                DispPic6toPic3(objFileInfo.FullName)
                            End If
                            '片側２枚目
                            If (intSEQ = intTopNo + 2) Then
                                DispOneImagePic7(objFileInfo.FullName)
                                DispPic7toPic4(objFileInfo.FullName)
                            End If

                            '反対側２枚目
                            If (intSEQ = intTopNo + 3) Then
                                DispOneImagePic8(objFileInfo.FullName)
                                DispPic8toPic5(objFileInfo.FullName)
                            End If


                            intSEQ = intSEQ + 1
                    End Select


                Case Else
            End Select
        Next

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    ''' <summary>
    ''' Only the first dropped file is examined: its extension decides whether anything happens and
    ''' its folder becomes the source, and then every file in that folder, not just the dropped
    ''' ones, is loaded. All eight picture boxes are cleared, the working folder is refilled, and
    ''' the display restarts at the first image in mode "11".
    ''' </summary>
    Private Sub PictureBox1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragDrop

        '--------------------------------------------
        '　ファイルをドロップした時の処理
        '--------------------------------------------
        Dim files() As String
        Dim strPathFile As String
        Dim objFolder As DirectoryInfo
        Dim cntFile As Integer
        Dim cntBmpFile As Integer
        Dim lngNo As Integer
        Dim i, lntSubSEQ As Integer
        Dim strTemp As String
        Dim strFolder As String
        Dim lngNo2 As Integer
        Dim strExt As String

        Dim objDir2 As DirectoryInfo
        Dim objFileInfo As FileInfo
        Dim objFileInfo2 As FileInfo
        Dim intTopNo As Integer

        '　対象ファイル名を取り出す
        files = CType(e.Data.GetData(DataFormats.FileDrop), String())
        ' The last four characters are taken as the extension, so ".jpeg" yields "jpeg" and the
        ' drop is ignored, and a name shorter than four characters throws.
        strExt = files(0).Substring(files(0).Length - 4)


        strFolder = ""
        Select Case strExt
            Case ".jpg", ".JPG", ".bmp", ".BMP", ".png", ".PNG", ".dcm", ".DCM"
                strTemp = files(0)
                '格納フォルダ名を抽出
                Dim strDirPath As String() = strTemp.Split("\"c, "/"c)
                ' The folder is rebuilt from every part but the last, always joined with
                ' backslashes, e.g. "C:\scans\a.dcm" gives "C:\scans\". A bare name with no
                ' separator leaves it empty and the handler exits below.
                If strDirPath.GetLowerBound(0) < strDirPath.GetUpperBound(0) Then
                    For i = strDirPath.GetLowerBound(0) To strDirPath.GetUpperBound(0) - 1
                        Debug.WriteLine(strDirPath(i))
                        strFolder = strFolder & strDirPath(i) & "\"
                    Next
                End If

                If Len(strFolder) = 0 Then
                    Exit Sub
                End If
                With PictureBox1
                    If Not (.Image Is Nothing) Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With
                With PictureBox2
                    If Not (.Image Is Nothing) Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With

                With PictureBox3
                    If Not (.Image Is Nothing) Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With
                With PictureBox6
                    If Not (.Image Is Nothing) Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With


                With PictureBox4
                    If Not (.Image Is Nothing) Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With

                With PictureBox7
                    If Not (.Image Is Nothing) Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With

                With PictureBox5
                    If Not (.Image Is Nothing) Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With
                With PictureBox8
                    If Not (.Image Is Nothing) Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With

                Button14.PerformClick()
                '表示エリアを初期化
                PictureBox1.Width = Me.Width - 160
                ' PictureBox1 is sized from the form before anything is drawn, so the fit scale
                ' DispPic2toPic1 computes uses this size.
                PictureBox1.Height = Me.Height - 30
                TextBox1.Text = "0"
                TextBox2.Text = "0"
                TextBox3.Text = ""
                TextBox4.Text = ""
                ' Every drop restarts in single-pane mode "11".
                gstrMode = "11"
                '******DICOM*BMP変換*******
                Dim strFolder2 As String
                Dim objDir As DirectoryInfo
                '　Bmpフォルダを作成
                strFolder2 = "\toa\bmpimage"
                ' Creates the working folder if it does not exist, so DeleteFiles and the copies
                ' below have a target; an existing folder is kept as it is.
                System.IO.Directory.CreateDirectory(strFolder2 & "\")

                strPathFile = ""
                strPathFile = strFolder

                ' Compared as text, ignoring case. The working folder is emptied only when the
                ' drop came from somewhere else; dropping from it keeps its files, and the copy
                ' step below skips them.
                If String.Compare(strFolder, "\toa\bmpimage\", True) <> 0 Then
                    DeleteFiles("\toa\bmpimage")
                End If


                ' A drop at the root, such as "\a.bmp", yields "\" and exits here, after the panes
                ' have already been cleared.
                If Len(strPathFile) < 2 Then
                    Exit Sub
                End If

                ' Clears all 1200 × 200 entries of gstrPatZoku, so DispPic2toPic1 finds no
                ' attributes left from an earlier load.
                For lngNo = 1 To 1200
                    For lntSubSEQ = 1 To 200
                        gstrPatZoku(lngNo, lntSubSEQ) = ""
                    Next
                Next

                'パス#1配列の初期化

                gintImageCnt = 1
                ' Counts every file in the source folder, whatever its extension, as the total
                ' shown while loading; TextBox2 is later overwritten with the count of image
                ' files.
                cntFile = System.IO.Directory.GetFiles(strPathFile).Length
                TextBox2.Text = cntFile
                Label2.Text = "読込中"


                Dim lngBmpNo As Integer
                lngBmpNo = 0
                objFolder = New DirectoryInfo(strPathFile)
                For Each objFileInfo2 In objFolder.GetFiles
                    strExt = objFileInfo2.Extension
                    Select Case strExt
                           Case ".dcm", ".DCM"
                                ' DICOM files count towards both lngBmpNo and gintImageCnt; the
                                ' other image types count only towards lngBmpNo.
                                ConvDcmToBmp(objFileInfo2.FullName, objFileInfo2.Name)

                                lngBmpNo = lngBmpNo + 1
                                gintImageCnt = gintImageCnt + 1
                            Case ".bmp", ".jpg", ".png", ".BMP", ".JPG", ".PNG"
                                If String.Compare(strFolder, "\toa\bmpimage\", True) <> 0 Then
                                    ' Overwrites any file of the same name already in the working
                                    ' folder.
                                    System.IO.File.Copy(objFileInfo2.FullName, "\toa\bmpimage\" & objFileInfo2.Name, True)
                                End If
                                lngBmpNo = lngBmpNo + 1

                        End Select
                        TextBox1.Text = lngBmpNo
                        ' Lets the form repaint the running count during a long folder; it also
                        ' lets other queued events, such as a Button3 click, run before the loop
                        ' ends.
                        Application.DoEvents()

                Next
                Label2.Text = "表示No"
                ' The first position is 1 when anything was loaded; with 0, no file matches below
                ' because intSEQ starts at 1, and the panes stay empty.
                If lngBmpNo >= 1 Then
                    TextBox1.Text = "1"
                Else
                    TextBox1.Text = "0"
                End If
                TextBox2.Text = lngBmpNo

                '******DICOM*BMP変換 END*******
                '画面に表示

                Dim j, intSEQ As Integer
                intSEQ = 1
                intTopNo = Val(TextBox1.Text & "")
                objDir2 = New DirectoryInfo("\toa\bmpimage\")

                ' Same position scan as in Button3_Click, over the refilled working folder.
                For Each objFileInfo In objDir2.GetFiles
                    strExt = objFileInfo.Extension
                    Select Case strExt
                        Case ".bmp", ".jpg", ".png", ".BMP", ".JPG", ".PNG", ".jpg"

                            Select Case gstrMode
                                Case "11"
                                    If (intSEQ = intTopNo) Then
                                        DispOneImagePic2(objFileInfo.FullName)
                                        DispPic2toPic1(objFileInfo.FullName)
                                    End If
                                    intSEQ = intSEQ + 1
                                Case "21"
                                    '片側１枚目
                                    If (intSEQ = intTopNo) Then
                                        DispOneImagePic2(objFileInfo.FullName)
                                        DispPic2toPic1(objFileInfo.FullName)
                                    End If
                                    '反対側２枚目
                                    If (intSEQ = intTopNo + 1) Then
                                        DispOneImagePic6(objFileInfo.FullName)
                                        DispPic6toPic3(objFileInfo.FullName)
                                    End If
                                    intSEQ = intSEQ + 1
                                Case "12"
                                    '片側２枚目
                                    If (intSEQ = intTopNo) Then
                                        DispOneImagePic2(objFileInfo.FullName)
                                        DispPic2toPic1(objFileInfo.FullName)
                                    End If
                                    '反対側1枚目
                                    If (intSEQ = intTopNo + 1) Then
                                        DispOneImagePic6(objFileInfo.FullName)
                                        DispPic6toPic3(objFileInfo.FullName)
                                    End If
                                    intSEQ = intSEQ + 1
                                Case "22"
                                    '片側１枚目
                                    If (intSEQ = intTopNo) Then
                                        DispOneImagePic2(objFileInfo.FullName)
                                        DispPic2toPic1(objFileInfo.FullName)
                                    End If
                                    '反対側1枚目
                                    If (intSEQ = intTopNo + 1) Then
                                        DispOneImagePic6(objFileInfo.FullName)
                                        DispPic6toPic3(objFileInfo.FullName)
                                    End If
                                    '片側２枚目
                                    If (intSEQ = intTopNo + 2) Then
                                        DispOneImagePic7(objFileInfo.FullName)
                                        DispPic7toPic4(objFileInfo.FullName)
                                    End If

                                    '反対側２枚目
                                    If (intSEQ = intTopNo + 3) Then
                                        DispOneImagePic8(objFileInfo.FullName)
                                        DispPic8toPic5(objFileInfo.FullName)
                                    End If


                                    intSEQ = intSEQ + 1
                            End Select


                        Case Else
                    End Select
                Next


        End Select

    End Sub

    Private Sub PictureBox1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragEnter
        '--------------------------------------------
        '　ドラッグドロップが開始された時の処理
        '　　１）ドロップの対象を選択
        '　　２）エフェクトを指定 
        '　　　　（後で処理がPC1_DragDropへと移行する）
        '　　　　（ドラッグドロップが可能な事をマーク）
        '--------------------------------------------
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Only file drops get the copy cursor; the extension is checked later, in the drop
            ' handler.
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' With RadioButton1 checked, a left press shows a 512 × 512 magnifier (PictureBox9) centred on
    ''' the pointer and filled with the matching region of PictureBox2 at full resolution. Otherwise
    ''' the press records the selection start. Right presses do nothing here and are handled in
    ''' MouseUp.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown

        Dim bmp As Bitmap
        Dim gr As Graphics
        Dim r As Rectangle
        Dim intX, intY As Integer

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Exit Sub
        End If


        If RadioButton1.Checked = True Then
            With PictureBox2
                If (.Image Is Nothing) Then
                    Exit Sub
                End If
            End With

            ' Pane coordinates divided by the fit scale give source pixels, e.g. scale 0.5 and a
            ' click at (100, 80) give (200, 160), so the region copied runs from (−56, −96) to
            ' (456, 416). Parts outside the image stay as the blank pixels of the new bitmap.
            intX = e.X / gsngRatioP1
            intY = e.Y / gsngRatioP1
            PictureBox9.Visible = True
            ' PictureBox9 is placed in PictureBox1's parent coordinates, with its centre under the
            ' pointer.
            PictureBox9.Top = PictureBox1.Top + e.Y - 256
            PictureBox9.Left = PictureBox1.Left + e.X - 256


            r = New Rectangle(intX - 256, intY - 256, 512, 512)


            'NEW BOMPで画像を作成
            bmp = New Bitmap(PictureBox2.Image)
            With PictureBox9
                If Not (.Image Is Nothing) Then .Image.Dispose()
                .Image = New Bitmap(512, 512)
                .SizeMode = PictureBoxSizeMode.AutoSize
                gr = Graphics.FromImage(.Image)
            End With
            ' Draws rectangle r at 1:1 into the top left of the magnifier bitmap; bmp is a copy of
            ' PictureBox2's image and is disposed with the Graphics right after.
            gr.DrawImage(bmp, 0, 0, r, GraphicsUnit.Pixel)

            bmp.Dispose()
            gr.Dispose()
        Else
            ' Start corner in source pixels, paired with the end corner that MouseUp sets.
            gintXposStart = e.X / gsngRatioP1
            gintYposStart = e.Y / gsngRatioP1
        End If

    End Sub

    ''' <summary>
    ''' A right release runs DrawPrintImage and CopyFilesTotempimage for pane "Pic01" and stops. In
    ''' magnifier mode a left release hides PictureBox9; otherwise it completes the rectangle.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Call DrawPrintImage("Pic01")
            Call CopyFilesTotempimage("Pic01")
            Exit Sub
        End If


        If RadioButton1.Checked = True Then
            PictureBox9.Visible = False
            Exit Sub
        End If

        gintXposEnd = e.X / gsngRatioP1
        gintYposEnd = e.Y / gsngRatioP1
        Debug.Print("gsngRatioP1=" & gsngRatioP1 & "  e.X=" & e.X & "  gintXposEnd=" & gintXposEnd)

        ' Both corners are set before this call.
        Call DrawSquerePrintImage("Pic01")

    End Sub

    ''' <summary>
    ''' A positive delta (wheel turned away from the user) pages back through Button3; any other
    ''' delta, including 0, runs Button4.
    ''' </summary>
    Private Sub PictureBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseWheel
        Debug.Print("mouse wheel")
        If e.Delta > 0 Then
            Button3.PerformClick()
        Else
            Button4.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Mono hands the wheel to the focused control and the form, never to a picture box as Windows
    ''' does, so there a turn over a pane is passed on to the panes' wheel handler.
    ''' </summary>
    Private Sub FrmMain_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        ' GetChildAtPoint returns only a direct child of the form, so a picture box inside another
        ' container is not matched; any matching picture box, not only PictureBox1, pages the
        ' display.
        If Environment.OSVersion.Platform = PlatformID.Unix AndAlso TypeOf GetChildAtPoint(PointToClient(MousePosition)) Is PictureBox Then
            Call PictureBox1_MouseWheel(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' PathSet, TagSet and TableSet run first, then the two list views get their columns. The
    ''' display state is then reset to no images, mode "11", all scales 1 and magnifier mode on.
    ''' TagSet reads a file, so a missing tag table stops the handler before the remaining defaults
    ''' are set.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PathSet()
        TagSet()
        Call TableSet()
        Call OnInisetLV01()
        Call OnInisetLV02()
        TextBox1.Text = "0"
        TextBox2.Text = "0"
        gstrMode = "11"
        gsngRatioP1 = 1
        gsngRatioP3 = 1
        gsngRatioP4 = 1
        gsngRatioP5 = 1

        gintSaveNo = 1
        TextBox7.Text = "SELECTIMG"
        RadioButton1.Checked = True
        ' Lets PictureBox1 receive the drag events handled above.
        PictureBox1.AllowDrop = True


        ' ライセンス確認
        If gstrLicense = "00" Then
            Me.Text = "Dicom Bmp画像表示　( 評価版；ライセンスを購入して下さい )"
        Else
            Me.Text = "Dicom Bmp画像表示"
            Label6.Visible = False
            TextBox5.Visible = False
            Button9.Visible = False
        End If

        LinkLabel1.Text = "www.daltaro.com"
        LinkLabel1.Links.Add(0, LinkLabel1.Text.Length, "http://www.daltaro.com/")

    End Sub



    ''' <summary>
    ''' Reads DicomTag.dat from the program's folder into TagItem, one row per line from index 0.
    ''' The second comma-separated field becomes TagCode and the sixth becomes TagVR, so a line with
    ''' fewer than six fields throws. The rows from the line count up to 2000 then get the code
    ''' "99999999" with VR "XX".
    ''' </summary>
    Public Sub TagSet()
        Dim objFile As String
        Dim objPath As String
        Dim objAllpath As String
        Dim objFile1 As Integer
        Dim ReadBuf As String
        Dim Index As Integer
        Dim TagRec(4) As String
        Dim Cnt As Integer

        objPath = Application.StartupPath
        objFile = "DicomTag.dat"

        objAllpath = objPath & "\" & objFile
        objFile1 = FreeFile()
        ' FileOpen in Input mode throws if the file is missing.
        FileOpen(objFile1, objAllpath, OpenMode.Input)
        ' TAGファイルを読み込み、配列に格納する
        Index = 0
        Do Until EOF(objFile1)
            ReadBuf = LineInput(objFile1)
            ' Split returns a new array, so TagRec's declared size plays no part.
            TagRec = Split(ReadBuf, ",")
            TagItem(Index).TagCode = TagRec(1)
            TagItem(Index).TagVR = TagRec(5)
            Index = Index + 1
        Loop
        FileClose(objFile1)

        ' Example: a 300-line file fills rows 0 to 299, and this loop marks rows 300 to 2000.
        For Cnt = Index To 2000
            TagItem(Cnt).TagCode = "99999999"
            TagItem(Cnt).TagVR = "XX"
        Next
    End Sub

    Private Sub OnInisetLV01()
        'ListView の View で Details を指定してカラムを追加
        With Me.ListView1
            .View = View.Details
            .Columns.Add("TagData", 600, HorizontalAlignment.Left)
        End With

    End Sub

    ''' <summary>
    ''' Deletes every file directly in the folder; subfolders and their files are kept. GetFiles
    ''' throws if the folder does not exist, and the drop handler creates it before calling this.
    ''' </summary>
    Public Sub DeleteFiles(ByVal pstrFolder As String)
        Dim objDir As DirectoryInfo
        Dim objFileInfo As FileInfo

        objDir = New DirectoryInfo(pstrFolder & "\")
        For Each objFileInfo In objDir.GetFiles
            IO.File.Delete(objFileInfo.FullName)
        Next

    End Sub

    ''' <summary>
    ''' Draws PictureBox2's image into PictureBox1, scaled to fit, and stores that scale in
    ''' gsngRatioP1. It also fills TextBox3, TextBox4 and ListView2 from the gstrPatZoku row whose
    ''' first column equals the given path. It returns at once when PictureBox2 has no image,
    ''' leaving PictureBox1 and the scale unchanged.
    ''' </summary>
    Public Sub DispPic2toPic1(ByVal pstrPathFile As String)
        Dim strOrg1 As String
        Dim strfrom As String
        Dim strto As String
        Dim strfrom2 As String
        Dim strto2 As String
        Dim intNo As Integer

        Dim strItem(10) As String
        Dim intSubSEQ As Integer
        Dim lngX1, lngY1, lngX2, lngY2 As Long
        Dim sng As Single
        Dim i, intAtoZ As Integer
        'Pic2にデータがない場合は処理を抜ける


        Dim sngRatioLx1 As Single
        Dim sngRatioLy1 As Single

        With PictureBox2
            If (.Image Is Nothing) Then
                Exit Sub
            End If
        End With

        lngX1 = PictureBox1.Width
        lngY1 = PictureBox1.Height
        lngX2 = PictureBox2.Width
        lngY2 = PictureBox2.Height

        ' The smaller ratio is used, so the whole image fits with its shape kept: PictureBox1 at
        ' 800 × 600 and a 1024 × 1024 image give 0.78125 and 0.5859375, and 0.5859375 is used.
        sngRatioLx1 = CSng(lngX1) / CSng(lngX2)
        sngRatioLy1 = CSng(lngY1) / CSng(lngY2)

        sng = sngRatioLx1
        If (sngRatioLx1 >= sngRatioLy1) Then
            sng = sngRatioLy1
        End If
        gsngRatioP1 = sng

        strItem(1) = ""
        strItem(2) = ""

        ListView2.Items.Clear()
        ListView2.Visible = False
        'パス#1がPIC2に表示している画像のフォルダ名と一致する場合に格納

        For intNo = 1 To 1200
            ' Exact, case-sensitive match on the full path, and only the first matching row is
            ' used; with no match, both text boxes are set empty and ListView2 stays empty.
            If (gstrPatZoku(intNo, 1) = pstrPathFile) Then
                strItem(1) = gstrPatZoku(intNo, 2)
                strItem(2) = gstrPatZoku(intNo, 3)
                ' Columns 2 to 100 that are not empty are listed, so the two values shown in
                ' TextBox3 and TextBox4 also appear as the first rows.
                For intSubSEQ = 2 To 100
                    If Len(gstrPatZoku(intNo, intSubSEQ)) >= 1 Then
                        ListView2.Items.Add(gstrPatZoku(intNo, intSubSEQ), 0)
                    End If
                Next
                Exit For
            End If
        Next
        ListView2.Visible = True

        TextBox3.Text = strItem(1)
        TextBox4.Text = strItem(2)

        'PictureBox1をリセット
        Dim g As Graphics

        With PictureBox1
            ' The new bitmap is the pane's own size, so StretchImage shows it 1:1. The image is
            ' drawn at the top left at sng times its size, and the rest keeps the form's back
            ' colour, so dividing a pane coordinate by gsngRatioP1 gives a source pixel.
            .SizeMode = PictureBoxSizeMode.StretchImage
            .Image = New Bitmap(.Width, .Height)
            g = Graphics.FromImage(.Image)
            With g
                .Clear(Me.BackColor)
                .ResetTransform()
            End With

            g.ScaleTransform(sng, sng)
            g.DrawImage(PictureBox2.Image, 0, 0, PictureBox2.Width, PictureBox2.Height)
            g.Dispose()

            .Refresh()
        End With
    End Sub

End Class
