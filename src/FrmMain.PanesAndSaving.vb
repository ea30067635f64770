' Pages through the images in \toa\bmpimage\ and shows them in one, two or four panes, according
' to the layout code in gstrMode. The layout buttons and the form's Resize handler set that code
' and size PictureBox1, 3, 4 and 5 to match. Each pane has a holder box (PictureBox2, 6, 7, 8)
' with AutoSize on. A DispOneImage call loads the full-size picture into the holder, so it must
' run before the matching DispPic call, which reads the holder's size. The DispPic call draws a
' scaled copy into the pane and stores the scale in gsngRatioP3/P4/P5. The mouse handlers divide
' by that scale to turn pane positions into source pixels, either for the PictureBox9 magnifier or
' for a selection rectangle. The remaining handlers copy image folders to a chosen folder and
' write or read the ParamRoot.dat license file next to the executable.
Imports System.IO
Imports System.Text

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the next page. TextBox1 holds the 1-based number of the first file shown and TextBox2
    ''' the last allowed number. Val turns an empty box into 0, so an empty TextBox2 clamps the
    ''' number to 0 and leaves every pane blank. Example in mode "22": TextBox1 = 5 and TextBox2 = 7
    ''' give 9, which is clamped to 7. Only file 7 is then drawn, into PictureBox1, and PictureBox3,
    ''' 4 and 5 stay blank.
    ''' </summary>
    Public Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim inti As Integer
        Dim dirinfo1 As System.IO.DirectoryInfo
        Dim inti2 As Integer
        Dim intCountPage As Integer
        Dim fileinfo1 As System.IO.FileInfo
        ' Each mode moves the first shown index forward by its number of panes, 1, 2, 2 or 4. An
        ' unrecognised mode leaves inti at 0, so no file matches below and every pane ends up
        ' empty.
        Select Case gstrMode
            Case "11"
                inti = Val(TextBox1.Text & "") + 1
            Case "21"
                inti = Val(TextBox1.Text & "") + 2
            Case "12"
                inti = Val(TextBox1.Text & "") + 2
            Case "22"
                inti = Val(TextBox1.Text & "") + 4
        End Select

        ' The value is clamped to the count in TextBox2, so paging past the end keeps showing the
        ' last file in the first pane and does not run off the end.
        If inti >= Val(TextBox2.Text & "") Then
            inti = Val(TextBox2.Text & "")
        End If
        TextBox1.Text = inti
        intCountPage = 1
        ' Reading back the value just written gives the same number as inti, after Val and Integer
        ' rounding.
        inti2 = Val(TextBox1.Text & "")
        ' All four panes are cleared before the scan. A pane whose file number has no matching
        ' file then shows nothing, rather than the previous page.
        With PictureBox1
            If (.Image Is Nothing) = False Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        With PictureBox3
            If (.Image Is Nothing) = False Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        With PictureBox4
            If (.Image Is Nothing) = False Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        With PictureBox5
            If (.Image Is Nothing) = False Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        ' The leading backslash roots the path at the current drive. If the folder is missing,
        ' GetFiles throws DirectoryNotFoundException.
        dirinfo1 = New DirectoryInfo("\toa\bmpimage\")
        For Each fileinfo1 In dirinfo1.GetFiles()
            Select Case fileinfo1.Extension
                ' Only these six exact spellings count as pages, so a file ending in ".Jpg" is
                ' neither shown nor counted. File numbers follow the order GetFiles returns.
                Case ".bmp", ".BMP", ".jpg", ".JPG", ".png", ".PNG"
                    ' intCountPage advances once for each image file. Each pane takes the file
                    ' whose number is inti2 plus its offset. In mode "22" the files fill
                    ' PictureBox1, 3, 4 and 5 in turn, and Resize places 3 to the right of 1, 4
                    ' below it and 5 at the lower right.
                    Select Case gstrMode
                        Case "11"
                            If (intCountPage = inti2) Then
                                DispOneImagePic2(fileinfo1.FullName)
                                DispPic2toPic1(fileinfo1.FullName)
                            End If
                            intCountPage = intCountPage + 1
                        Case "21"
                            If (intCountPage = inti2) Then
                                DispOneImagePic2(fileinfo1.FullName)
                                DispPic2toPic1(fileinfo1.FullName)
                            End If
                            If (intCountPage = inti2 + 1) Then
                                DispOneImagePic6(fileinfo1.FullName)
                                DispPic6toPic3(fileinfo1.FullName)
                            End If
                            intCountPage = intCountPage + 1
                        ' Modes "21" and "12" fill the panes the same way. They differ only in
                        ' where Resize and the layout buttons place PictureBox3: beside
                        ' PictureBox1 or below it.
                        Case "12"
                            If (intCountPage = inti2) Then
                                DispOneImagePic2(fileinfo1.FullName)
                                DispPic2toPic1(fileinfo1.FullName)
                            End If
                            If (intCountPage = inti2 + 1) Then
                                DispOneImagePic6(fileinfo1.FullName)
                                DispPic6toPic3(fileinfo1.FullName)
                            End If
                            intCountPage = intCountPage + 1
                        Case "22"
                            If (intCountPage = inti2) Then
                                DispOneImagePic2(fileinfo1.FullName)
                                DispPic2toPic1(fileinfo1.FullName)
                            End If
                            If (intCountPage = inti2 + 1) Then
                                DispOneImagePic6(fileinfo1.FullName)
                                DispPic6toPic3(fileinfo1.FullName)
                            End If
                            If (intCountPage = inti2 + 2) Then
                                DispOneImagePic7(fileinfo1.FullName)
                                DispPic7toPic4(fileinfo1.FullName)
                            End If
                            If (intCountPage = inti2 + 3) Then
                                DispOneImagePic8(fileinfo1.FullName)
                                DispPic8toPic5(fileinfo1.FullName)
                            End If
                            intCountPage = intCountPage + 1
                    End Select
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Re-applies the current mode's geometry, the same as Buttons 5 to 8. Panes start at x 146 and
    ''' y 3; 160 and 42 are taken off the form size. Example, mode "22" with a 1160×842 form: each
    ''' pane is 500×400, PictureBox3 is at (646,3), PictureBox4 at (146,403) and PictureBox5 at
    ''' (646,403). The division yields a Double that rounds when stored, so a width of 1161 gives
    ''' 500.5, which becomes 500. Nothing is redrawn here; each pane's existing bitmap is stretched
    ''' by StretchImage.
    ''' </summary>
    Private Sub FrmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Select Case gstrMode
            Case "11"
                PictureBox3.Visible = False
                PictureBox4.Visible = False
                PictureBox5.Visible = False
                PictureBox1.Width = Me.Width - 160
                PictureBox1.Height = Me.Height - 42
            Case "21"
                PictureBox3.Visible = True
                PictureBox4.Visible = False
                PictureBox5.Visible = False
                PictureBox1.Width = (Me.Width - 160) / 2
                PictureBox1.Height = Me.Height - 42
                PictureBox3.Width = (Me.Width - 160) / 2
                PictureBox3.Height = Me.Height - 42
                PictureBox3.Top = 3
                PictureBox3.Left = 146 + (Me.Width - 160) / 2
            Case "12"
                PictureBox3.Visible = True
                PictureBox4.Visible = False
                PictureBox5.Visible = False
                PictureBox1.Width = Me.Width - 160
                PictureBox1.Height = (Me.Height - 42) / 2
                PictureBox3.Width = Me.Width - 160
                PictureBox3.Height = (Me.Height - 42) / 2
                PictureBox3.Top = 3 + (Me.Height - 42) / 2
                PictureBox3.Left = 146
            Case "22"
                PictureBox3.Visible = True
                PictureBox4.Visible = True
                PictureBox5.Visible = True
                PictureBox1.Width = (Me.Width - 160) / 2
                PictureBox1.Height = (Me.Height - 42) / 2
                PictureBox3.Width = (Me.Width - 160) / 2
                PictureBox3.Height = (Me.Height - 42) / 2
                PictureBox3.Top = 3
                PictureBox3.Left = 146 + (Me.Width - 160) / 2

                PictureBox4.Width = (Me.Width - 160) / 2
                PictureBox4.Height = (Me.Height - 42) / 2
                PictureBox4.Top = 3 + (Me.Height - 42) / 2
                PictureBox4.Left = 146

                PictureBox5.Width = (Me.Width - 160) / 2
                PictureBox5.Height = (Me.Height - 42) / 2
                PictureBox5.Top = 3 + (Me.Height - 42) / 2
                PictureBox5.Left = 146 + (Me.Width - 160) / 2

        End Select
    End Sub

    ''' <summary>
    ''' Switches to a single pane and hides the others. The images already drawn are kept; the next
    ''' page change draws with the new layout.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        gstrMode = "11"
        PictureBox3.Visible = False
        PictureBox4.Visible = False
        PictureBox5.Visible = False
        PictureBox1.Width = Me.Width - 160
        PictureBox1.Height = Me.Height - 42
    End Sub

    ''' <summary>
    ''' Two panes side by side, each half the usable width and full height.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        gstrMode = "21"
        PictureBox3.Visible = True
        PictureBox4.Visible = False
        PictureBox5.Visible = False
        PictureBox1.Width = (Me.Width - 160) / 2
        PictureBox1.Height = Me.Height - 42
        PictureBox3.Width = (Me.Width - 160) / 2
        PictureBox3.Height = Me.Height - 42
        PictureBox3.Top = 3
        PictureBox3.Left = 146 + (Me.Width - 160) / 2
    End Sub

    ''' <summary>
    ''' Two panes stacked, each full usable width and half height. PictureBox3 starts half the
    ''' usable height below the top margin.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        gstrMode = "12"
        PictureBox3.Visible = True
        PictureBox4.Visible = False
        PictureBox5.Visible = False
        PictureBox1.Width = Me.Width - 160
        PictureBox1.Height = (Me.Height - 42) / 2
        PictureBox3.Width = Me.Width - 160
        PictureBox3.Height = (Me.Height - 42) / 2
        PictureBox3.Top = 3 + (Me.Height - 42) / 2
        PictureBox3.Left = 146
    End Sub

    ''' <summary>
    ''' Four panes in a 2×2 grid, each half the usable width and half the usable height.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        gstrMode = "22"
        PictureBox3.Visible = True
        PictureBox4.Visible = True
        PictureBox5.Visible = True
        PictureBox1.Width = (Me.Width - 160) / 2
        PictureBox1.Height = (Me.Height - 42) / 2
        PictureBox3.Width = (Me.Width - 160) / 2
        PictureBox3.Height = (Me.Height - 42) / 2
        PictureBox3.Top = 3
        PictureBox3.Left = 146 + (Me.Width - 160) / 2

        PictureBox4.Width = (Me.Width - 160) / 2
        PictureBox4.Height = (Me.Height - 42) / 2
        PictureBox4.Top = 3 + (Me.Height - 42) / 2
        PictureBox4.Left = 146

        PictureBox5.Width = (Me.Width - 160) / 2
        PictureBox5.Height = (Me.Height - 42) / 2
        PictureBox5.Top = 3 + (Me.Height - 42) / 2
        PictureBox5.Left = 146 + (Me.Width - 160) / 2
    End Sub

    ''' <summary>
    ''' Loads the full-size picture for PictureBox3 into its holder box. An empty name returns at
    ''' once and leaves the previous holder image in place.
    ''' </summary>
    Public Sub DispOneImagePic6(ByVal pfileName As String)
        Dim strFilename As String
        strFilename = pfileName
        If Len(strFilename) = 0 Then Exit Sub
        ' AutoSize is set before the image is assigned, so PictureBox6's Width and Height become
        ' the picture's pixel size. DispPic6toPic3 uses that size as the source size.
        PictureBox6.SizeMode = PictureBoxSizeMode.AutoSize
        ' FileMode.Open throws if the file no longer exists. As in DispOneImagePic2, the box gets its
        ' own copy of the image, and the copy it replaces is released.
        Dim stream1 As New FileStream(strFilename, FileMode.Open)
        Try
            ' An Image from FromStream needs its stream open for as long as the image lives.
            ' Drawing it into a new Bitmap lets the stream be closed straight after.
            Using objLoaded As Image = Image.FromStream(stream1)
                If Not (PictureBox6.Image Is Nothing) Then PictureBox6.Image.Dispose()
                PictureBox6.Image = New Bitmap(objLoaded)
            End Using
        Finally
            stream1.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same load as DispOneImagePic6, into PictureBox7, which feeds PictureBox4.
    ''' </summary>
    Public Sub DispOneImagePic7(ByVal pfileName As String)
        Dim strFilename As String
        strFilename = pfileName
        If Len(strFilename) = 0 Then Exit Sub
        PictureBox7.SizeMode = PictureBoxSizeMode.AutoSize
        Dim stream1 As New FileStream(strFilename, FileMode.Open)
        Try
            Using objLoaded As Image = Image.FromStream(stream1)
                If Not (PictureBox7.Image Is Nothing) Then PictureBox7.Image.Dispose()
                PictureBox7.Image = New Bitmap(objLoaded)
            End Using
        Finally
            stream1.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Same load as DispOneImagePic6, into PictureBox8, which feeds PictureBox5.
    ''' </summary>
    Public Sub DispOneImagePic8(ByVal pfileName As String)
        Dim strFilename As String
        strFilename = pfileName
        If Len(strFilename) = 0 Then Exit Sub
        PictureBox8.SizeMode = PictureBoxSizeMode.AutoSize
        Dim stream1 As New FileStream(strFilename, FileMode.Open)
        Try
            Using objLoaded As Image = Image.FromStream(stream1)
                If Not (PictureBox8.Image Is Nothing) Then PictureBox8.Image.Dispose()
                PictureBox8.Image = New Bitmap(objLoaded)
            End Using
        Finally
            stream1.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Draws PictureBox6's picture into PictureBox3 at the largest uniform scale that fits, keeping
    ''' the aspect ratio. Example: a 500×400 pane and a 2000×1000 picture give 0.25 across and 0.4
    ''' down. The smaller value, 0.25, is used, so the picture fills 500×250 at the top-left and the
    ''' rest is form background.
    ''' </summary>
    Public Sub DispPic6toPic3(ByVal pstrPathFile As String)
        Dim pcrt As PictureBox
        Dim graphObject As Graphics
        Dim lngHorzBase As Long
        Dim lngVertBase As Long
        Dim lngHorzPic6 As Long
        Dim lngVertPic6 As Long
        Dim sngRatio As Single
        Dim sngRatioH6 As Single
        Dim sngRatioV6 As Single

        ' An empty holder, for example after an empty file name, leaves the pane as it is. In
        ' Button4 that means blank.
        If PictureBox6.Image Is Nothing Then
            Exit Sub
        End If

        With PictureBox6
            lngHorzBase = PictureBox3.Width
            lngVertBase = PictureBox3.Height
            lngHorzPic6 = PictureBox6.Width
            lngVertPic6 = PictureBox6.Height

            sngRatioH6 = CType(lngHorzBase, Single) / CType(lngHorzPic6, Single)
            sngRatioV6 = CType(lngVertBase, Single) / CType(lngVertPic6, Single)

            sngRatio = sngRatioH6
            ' The smaller ratio wins so that both sides fit. When the two are equal, either one
            ' gives the same result.
            If sngRatioH6 >= sngRatioV6 Then
                sngRatio = sngRatioV6
            End If
            ' The PictureBox3 mouse handlers divide pane coordinates by this value to get source
            ' pixels. It has to be set before the user clicks that pane.
            gsngRatioP3 = sngRatio

            pcrt = PictureBox3
            pcrt.SizeMode = PictureBoxSizeMode.StretchImage
            ' The bitmap matches the pane's current size, so StretchImage shows it 1:1 until the
            ' pane is resized.
            pcrt.Image = New Bitmap(pcrt.Width, pcrt.Height)
            graphObject = Graphics.FromImage(pcrt.Image)
            With graphObject
                .Clear(Me.BackColor)
                .ResetTransform()
            End With

            ' The scale transform shrinks a draw at source size to picture size × ratio. Drawing
            ' at PictureBox6's own size is why that box must be AutoSize.
            graphObject.ScaleTransform(sngRatio, sngRatio)
            graphObject.DrawImage(PictureBox6.Image, 0, 0, PictureBox6.Width, PictureBox6.Height)
            pcrt.Refresh()
            graphObject.Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Same fit-and-draw as DispPic6toPic3, from PictureBox7 into PictureBox4, storing the scale in
    ''' gsngRatioP4.
    ''' </summary>
    Public Sub DispPic7toPic4(ByVal pstrPathFile As String)
        Dim pcrt As PictureBox
        Dim graphObject As Graphics
        Dim lngHorzBase As Long
        Dim lngVertBase As Long
        Dim lngHorzPic7 As Long
        Dim lngVertPic7 As Long
        Dim sngRatio As Single
        Dim sngRatioH7 As Single
        Dim sngRatioV7 As Single

        If PictureBox7.Image Is Nothing Then
            Exit Sub
        End If

        With PictureBox7
            lngHorzBase = PictureBox4.Width
            lngVertBase = PictureBox4.Height
            lngHorzPic7 = PictureBox7.Width
            lngVertPic7 = PictureBox7.Height

            sngRatioH7 = CType(lngHorzBase, Single) / CType(lngHorzPic7, Single)
            sngRatioV7 = CType(lngVertBase, Single) / CType(lngVertPic7, Single)

            sngRatio = sngRatioH7
            If sngRatioH7 >= sngRatioV7 Then
                sngRatio = sngRatioV7
            End If
            gsngRatioP4 = sngRatio
            pcrt = PictureBox4
            pcrt.SizeMode = PictureBoxSizeMode.StretchImage
            pcrt.Image = New Bitmap(pcrt.Width, pcrt.Height)
            graphObject = Graphics.FromImage(pcrt.Image)
            With graphObject
                .Clear(Me.BackColor)
                .ResetTransform()
            End With

            graphObject.ScaleTransform(sngRatio, sngRatio)
            graphObject.DrawImage(PictureBox7.Image, 0, 0, PictureBox7.Width, PictureBox7.Height)
            pcrt.Refresh()
            graphObject.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Same fit-and-draw as DispPic6toPic3, from PictureBox8 into PictureBox5, storing the scale in
    ''' gsngRatioP5.
    ''' </summary>
    Public Sub DispPic8toPic5(ByVal pstrPathFile As String)
        Dim pcrt As PictureBox
        Dim graphObject As Graphics
        Dim lngHorzBase As Long
        Dim lngVertBase As Long
        Dim lngHorzPic8 As Long
        Dim lngVertPic8 As Long
        Dim sngRatio As Single
        Dim sngRatioH8 As Single
        Dim sngRatioV8 As Single

        If PictureBox8.Image Is Nothing Then
            Exit Sub
        End If

        With PictureBox8
            lngHorzBase = PictureBox5.Width
            lngVertBase = PictureBox5.Height
            lngHorzPic8 = PictureBox8.Width
            lngVertPic8 = PictureBox8.Height

            sngRatioH8 = CType(lngHorzBase, Single) / CType(lngHorzPic8, Single)
            sngRatioV8 = CType(lngVertBase, Single) / CType(lngVertPic8, Single)

            sngRatio = sngRatioH8
            If sngRatioH8 >= sngRatioV8 Then
                sngRatio = sngRatioV8
            End If
            gsngRatioP5 = sngRatio
            pcrt = PictureBox5
            pcrt.SizeMode = PictureBoxSizeMode.StretchImage
            pcrt.Image = New Bitmap(pcrt.Width, pcrt.Height)
            graphObject = Graphics.FromImage(pcrt.Image)
            With graphObject
                .Clear(Me.BackColor)
                .ResetTransform()
            End With

            graphObject.ScaleTransform(sngRatio, sngRatio)
            graphObject.DrawImage(PictureBox8.Image, 0, 0, PictureBox8.Width, PictureBox8.Height)
            pcrt.Refresh()
            graphObject.Dispose()
        End With
    End Sub

    ''' <summary>
    ''' The right button is ignored here and handled on MouseUp. RadioButton1 chooses the magnifier;
    ''' otherwise the press starts a selection rectangle.
    ''' </summary>
    Private Sub PictureBox3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Exit Sub
        End If
        If RadioButton1.Checked = True Then
            With PictureBox6
                If .Image Is Nothing Then Exit Sub
            End With

            Dim recDrawRec As Rectangle
            Dim bmpTemp As Bitmap
            Dim gra2 As Graphics
            Dim Xpos2, Ypos2 As Integer
            ' The pane position is mapped back to source pixels. Assigning to Integer rounds the
            ' result. Example: a ratio of 0.25 and a click at (100,50) give source (400,200).
            Xpos2 = e.X / gsngRatioP3
            Ypos2 = e.Y / gsngRatioP3
            PictureBox9.Visible = True
            ' PictureBox9 is centred on the cursor by placing its corner 256 pixels up and left of
            ' the click. This is relative to PictureBox3's position.
            PictureBox9.Top = PictureBox3.Top + e.Y - 256
            PictureBox9.Left = PictureBox3.Left + e.X - 256

            ' A 512×512 source region centred on the mapped point is copied at full resolution.
            ' For source (400,200) the region is (144,-56). The rows above the picture stay blank
            ' in the new 512×512 bitmap.
            recDrawRec = New Rectangle(Xpos2 - 256, Ypos2 - 256, 512, 512)
            bmpTemp = New Bitmap(PictureBox6.Image)
            With PictureBox9
                If Not (.Image Is Nothing) Then .Image.Dispose()
                .Image = New Bitmap(512, 512)
                .SizeMode = PictureBoxSizeMode.AutoSize

                gra2 = Graphics.FromImage(.Image)
            End With
            gra2.DrawImage(bmpTemp, 0, 0, recDrawRec, GraphicsUnit.Pixel)

            bmpTemp.Dispose()
            gra2.Dispose()

        Else
            ' The selection start is kept in source pixels in form-level fields that all three
            ' panes share. MouseUp adds the end point.
            gintXposStart = e.X / gsngRatioP3
            gintYposStart = e.Y / gsngRatioP3
        End If

    End Sub

    ''' <summary>
    ''' Right-release passes the pane tag "Pic03" first to DrawPrintImage and then to
    ''' CopyFilesTotempimage. Left-release either hides the magnifier or finishes the selection.
    ''' </summary>
    Private Sub PictureBox3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Call DrawPrintImage("Pic03")
            Call CopyFilesTotempimage("Pic03")
            Exit Sub
        End If
        If RadioButton1.Checked = True Then
            PictureBox9.Visible = False
        Else
            ' The end point is converted with the same ratio as the start, so DrawSquerePrintImage
            ' receives both corners in source pixels.
            gintXposEnd = e.X / gsngRatioP3
            gintYposEnd = e.Y / gsngRatioP3
            Call DrawSquerePrintImage("Pic03")
        End If
    End Sub

    ''' <summary>
    ''' A negative delta (wheel towards the user) pages forward through Button4's handler. A
    ''' positive delta clicks Button3.
    ''' </summary>
    Private Sub PictureBox3_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseWheel
        If e.Delta > 0 Then
            Button3.PerformClick()
        Else
            Button4.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors PictureBox3_MouseDown for PictureBox4, reading PictureBox7 and gsngRatioP4.
    ''' </summary>
    Private Sub PictureBox4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Exit Sub
        End If
        If RadioButton1.Checked = True Then
            With PictureBox7
                If .Image Is Nothing Then Exit Sub
            End With
            Dim recDrawRec As Rectangle
            Dim bmpTemp As Bitmap
            Dim gra2 As Graphics
            Dim Xpos2, Ypos2 As Integer
            Xpos2 = e.X / gsngRatioP4
            Ypos2 = e.Y / gsngRatioP4
            PictureBox9.Visible = True
            PictureBox9.Top = PictureBox4.Top + e.Y - 256
            PictureBox9.Left = PictureBox4.Left + e.X - 256

            recDrawRec = New Rectangle(Xpos2 - 256, Ypos2 - 256, 512, 512)
            bmpTemp = New Bitmap(PictureBox7.Image)
            With PictureBox9
                If Not (.Image Is Nothing) Then .Image.Dispose()
                .Image = New Bitmap(512, 512)
                .SizeMode = PictureBoxSizeMode.AutoSize

                gra2 = Graphics.FromImage(.Image)
            End With
            gra2.DrawImage(bmpTemp, 0, 0, recDrawRec, GraphicsUnit.Pixel)

            bmpTemp.Dispose()
            gra2.Dispose()
        Else
            gintXposStart = e.X / gsngRatioP4
            gintYposStart = e.Y / gsngRatioP4
        End If
    End Sub

    ''' <summary>
    ''' Mirrors PictureBox3_MouseUp with the tag "Pic04" and gsngRatioP4.
    ''' </summary>
    Private Sub PictureBox4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Call DrawPrintImage("Pic04")
            Call CopyFilesTotempimage("Pic04")
            Exit Sub
        End If
        If RadioButton1.Checked = True Then
            PictureBox9.Visible = False
        Else
            gintXposEnd = e.X / gsngRatioP4
            gintYposEnd = e.Y / gsngRatioP4
            Call DrawSquerePrintImage("Pic04")
        End If
    End Sub

    ''' <summary>
    ''' Same wheel paging as PictureBox3.
    ''' </summary>
    Private Sub PictureBox4_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseWheel
        If e.Delta > 0 Then
            Button3.PerformClick()
        Else
            Button4.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors PictureBox3_MouseDown for PictureBox5, reading PictureBox8 and gsngRatioP5.
    ''' </summary>
    Private Sub PictureBox5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Exit Sub
        End If
        If RadioButton1.Checked = True Then
            With PictureBox8
                If .Image Is Nothing Then Exit Sub
            End With
            Dim recDrawRec As Rectangle
            Dim bmpTemp As Bitmap
            Dim gra2 As Graphics
            Dim Xpos2, Ypos2 As Integer
            Xpos2 = e.X / gsngRatioP5
            Ypos2 = e.Y / gsngRatioP5
            PictureBox9.Visible = True
            PictureBox9.Top = PictureBox5.Top + e.Y - 256
            PictureBox9.Left = PictureBox5.Left + e.X - 256

            recDrawRec = New Rectangle(Xpos2 - 256, Ypos2 - 256, 512, 512)
            bmpTemp = New Bitmap(PictureBox8.Image)
            With PictureBox9
                If Not (.Image Is Nothing) Then .Image.Dispose()
                .Image = New Bitmap(512, 512)
                .SizeMode = PictureBoxSizeMode.AutoSize

                gra2 = Graphics.FromImage(.Image)
            End With
            gra2.DrawImage(bmpTemp, 0, 0, recDrawRec, GraphicsUnit.Pixel)
            bmpTemp.Dispose()
            gra2.Dispose()
        Else
            gintXposStart = e.X / gsngRatioP5
            gintYposStart = e.Y / gsngRatioP5
        End If
    End Sub

    ''' <summary>
    ''' Mirrors PictureBox3_MouseUp with the tag "Pic05" and gsngRatioP5.
    ''' </summary>
    Private Sub PictureBox5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Call DrawPrintImage("Pic05")
            Call CopyFilesTotempimage("Pic05")
            Exit Sub
        End If
        If RadioButton1.Checked = True Then
            PictureBox9.Visible = False
        Else
            gintXposEnd = e.X / gsngRatioP5
            gintYposEnd = e.Y / gsngRatioP5
            Call DrawSquerePrintImage("Pic05")
        End If
    End Sub

    ''' <summary>
    ''' Same wheel paging as PictureBox3.
    ''' </summary>
    Private Sub PictureBox5_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseWheel
        If e.Delta > 0 Then
            Button3.PerformClick()
        Else
            Button4.PerformClick()
        End If
    End Sub

    ' 画像を選択してフォルダーに保存するコマンド
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Copies every file in \toa\bmpimage\, whatever its extension, into a BMP subfolder of
        ' the chosen folder, overwriting files of the same name. Cancel does nothing.
        Dim bunkiPath As String = ""
        Dim fbDlg As New System.Windows.Forms.FolderBrowserDialog

        'デフォルトのフォルダ指定
        fbDlg.SelectedPath = "c:\"
        'ユーザーが新しいフォルダを作成できるボタンを表示
        fbDlg.ShowNewFolderButton = False
        'ダイアログの説明
        fbDlg.Description = "下記から画像の保存先フォルダを選択して下さい。" & vbCrLf & vbCrLf & _
                            "選択したフォルダーの下に\BMPフォルダーが作成されます。"

        'ダイアログを表示する
        If fbDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            'ユーザーが選択したフォルダを表示する
            bunkiPath = fbDlg.SelectedPath & "\BMP\"
            ' CreateDirectory does nothing when the folder already exists, so repeated saves reuse
            ' it.
            Directory.CreateDirectory(bunkiPath)


            Dim strSPath As String = "\toa\bmpimage\"
            Dim sinfoSfolder As New DirectoryInfo(strSPath)
            ' Subfolders are not copied. A missing \toa\bmpimage\ makes GetFiles throw before the
            ' message is shown.
            For Each sinfofile In sinfoSfolder.GetFiles
                Dim tmpstr = bunkiPath + sinfofile.Name
                sinfofile.CopyTo(tmpstr, True)
            Next
            MsgBox(bunkiPath + "にBMP画像を保存しました。")
        End If

    End Sub

    ' ライセンスコード認証コマンド
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Only an exact match with the fixed code in TextBox5 writes the license file. An empty
        ' box or any other text shows the error and writes nothing.
        Dim strDatName As String
        Dim strParam As String
        Dim strFileName As String

        Select Case TextBox5.Text & ""
            Case "LICENSE-CODE-PLACEHOLDER"
                MsgBox("ご購入ありがとうございます。")
            Case Else
                MsgBox("ライセンスコードが違います。")
                Exit Sub
        End Select

        strParam = Application.StartupPath
        strDatName = "ParamRoot.dat"
        strFileName = strParam + "\" & strDatName
        ' False overwrites any existing ParamRoot.dat. The file is written in the system default
        ' encoding, which PathSet also uses to read it.
        Dim sw As New StreamWriter(strFileName, False, System.Text.Encoding.Default)
        ' Writes "niassist" followed by twelve commas, thirteen fields on one line. PathSet checks
        ' only the first field.
        sw.Write("niassist" & "," & "," & "," & "," & "," & "," & "," & "," & "," & "," & "," & ",")
        sw.Close()
    End Sub

    ' 検診パラメータの取得
    Public Sub PathSet()
        Dim strDatName As String
        Dim strLine As StreamReader
        Dim strParam As String
        Dim strFileName As String
        Dim strRecData(12) As String
        Dim strRecBuff As String
        Dim LineCnt As Integer

        gstrLicense = "00"

        strParam = Application.StartupPath
        strDatName = "ParamRoot.dat"

        strFileName = strParam + "\" + strDatName

        Diagnostics.Debug.Print("fn=" & strFileName)
        ' ファイル有無確認
        If System.IO.File.Exists(strFileName) = False Then Exit Sub

        '指定されたシーケンシャルファイルを開く
        strLine = New StreamReader(strFileName, System.Text.Encoding.Default)
        ' The file length is used only as the StringBuilder's starting capacity.
        Dim len As Integer = CType(New FileInfo(strFileName).Length, Integer)
        Dim sb As StringBuilder = New StringBuilder(len)
        LineCnt = 1

        While (strLine.Peek() <> -1)

            ' Only the first line's text goes into sb, with vbCrLf appended.
            If LineCnt = 1 Then
                sb.Append(strLine.ReadLine() & vbCrLf)
            End If
            LineCnt = LineCnt + 1
        End While
        '閉じる 最後に、このファイルを閉じる。
        strLine.Close()

        strRecBuff = sb.ToString()
        Diagnostics.Debug.Print("strRecBuff=" & strRecBuff & "]")
        ' The ten padding commas give Split trailing fields even for a line without commas.
        ' Because vbCrLf sits at the end of the line, a lone "niassist" line splits to "niassist"
        ' plus vbCrLf, which fails the test. The line Button9 writes splits to "niassist" exactly
        ' and passes.
        strRecData = Split(strRecBuff & ",,,,,,,,,,", ",")
        If strRecData(0) = "niassist" Then
            gstrLicense = "01"
        Else
            gstrLicense = "00"
        End If
        Diagnostics.Debug.Print("gstrLicense=" & gstrLicense & "]")

    End Sub


    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Process.Start hands the first link's data to the shell, which opens it with the
        ' associated program. LinkLabel1 must have at least one link.
        System.Diagnostics.Process.Start(LinkLabel1.Links(0).LinkData.ToString())
    End Sub
    ' 選択した画像をフォルダーに保存するコマンド
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' The subfolder name is "SELECTIMG" unless TextBox7 has text, in which case that text is
        ' used as given.
        Dim selpath As String = "SELECTIMG"
        If Len(TextBox7.Text & "") >= 1 Then
            selpath = TextBox7.Text & ""
        End If
        Dim bunkiPath As String = ""
        Dim fbDlg As New System.Windows.Forms.FolderBrowserDialog

        'デフォルトのフォルダ指定
        fbDlg.SelectedPath = "c:\"
        'ユーザーが新しいフォルダを作成できるボタンを表示
        fbDlg.ShowNewFolderButton = False
        'ダイアログの説明
        fbDlg.Description = "下記から画像の保存先フォルダを選択して下さい。" & vbCrLf & vbCrLf & _
                            "保存先の下に" & selpath & "のフォルダーを作成して保存します。"


        'ダイアログを表示する
        If fbDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            'ユーザーが選択したフォルダを表示する
            bunkiPath = fbDlg.SelectedPath & "\" & selpath & "\"
            Directory.CreateDirectory(bunkiPath)


            ' Copies from \toa\tempimage\, overwriting same-named files in the target. Button17
            ' creates this folder, so the scan finds it once that button has been clicked.
            Dim strSPath As String = "\toa\tempimage\"
            Dim sinfoSfolder As New DirectoryInfo(strSPath)
            For Each sinfofile In sinfoSfolder.GetFiles
                Dim tmpstr = bunkiPath + sinfofile.Name
                sinfofile.CopyTo(tmpstr, True)
            Next
            MsgBox(bunkiPath + "に選択した画像を保存しました。")
        End If
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Dim strSelimage As String = "\toa\tempimage"
        ' The folder is created on both show and hide. CreateDirectory is harmless when the folder
        ' already exists.
        Directory.CreateDirectory(strSelimage & "\")
        If TabControl1.Visible = False Then
            TabControl1.Visible = True
        Else
            TabControl1.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Sets ListView2 to Details and adds a 1000-pixel "TagData" column. Each call adds another
    ''' column, so it is meant to run once.
    ''' </summary>
    Private Sub OnInisetLV02()
        Dim lstV As ListView
        lstV = ListView2
        With lstV
            .View = View.Details
            .Columns.Add("TagData", 1000, HorizontalAlignment.Left)
        End With
    End Sub


End Class
