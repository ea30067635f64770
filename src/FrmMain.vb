' Imports a folder of images into a fixed staging folder and shows the first ones on the form, and
' a Close handler ends the form. The user picks one file, and its folder becomes the source.
' Earlier pictures are released, the form is reset, the staging folder is cleared, and each DICOM
' file is converted while each BMP, JPG or PNG is copied across. The staging folder is then walked
' in order and the images at the current position go to the picture boxes that match the display
' mode.
Imports System.IO

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents PictureBox24 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox23 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox22 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox21 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox20 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox19 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox18 As System.Windows.Forms.PictureBox
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Starts at 1 for each import and goes up only for DICOM files, not for plain image files.
    ''' </summary>
    Private gintImageCnt As Integer                 '画面表示用ｶｳﾝﾀー
    Private gstrPatZoku(1200, 200) As String        '病態有無格納

    ''' <summary>
    ''' Picks how many pictures the display loop fills: "11" fills one pair, "21" and "12" fill two,
    ''' and "22" fills four. The import handler always sets it to "11".
    ''' </summary>
    Private gstrMode As String

#Region "閉じるボタン"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Me.Close()

    End Sub
#End Region

#Region "取込ボタン"
    ''' <summary>
    ''' Handles the import button by picking a file, emptying the form and staging folder, copying
    ''' or converting every image in the file's folder, then showing the image at the current
    ''' position.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim objDir As DirectoryInfo
        Dim strFileName As String

        Dim objDir2 As DirectoryInfo

        Dim intImgCnt As Integer
        Dim intL As Integer

        Dim intI As Integer
        Dim intJ As Integer

        Dim strFpath As String
        Dim strDataPath As String
        Dim strIptPath As String = ""

        Dim strDirPath() As String
        Dim strStartDirPath As String

        Dim objOpenFileDialog As New OpenFileDialog

        With objOpenFileDialog
            .InitialDirectory = "c:\"
            .Filter = "Image files (*.dcm;*.BMP;*.JPG;*.PNG)|*.dcm;*.bmp;*.jpg;*.png|All files (*.*)|*.*"
            .FilterIndex = 1
            .RestoreDirectory = True

            If objOpenFileDialog.ShowDialog() = DialogResult.OK Then

                strStartDirPath = objOpenFileDialog.FileName

                ' Splits on both kinds of slash and rebuilds every part but the last with
                ' backslashes, so only the folder is kept. For example, "C:\img\a.dcm" gives "C:",
                ' "img", "a.dcm" and then "C:\img\".
                strDirPath = strStartDirPath.Split("\"c, "/"c)

                ' A name with no separator gives one element, so strIptPath stays empty and the
                ' handler exits below.
                If strDirPath.GetLowerBound(0) < strDirPath.GetUpperBound(0) Then
                    For intI = strDirPath.GetLowerBound(0) To strDirPath.GetUpperBound(0) - 1
                        strIptPath = strIptPath & strDirPath(intI) & "\"
                    Next
                End If

            End If
        End With

        ' A cancelled dialog also leaves strIptPath empty, so the handler stops before anything on
        ' the form is touched.
        If Len(strIptPath) < 2 Then

            Exit Sub

        End If

        ' Disposes each picture box's current image before removing it, which frees its bitmap
        ' before the staging folder is cleared and filled again.
        With PictureBox1

            If .Image Is Nothing = False Then

                .Image.Dispose()
                .Image = Nothing

            End If

        End With

        With PictureBox2

            If .Image Is Nothing = False Then

                .Image.Dispose()
                .Image = Nothing

            End If

        End With

        With PictureBox3

            If .Image Is Nothing = False Then

                .Image.Dispose()
                .Image = Nothing

            End If

        End With

        With PictureBox6

            If .Image Is Nothing = False Then

                .Image.Dispose()
                .Image = Nothing

            End If

        End With

        With PictureBox4

            If .Image Is Nothing = False Then

                .Image.Dispose()
                .Image = Nothing

            End If

        End With

        With PictureBox7

            If .Image Is Nothing = False Then

                .Image.Dispose()
                .Image = Nothing

            End If

        End With

        With PictureBox5

            If .Image Is Nothing = False Then

                .Image.Dispose()
                .Image = Nothing

            End If

        End With

        With PictureBox8

            If .Image Is Nothing = False Then

                .Image.Dispose()
                .Image = Nothing

            End If

        End With

        ' Runs whatever Button14's Click handler does, as part of resetting the form before the
        ' import.
        Button14.PerformClick()

        ' Sizes the main picture box from the form, leaving 160 pixels of width and 30 of height
        ' for the other controls.
        PictureBox1.Width = Me.Width - 160
        PictureBox1.Height = Me.Height - 30

        TextBox1.Text = "0"
        TextBox2.Text = "0"
        TextBox3.Text = ""
        TextBox4.Text = ""

        gstrMode = "11"
        ' The rooted path has no drive letter, so it resolves on the current drive.
        ' CreateDirectory does nothing if the folder already exists.
        strDataPath = "\toa\bmpimage"
        Directory.CreateDirectory(strDataPath & "\")

        strFpath = ""

        ' The comparison ignores case, so importing from the staging folder itself neither deletes
        ' its files nor copies them onto themselves.
        If String.Compare(strIptPath, "\toa\bmpimage\", True) <> 0 Then
            Call DeleteFiles("\toa\bmpimage")
        End If

        strFpath = strIptPath

        ' Clears rows and columns 1 to 1200 and 1 to 200, and leaves index 0 of each dimension
        ' untouched.
        For intI = 1 To 1200

            For intJ = 1 To 200
                gstrPatZoku(intI, intJ) = ""
            Next

        Next

        gintImageCnt = 1                               '画面表示カウンタはONに戻す

        ' Sets the total to every file in the source folder at first. It is replaced by the count
        ' of image files after the loop.
        intL = Directory.GetFiles(strFpath).Length

        TextBox2.Text = intL

        Label2.Text = "読込中"

        intImgCnt = 0
        objDir2 = New DirectoryInfo(strFpath)
        Dim objFileInfo2() As FileInfo = objDir2.GetFiles()

        For Each fileinfo2 As FileInfo In objFileInfo2

            strFileName = fileinfo2.Extension

            ' Extensions are matched only in the exact spellings listed, so a mixed-case one such
            ' as ".Jpg" is neither copied nor counted.
            Select Case strFileName
                Case ".dcm", ".DCM"
                    ' Passes the full path and the bare file name to the converter, which handles
                    ' the output of the DICOM file.
                    Call ConvDcmToBmp(fileinfo2.FullName, fileinfo2.Name)
                    intImgCnt = intImgCnt + 1
                    gintImageCnt = gintImageCnt + 1
                Case ".bmp", ".jpg", ".png", ".BMP", ".JPG", ".PNG"
                    If String.Compare(strIptPath, "\toa\bmpimage\", True) <> 0 Then
                        ' Overwrite is set, so a file of the same name already in the staging
                        ' folder is replaced.
                        File.Copy(fileinfo2.FullName, "\toa\bmpimage\" & fileinfo2.Name, True)
                    End If
                    intImgCnt = intImgCnt + 1
            End Select

            TextBox1.Text = intImgCnt
            ' Processes pending messages so that the running count in TextBox1 repaints while a
            ' large folder is being copied.
            Application.DoEvents()

        Next

        Label2.Text = "表示No"

        ' Sets the display position to the first image, or to 0 when nothing was imported.
        If intImgCnt >= 1 Then

            TextBox1.Text = "1"

        Else

            TextBox1.Text = "0"

        End If

        TextBox2.Text = intImgCnt

        Dim intCounter As Integer
        Dim intTopNo As Integer

        intCounter = 1

        ' Appending "" and using Val turns an empty box into 0. With a position of 0, no counter
        ' value matches in the loop below, so no picture is shown.
        intTopNo = Val(TextBox1.Text & "")

        objDir = New DirectoryInfo("\toa\bmpimage\")
        Dim objFileInfo() As FileInfo = objDir.GetFiles()

        ' The counter advances only for image files, so positions are counted among images in the
        ' order GetFiles returns them, and DICOM files are skipped.
        For Each fileinfo As FileInfo In objFileInfo

            strFileName = fileinfo.Extension

            Select Case strFileName
                Case ".bmp", ".jpg", ".png", ".BMP", ".JPG", ".PNG"

                    Select Case gstrMode
                        Case "11"
                            If intCounter = intTopNo Then
                                Call DispOneImagePic2(fileinfo.FullName)
                                Call DispPic2toPic1(fileinfo.FullName)
                            End If
                            intCounter = intCounter + 1
                        ' With the position at 1, the first image fills PictureBox2 and
                        ' PictureBox1, and the second fills PictureBox6 and PictureBox3.
                        Case "21"
                            If intCounter = intTopNo Then
                                Call DispOneImagePic2(fileinfo.FullName)
                                Call DispPic2toPic1(fileinfo.FullName)
                            End If
                            If intCounter = intTopNo + 1 Then
                                Call DispOneImagePic6(fileinfo.FullName)
                                Call DispPic6toPic3(fileinfo.FullName)
                            End If
                            intCounter = intCounter + 1
                        Case "12"
                            If intCounter = intTopNo Then
                                Call DispOneImagePic2(fileinfo.FullName)
                                Call DispPic2toPic1(fileinfo.FullName)
                            End If
                            If intCounter = intTopNo + 1 Then
                                Call DispOneImagePic6(fileinfo.FullName)
                                Call DispPic6toPic3(fileinfo.FullName)
                            End If
                            intCounter = intCounter + 1
                        ' Fills four picture pairs with the images at the current position and the
                        ' next three. For example, position 5 shows images 5, 6, 7 and 8.
                        Case "22"
                            If intCounter = intTopNo Then
                                Call DispOneImagePic2(fileinfo.FullName)
                                Call DispPic2toPic1(fileinfo.FullName)
                            End If
                            If intCounter = intTopNo + 1 Then
                                Call DispOneImagePic6(fileinfo.FullName)
                                Call DispPic6toPic3(fileinfo.FullName)
                            End If
                            If intCounter = intTopNo + 2 Then
                                Call DispOneImagePic7(fileinfo.FullName)
                                Call DispPic7toPic4(fileinfo.FullName)
                            End If
                            If intCounter = intTopNo + 3 Then
                                Call DispOneImagePic8(fileinfo.FullName)
                                Call DispPic8toPic5(fileinfo.FullName)
                            End If
                            intCounter = intCounter + 1
                    End Select

            End Select

        Next

    End Sub
#End Region

End Class
