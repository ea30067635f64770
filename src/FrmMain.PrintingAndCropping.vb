' Prints up to eight cropped images on a page and builds those crops from the form's picture
' boxes. DrawSquerePrintImage cuts the rectangle held in gintXposStart, gintYposStart, gintXposEnd
' and gintYposEnd out of a source picture box. It stores the crop in the first empty box among
' PictureBox18 to PictureBox25 and sizes that box to the crop. PrintDocument1_PrintPage later
' reads those same boxes in that fixed order and scales each one to a millimetre cell chosen by
' gstrPrintKomaCnt. CopyFilesTotempimage separately copies one image file from the bmpimage folder
' into the tempimage folder, and Button16 passes that folder to DeleteFiles.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.IO

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the number of files found in the tempimage folder after each CopyFilesTotempimage
    ''' call.
    ''' </summary>
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Draws the patient name, then the filled crop boxes in a grid picked by gstrPrintKomaCnt.
    ''' "02" prints PictureBox18 and 19 in 160x120 mm cells, "03" prints 18 to 20 in 160x80 cells,
    ''' and "08" prints 18 to 25 in 80x60 cells. Any other value prints only the name. An empty box
    ''' leaves a gap; later images do not move up to fill it.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim g As Graphics = e.Graphics

        Dim myPen As Pen = New Pen(Color.Black, 0.2F)
        Dim MyFont As Font = New Font("ＭＳ ゴシック", 12)
        Dim MyBrush As Brush = Brushes.Black

        Dim intOrgWidth As Integer, intOrgHeight As Integer
        Dim intDspWidth As Integer, intDspHeight As Integer
        Dim sngOrgAspect As Single, sngDspAspect As Single
        Dim strData(10) As String

        ' All coordinates and sizes below are millimetres on the page, not pixels.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter

        ' Appending an empty string turns a Nothing Text into "", so Len cannot fail; the name
        ' line is skipped when TextBox4 is blank.
        If Len(TextBox4.Text & "") >= 1 Then
            Using MyNameFont As New Font("ＭＳ Ｐゴシック", 12)
                g.DrawString("患者名：　" & TextBox4.Text & "　様", MyNameFont, Brushes.Black, 15, 12)
            End Using
        End If
        Select Case gstrPrintKomaCnt
            Case "02"
                ' Each cell starts again from its full size before every image, because the
                ' previous fit shrank one of the two variables.
                intDspWidth = 160
                intDspHeight = 120
                If Not PictureBox18.Image Is Nothing Then
                    ' The box size, not the image size, is used as the source size;
                    ' DrawSquerePrintImage makes a filled box exactly the crop size in pixels, so
                    ' the two match.
                    intOrgWidth = PictureBox18.Width
                    intOrgHeight = PictureBox18.Height
                    ' Gives the pixels per millimetre each axis would need; the larger ratio marks
                    ' the tighter axis.
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    ' When height is tighter or equal, the full cell height is kept and width is
                    ' scaled to the image ratio; otherwise width is kept and height is scaled.
                    ' Example: a 200x150 crop in a 160x120 cell gives 1.25 against 1.25, so the
                    ' first case runs and width = 120 x (200/150) = 160, filling the cell. A
                    ' 400x200 crop gives 2.5 against 1.67, so height becomes 160 x 0.5 = 80.
                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            ' The Single product is rounded when it is stored in the Integer, so
                            ' the drawn size is a whole number of millimetres.
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    ' The image is anchored at the cell's top-left corner, so a narrower or
                    ' shorter fit leaves blank space to the right or below.
                    e.Graphics.DrawImage(PictureBox18.Image, 15, 25, intDspWidth, intDspHeight)
                End If
                intDspWidth = 160
                intDspHeight = 120
                If Not PictureBox19.Image Is Nothing Then
                    intOrgWidth = PictureBox19.Width
                    intOrgHeight = PictureBox19.Height
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    e.Graphics.DrawImage(PictureBox19.Image, 15, 150, intDspWidth, intDspHeight)
                End If
            ' Three stacked cells at y 25, 110 and 195, each sized with the same fit as above.
            Case "03"
                intDspWidth = 160
                intDspHeight = 80
                If Not PictureBox18.Image Is Nothing Then
                    intOrgWidth = PictureBox18.Width
                    intOrgHeight = PictureBox18.Height
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    e.Graphics.DrawImage(PictureBox18.Image, 15, 25, intDspWidth, intDspHeight)
                End If
                intDspWidth = 160
                intDspHeight = 80
                If Not PictureBox19.Image Is Nothing Then
                    intOrgWidth = PictureBox19.Width
                    intOrgHeight = PictureBox19.Height
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    e.Graphics.DrawImage(PictureBox19.Image, 15, 110, intDspWidth, intDspHeight)
                End If
                intDspWidth = 160
                intDspHeight = 80
                If Not PictureBox20.Image Is Nothing Then
                    intOrgWidth = PictureBox20.Width
                    intOrgHeight = PictureBox20.Height
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    e.Graphics.DrawImage(PictureBox20.Image, 15, 195, intDspWidth, intDspHeight)
                End If
            ' Eight cells of 80x60 mm in a two-column grid, with columns at x 15 and 100 and rows
            ' at y 25, 87, 149 and 211. Boxes 18 to 25 fill the grid left then right, top to
            ' bottom.
            Case "08"
                intDspWidth = 80
                intDspHeight = 60
                If Not PictureBox18.Image Is Nothing Then
                    intOrgWidth = PictureBox18.Width
                    intOrgHeight = PictureBox18.Height
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    e.Graphics.DrawImage(PictureBox18.Image, 15, 25, intDspWidth, intDspHeight)
                End If
                intDspWidth = 80
                intDspHeight = 60
                If Not PictureBox19.Image Is Nothing Then
                    intOrgWidth = PictureBox19.Width
                    intOrgHeight = PictureBox19.Height
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    e.Graphics.DrawImage(PictureBox19.Image, 100, 25, intDspWidth, intDspHeight)
                End If
                intDspWidth = 80
                intDspHeight = 60
                If Not PictureBox20.Image Is Nothing Then
                    intOrgWidth = PictureBox20.Width
                    intOrgHeight = PictureBox20.Height
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    e.Graphics.DrawImage(PictureBox20.Image, 15, 87, intDspWidth, intDspHeight)
                End If
                intDspWidth = 80
                intDspHeight = 60
                If Not PictureBox21.Image Is Nothing Then
                    intOrgWidth = PictureBox21.Width
                    intOrgHeight = PictureBox21.Height
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    e.Graphics.DrawImage(PictureBox21.Image, 100, 87, intDspWidth, intDspHeight)
                End If
                intDspWidth = 80
                intDspHeight = 60
                If Not PictureBox22.Image Is Nothing Then
                    intOrgWidth = PictureBox22.Width
                    intOrgHeight = PictureBox22.Height
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    e.Graphics.DrawImage(PictureBox22.Image, 15, 149, intDspWidth, intDspHeight)
                End If
                intDspWidth = 80
                intDspHeight = 60
                If Not PictureBox23.Image Is Nothing Then
                    intOrgWidth = PictureBox23.Width
                    intOrgHeight = PictureBox23.Height
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    e.Graphics.DrawImage(PictureBox23.Image, 100, 149, intDspWidth, intDspHeight)
                End If
                intDspWidth = 80
                intDspHeight = 60
                If Not PictureBox24.Image Is Nothing Then
                    intOrgWidth = PictureBox24.Width
                    intOrgHeight = PictureBox24.Height
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    e.Graphics.DrawImage(PictureBox24.Image, 15, 211, intDspWidth, intDspHeight)
                End If
                intDspWidth = 80
                intDspHeight = 60
                If Not PictureBox25.Image Is Nothing Then
                    intOrgWidth = PictureBox25.Width
                    intOrgHeight = PictureBox25.Height
                    sngOrgAspect = intOrgWidth / intDspWidth
                    sngDspAspect = intOrgHeight / intDspHeight

                    Select Case True
                        Case sngOrgAspect <= sngDspAspect
                            intDspWidth = intDspHeight * CSng(intOrgWidth / intOrgHeight)
                        Case Else
                            intDspHeight = intDspWidth * CSng(intOrgHeight / intOrgWidth)
                    End Select
                    e.Graphics.DrawImage(PictureBox25.Image, 100, 211, intDspWidth, intDspHeight)
                End If
        End Select
        ' Only the pen and the regular font are released here; the name font is released by its
        ' Using block, and Brushes.Black is a shared system brush.
        myPen.Dispose()
        MyFont.Dispose()

    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' Passes the tempimage folder, the same folder CopyFilesTotempimage writes into; the path
        ' has no drive letter, so it resolves against the root of the current drive.
        DeleteFiles("\toa\tempimage")
    End Sub
    ''' <summary>
    ''' Copies one picture from the bmpimage folder into tempimage, chosen by position. The position
    ''' is the number typed in TextBox1 plus an offset per source: Pic01 +0, Pic03 +1, Pic04 +2,
    ''' Pic05 +3. For example, TextBox1 = 5 with Pic04 selects the 7th image file.
    ''' </summary>
    Public Sub CopyFilesTotempimage(ByVal pstrPicNo As String)

        Dim dirinfo As IO.DirectoryInfo
        Dim intLen As Integer, intCount As Integer = 0, intIdx As Integer
        Dim strext As String, fi As IO.FileInfo

        ' Any other source name leaves intCount at 0, and the method returns without copying.
        Select Case pstrPicNo
            Case Is = "Pic01"
                ' Val reads the leading number of the text and gives 0 for blank or non-numeric
                ' input, which also ends the method below.
                intCount = Val(TextBox1.Text & "")
            Case Is = "Pic03"
                intCount = Val(TextBox1.Text & "") + 1
            Case Is = "Pic04"
                intCount = Val(TextBox1.Text & "") + 2
            Case Is = "Pic05"
                intCount = Val(TextBox1.Text & "") + 3
        End Select

        ' A zero or negative position means there is nothing to copy; a position beyond the number
        ' of image files simply matches nothing in the loop.
        If intCount <= 0 Then Exit Sub

        intIdx = 1
        dirinfo = New System.IO.DirectoryInfo("\toa\bmpimage\")
        ' Files are counted in the order GetFiles returns them. Only files with one of the six
        ' listed extension spellings advance the position, so other files in the folder do not
        ' shift the numbering.
        For Each fi In dirinfo.GetFiles
            strext = fi.Extension
            Select Case fi.Extension
                Case Is = ".bmp", ".jpg", ".png", ".BMP", ".JPG", ".PNG"
                    If intCount = intIdx Then
                        ' The new name joins "SC", the running gintSaveNo and the current time as
                        ' yyyyMMddHHmmss, and keeps the source extension. File.Copy does not
                        ' overwrite, so an existing name would raise an exception.
                        IO.File.Copy(fi.FullName, "\toa\tempimage\" & "SC" & gintSaveNo & Format(Now, "yyyy" & "MM" & "dd" & "HH" & "mm" & "ss") & strext)
                        ' Advancing the counter keeps the next copy's name different even within
                        ' the same second.
                        gintSaveNo += 1
                    End If
                    intIdx = intIdx + 1
            End Select
        Next
        ' Counts every file in tempimage, not only images or the ones copied here.
        intLen = (IO.Directory.GetFiles("\toa\tempimage\")).Length
        TextBox6.Text = intLen
    End Sub
    ''' <summary>
    ''' Crops the user-selected rectangle out of a source image and stores it in the first empty
    ''' slot among PictureBox18 to PictureBox25. It then calls the DispPic method that belongs to
    ''' that slot. The rectangle comes from the shared gintXposStart, gintYposStart, gintXposEnd and
    ''' gintYposEnd values, used directly as pixel coordinates in the source bitmap.
    ''' </summary>
    Public Sub DrawSquerePrintImage(ByVal pstrPicNo As String)

        Dim objBMP As Bitmap
        Dim objGraph As Graphics
        Dim dspWidth As Integer
        Dim dspHeight As Integer
        Dim intXYPos(4) As Integer
        Dim objSouceRect As Rectangle

        ' Nothing happens unless PictureBox2 holds an image, whichever source is requested; an
        ' unrecognised pstrPicNo keeps this PictureBox2 copy as the source.
        If PictureBox2.Image Is Nothing Then Exit Sub

        dspWidth = PictureBox2.Width
        dspHeight = PictureBox2.Height
        ' This working copy of the image is disposed on each exit path below.
        objBMP = New Bitmap(PictureBox2.Image)

        Select Case pstrPicNo
            Case Is = "Pic01"
                ' The default copy is released and replaced by a copy of the requested box's
                ' image; an empty source box ends the method.
                objBMP.Dispose()
                If PictureBox2.Image Is Nothing Then Exit Sub
                dspWidth = PictureBox2.Width
                dspHeight = PictureBox2.Height
                objBMP = New Bitmap(PictureBox2.Image)
            Case Is = "Pic03"
                objBMP.Dispose()
                If PictureBox6.Image Is Nothing Then Exit Sub
                dspWidth = PictureBox6.Width
                dspHeight = PictureBox6.Height
                objBMP = New Bitmap(PictureBox6.Image)
            Case Is = "Pic04"
                objBMP.Dispose()
                If PictureBox7.Image Is Nothing Then Exit Sub
                dspWidth = PictureBox7.Width
                dspHeight = PictureBox7.Height
                objBMP = New Bitmap(PictureBox7.Image)
            Case Is = "Pic05"
                objBMP.Dispose()
                If PictureBox8.Image Is Nothing Then Exit Sub
                dspWidth = PictureBox8.Width
                dspHeight = PictureBox8.Height
                objBMP = New Bitmap(PictureBox8.Image)
        End Select

        ' 範囲チェック

        If Math.Abs(gintXposEnd - gintXposStart) < 20 Then
            MsgBox("範囲指定が小さいです。")
            objBMP.Dispose()
            Exit Sub
        End If
        ' Like the width check above, the height must span at least 20 pixels. Both checks use
        ' absolute differences, so a reversed selection that is large enough passes them and is
        ' then rejected by the direction checks below with a different message.
        If Math.Abs(gintYposEnd - gintYposStart) < 20 Then
            MsgBox("範囲指定が小さいです。")
            objBMP.Dispose()
            Exit Sub
        End If

        intXYPos(1) = gintXposStart
        intXYPos(2) = gintYposStart
        intXYPos(3) = gintXposEnd
        intXYPos(4) = gintYposEnd

        ' The start corner must be top-left. Start values greater than end values are refused,
        ' because the widths below are computed as end minus start.
        If gintXposStart > gintXposEnd Then
            MsgBox("左上から右下に範囲指定して下さい")
            objBMP.Dispose()
            Exit Sub
        End If
        If gintYposStart > gintYposEnd Then
            MsgBox("左上から右下に範囲指定して下さい")
            objBMP.Dispose()
            Exit Sub
        End If
        Debug.Print("intXYPos(1)=" & intXYPos(1) & "  intXYPos(2)=" & intXYPos(2) & "  intXYPos(3)=" & intXYPos(3) & "  intXYPos(4)=" & intXYPos(4))

        ' Example: start (40,30) and end (240,180) give a 200x150 source rectangle whose corner is
        ' at (40,30).
        objSouceRect = New Rectangle(intXYPos(1), intXYPos(2), intXYPos(3) - intXYPos(1), intXYPos(4) - intXYPos(2))

        ' Slots are tried in fixed order 18 to 25, so crops print in the order they were made; if
        ' an earlier box is emptied, the next crop fills it first.
        If PictureBox18.Image Is Nothing Then
            With PictureBox18
                ' The box is sized to the crop in pixels; PrintPage reads this Width and Height as
                ' the source size when fitting the image to its cell.
                .Width = intXYPos(3) - intXYPos(1)
                .Height = intXYPos(4) - intXYPos(2)
                .Image = New Bitmap(intXYPos(3) - intXYPos(1), intXYPos(4) - intXYPos(2))
                ' AutoSize keeps the box matching the size of the new bitmap.
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraph = Graphics.FromImage(.Image)
                ' Copies the source rectangle pixel for pixel to the new bitmap's origin, with no
                ' scaling.
                objGraph.DrawImage(objBMP, 0, 0, objSouceRect, GraphicsUnit.Pixel)
                ' Both the working copy and the Graphics are released before the follow-up call,
                ' leaving the box with only its own new bitmap.
                objBMP.Dispose()
                objGraph.Dispose()
            End With
            ' Each slot has its own follow-up call, here DispPic18toPic10, and each branch below
            ' pairs its slot with one fixed method the same way.
            Call DispPic18toPic10()
        ElseIf PictureBox19.Image Is Nothing Then
            With PictureBox19
                .Width = intXYPos(3) - intXYPos(1)
                .Height = intXYPos(4) - intXYPos(2)
                .Image = New Bitmap(intXYPos(3) - intXYPos(1), intXYPos(4) - intXYPos(2))
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraph = Graphics.FromImage(.Image)
                objGraph.DrawImage(objBMP, 0, 0, objSouceRect, GraphicsUnit.Pixel)
                objBMP.Dispose()
                objGraph.Dispose()
            End With
            Call DispPic19toPic11()
        ElseIf PictureBox20.Image Is Nothing Then
            With PictureBox20
                .Width = intXYPos(3) - intXYPos(1)
                .Height = intXYPos(4) - intXYPos(2)
                .Image = New Bitmap(intXYPos(3) - intXYPos(1), intXYPos(4) - intXYPos(2))
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraph = Graphics.FromImage(.Image)
                objGraph.DrawImage(objBMP, 0, 0, objSouceRect, GraphicsUnit.Pixel)
                objBMP.Dispose()
                objGraph.Dispose()
            End With
            Call DispPic20toPic12()
        ElseIf PictureBox21.Image Is Nothing Then
            With PictureBox21
                .Width = intXYPos(3) - intXYPos(1)
                .Height = intXYPos(4) - intXYPos(2)
                .Image = New Bitmap(intXYPos(3) - intXYPos(1), intXYPos(4) - intXYPos(2))
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraph = Graphics.FromImage(.Image)
                objGraph.DrawImage(objBMP, 0, 0, objSouceRect, GraphicsUnit.Pixel)
                objBMP.Dispose()
                objGraph.Dispose()
            End With
            Call DispPic21toPic13()
        ElseIf PictureBox22.Image Is Nothing Then
            With PictureBox22
                .Width = intXYPos(3) - intXYPos(1)
                .Height = intXYPos(4) - intXYPos(2)
                .Image = New Bitmap(intXYPos(3) - intXYPos(1), intXYPos(4) - intXYPos(2))
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraph = Graphics.FromImage(.Image)
                objGraph.DrawImage(objBMP, 0, 0, objSouceRect, GraphicsUnit.Pixel)
                objBMP.Dispose()
                objGraph.Dispose()
            End With
            Call DispPic22toPic14()
        ElseIf PictureBox23.Image Is Nothing Then
            With PictureBox23
                .Width = intXYPos(3) - intXYPos(1)
                .Height = intXYPos(4) - intXYPos(2)
                .Image = New Bitmap(intXYPos(3) - intXYPos(1), intXYPos(4) - intXYPos(2))
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraph = Graphics.FromImage(.Image)
                objGraph.DrawImage(objBMP, 0, 0, objSouceRect, GraphicsUnit.Pixel)
                objBMP.Dispose()
                objGraph.Dispose()
            End With
            Call DispPic23toPic15()
        ElseIf PictureBox24.Image Is Nothing Then
            With PictureBox24
                .Width = intXYPos(3) - intXYPos(1)
                .Height = intXYPos(4) - intXYPos(2)
                .Image = New Bitmap(intXYPos(3) - intXYPos(1), intXYPos(4) - intXYPos(2))
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraph = Graphics.FromImage(.Image)
                objGraph.DrawImage(objBMP, 0, 0, objSouceRect, GraphicsUnit.Pixel)
                objBMP.Dispose()
                objGraph.Dispose()
            End With
            Call DispPic24toPic16()
        ElseIf PictureBox25.Image Is Nothing Then
            With PictureBox25
                .Width = intXYPos(3) - intXYPos(1)
                .Height = intXYPos(4) - intXYPos(2)
                .Image = New Bitmap(intXYPos(3) - intXYPos(1), intXYPos(4) - intXYPos(2))
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraph = Graphics.FromImage(.Image)
                objGraph.DrawImage(objBMP, 0, 0, objSouceRect, GraphicsUnit.Pixel)
                objBMP.Dispose()
                objGraph.Dispose()
            End With
            Call DispPic25toPic17()
        Else
            ' When all eight slots are full, the crop is dropped without a message and only the
            ' working copy is released.
            objBMP.Dispose()
        End If
    End Sub


End Class
