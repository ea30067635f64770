' Collects up to eight copies of a chosen picture in the slot boxes PictureBox18 to PictureBox25
' and mirrors each one, scaled to fit, into the preview boxes PictureBox10 to PictureBox17. It
' also prints through PrintDocument1 with a count code of 2, 3 or 8. DrawPrintImage fills the
' first empty slot in the order 18, 19 … 25 and then calls the matching DispPic method, so slot N
' always pairs with preview N-8. Button14 disposes and clears every preview and slot, so the next
' DrawPrintImage call starts again at PictureBox18. The three print buttons share one sequence: a
' modal Form2 dialog, a check of Module1.gstrPrintMode, a check of the printer name, then Print.
Imports System.Drawing.Printing
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' PictureBox10 to PictureBox17 are the fit-scaled previews drawn by the DispPic methods; each
    ''' is the target for the slot box numbered eight higher.
    ''' </summary>
    Friend WithEvents PictureBox17 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox16 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox15 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox14 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Last of the eight slot boxes filled by DrawPrintImage; when it already holds an image, a
    ''' further DrawPrintImage call stores nothing.
    ''' </summary>
    Friend WithEvents PictureBox25 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Count code set to "02", "03" or "08" by the three print buttons just before
    ''' PrintDocument1.Print, so it holds the layout of the most recent print request that got past
    ''' both checks.
    ''' </summary>
    Private gstrPrintKomaCnt As String

#Region "一括印刷"
    ''' <summary>
    ''' Resets the collection: every preview and slot image is disposed and set to Nothing, which
    ''' releases the bitmaps, and boxes that are already empty are skipped by the Is Nothing test.
    ''' </summary>
    Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click

        If Not Me.PictureBox10.Image Is Nothing Then
            Me.PictureBox10.Image.Dispose()
            Me.PictureBox10.Image = Nothing
        End If

        If Not Me.PictureBox11.Image Is Nothing Then
            Me.PictureBox11.Image.Dispose()
            Me.PictureBox11.Image = Nothing
        End If

        If Not Me.PictureBox12.Image Is Nothing Then
            Me.PictureBox12.Image.Dispose()
            Me.PictureBox12.Image = Nothing
        End If

        If Not Me.PictureBox13.Image Is Nothing Then
            Me.PictureBox13.Image.Dispose()
            Me.PictureBox13.Image = Nothing
        End If

        If Not Me.PictureBox14.Image Is Nothing Then
            Me.PictureBox14.Image.Dispose()
            Me.PictureBox14.Image = Nothing
        End If

        If Not Me.PictureBox15.Image Is Nothing Then
            Me.PictureBox15.Image.Dispose()
            Me.PictureBox15.Image = Nothing
        End If

        If Not Me.PictureBox16.Image Is Nothing Then
            Me.PictureBox16.Image.Dispose()
            Me.PictureBox16.Image = Nothing
        End If

        If Not Me.PictureBox17.Image Is Nothing Then
            Me.PictureBox17.Image.Dispose()
            Me.PictureBox17.Image = Nothing
        End If

        ' Slot boxes 18 to 25 are cleared after the previews; their emptiness is what
        ' DrawPrintImage tests to pick a slot, so clearing them makes the next call start again at
        ' PictureBox18.
        If Not Me.PictureBox18.Image Is Nothing Then
            Me.PictureBox18.Image.Dispose()
            Me.PictureBox18.Image = Nothing
        End If

        If Not Me.PictureBox19.Image Is Nothing Then
            Me.PictureBox19.Image.Dispose()
            Me.PictureBox19.Image = Nothing
        End If

        If Not Me.PictureBox20.Image Is Nothing Then
            Me.PictureBox20.Image.Dispose()
            Me.PictureBox20.Image = Nothing
        End If

        If Not Me.PictureBox21.Image Is Nothing Then
            Me.PictureBox21.Image.Dispose()
            Me.PictureBox21.Image = Nothing
        End If

        If Not Me.PictureBox22.Image Is Nothing Then
            Me.PictureBox22.Image.Dispose()
            Me.PictureBox22.Image = Nothing
        End If

        If Not Me.PictureBox23.Image Is Nothing Then
            Me.PictureBox23.Image.Dispose()
            Me.PictureBox23.Image = Nothing
        End If

        If Not Me.PictureBox24.Image Is Nothing Then
            Me.PictureBox24.Image.Dispose()
            Me.PictureBox24.Image = Nothing
        End If

        If Not Me.PictureBox25.Image Is Nothing Then
            Me.PictureBox25.Image.Dispose()
            Me.PictureBox25.Image = Nothing
        End If

    End Sub
#End Region

#Region "２枚組コマンド"
    ''' <summary>
    ''' Two-up print: Form2 is shown modally and disposed before Module1.gstrPrintMode is read, so
    ''' this handler sees whatever that value holds once the dialog has closed; "NG" ends here
    ''' without printing.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim fm As Form2 = New Form2
        Call fm.ShowDialog(Me)
        Call fm.Dispose()

        If Module1.gstrPrintMode = "NG" Then
            Exit Sub
        End If

        Dim dtSelection As PaperKind
        Dim strPatam(10) As String

        ' Rejects a printer name of two characters or fewer; Len returns 0 for Nothing, so an
        ' unset name is caught too. A one-character name, for example, gives Len 1, shows the
        ' message and exits before any print setting is changed.
        If Len(Module1.gstrPriterName) <= 2 Then
            Call MsgBox("プリンターを選択して下さい。", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Set only after both early exits, so a cancelled or printer-less request leaves the
        ' previous code in place.
        gstrPrintKomaCnt = "02"

        ' PrintDocument1 is shared by all three print buttons, so each one sets the printer name
        ' and portrait orientation again rather than relying on an earlier call.
        Me.PrintDocument1.PrinterSettings.PrinterName = Module1.gstrPriterName
        dtSelection = Drawing.Printing.PaperKind.A4
        Me.PrintDocument1.DefaultPageSettings.Landscape = False

        ' Print runs the document's print events before it returns; an invalid printer name
        ' surfaces here as an exception, not in the length check above.
        Call Me.PrintDocument1.Print()

    End Sub
#End Region

#Region "３枚組コマンド"
    ''' <summary>
    ''' Three-up print: the same steps as Button10_Click except that the count code becomes "03".
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim fm As Form2 = New Form2
        Call fm.ShowDialog(Me)
        Call fm.Dispose()

        If Module1.gstrPrintMode = "NG" Then
            Exit Sub
        End If

        Dim dtSelection As PaperKind
        Dim strPatam(10) As String

        If Len(Module1.gstrPriterName) <= 2 Then
            Call MsgBox("プリンターを選択して下さい。", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Same position as in the two-up handler, after the dialog result and printer name have
        ' both passed.
        gstrPrintKomaCnt = "03"

        Me.PrintDocument1.PrinterSettings.PrinterName = Module1.gstrPriterName
        dtSelection = Drawing.Printing.PaperKind.A4
        Me.PrintDocument1.DefaultPageSettings.Landscape = False

        Call Me.PrintDocument1.Print()

    End Sub
#End Region

#Region "８枚組コマンド"
    ''' <summary>
    ''' Eight-up print, matching the eight slot boxes; the flow is the same as the other two print
    ''' buttons, with count code "08".
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Dim fm As Form2 = New Form2
        Call fm.ShowDialog(Me)
        Call fm.Dispose()

        If Module1.gstrPrintMode = "NG" Then
            Exit Sub
        End If

        Dim dtSelection As PaperKind
        Dim strPatam(10) As String

        If Len(Module1.gstrPriterName) <= 2 Then
            Call MsgBox("プリンターを選択して下さい。", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        gstrPrintKomaCnt = "08"

        Me.PrintDocument1.PrinterSettings.PrinterName = Module1.gstrPriterName
        dtSelection = Drawing.Printing.PaperKind.A4
        Me.PrintDocument1.DefaultPageSettings.Landscape = False

        Call Me.PrintDocument1.Print()

    End Sub
#End Region

    ''' <summary>
    ''' Copies one source picture into the next free slot and shows a scaled preview of it.
    ''' pstrPicNo picks the source: "Pic01" is PictureBox2, "Pic03" is PictureBox6, "Pic04" is
    ''' PictureBox7 and "Pic05" is PictureBox8; any other value keeps the PictureBox2 default.
    ''' </summary>
    Sub DrawPrintImage(ByVal pstrPicNo As String)
        Dim objGraphPic As Graphics
        Dim wrkoutBitmap As Bitmap
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim rect1 As Rectangle

        '印刷する画像が存在しない時

        If Me.PictureBox2.Image Is Nothing Then
            ' This check and the default copy come before the Select Case, so PictureBox2 must
            ' hold an image even when another source is named; otherwise nothing is copied.
            Exit Sub
        End If

        ' Size comes from the control, not the image, so the copy is cropped to the box; for a
        ' 640x480 image in a 320x240 box only a 320x240 region is kept.
        With Me.PictureBox2
            intWidth = PictureBox2.Width
            intHeight = PictureBox2.Height
        End With

        '印刷する画像ファイル名をセット

        wrkoutBitmap = New Bitmap(Me.PictureBox2.Image)

        ' Every case first disposes the default PictureBox2 copy, then takes a fresh copy and size
        ' from its own box; the Pic01 case repeats the default, so its result matches that of an
        ' unmatched value.
        Select Case pstrPicNo
            Case "Pic01"
                wrkoutBitmap.Dispose()
                With Me.PictureBox2
                    If PictureBox2.Image Is Nothing Then
                        Exit Sub
                    End If
                    intWidth = PictureBox2.Width
                    intHeight = PictureBox2.Height
                End With

                '印刷する画像ファイル名をセット
                wrkoutBitmap = New Bitmap(Me.PictureBox2.Image)

            ' If the chosen box is empty the method exits here; the copy disposed just above is
            ' not used.
            Case "Pic03"
                wrkoutBitmap.Dispose()
                With Me.PictureBox6
                    If PictureBox6.Image Is Nothing Then
                        Exit Sub
                    End If
                    intWidth = PictureBox6.Width
                    intHeight = PictureBox6.Height
                End With

                '印刷する画像ファイル名をセット
                wrkoutBitmap = New Bitmap(Me.PictureBox6.Image)

            Case "Pic04"
                wrkoutBitmap.Dispose()
                With Me.PictureBox7
                    If PictureBox7.Image Is Nothing Then
                        Exit Sub
                    End If
                    intWidth = PictureBox7.Width
                    intHeight = PictureBox7.Height
                End With

                '印刷する画像ファイル名をセット
                wrkoutBitmap = New Bitmap(Me.PictureBox7.Image)

            Case "Pic05"
                wrkoutBitmap.Dispose()
                With Me.PictureBox8
                    If PictureBox8.Image Is Nothing Then
                        Exit Sub
                    End If
                    intWidth = PictureBox8.Width
                    intHeight = PictureBox8.Height
                End With

                '印刷する画像ファイル名をセット
                wrkoutBitmap = New Bitmap(Me.PictureBox8.Image)

        End Select

        ' The source rectangle starts at pixel (1,1), so the copy is shifted one pixel up and
        ' left: with a 320x240 box, source columns 1 to 320 and rows 1 to 240 land at 0 to 319 and
        ' 0 to 239 of the slot bitmap.
        rect1 = New Rectangle(1, 1, intWidth, intHeight)

        ' Slots are tested in the fixed order 18 to 25; only the first empty one is filled,
        ' followed by Exit Sub. After Button14, the Nth successful call therefore fills
        ' PictureBox(17+N).
        If Me.PictureBox18.Image Is Nothing Then
            With Me.PictureBox18

                ' The new bitmap has the box size, and AutoSize resizes the slot control to that
                ' bitmap, so the slot's Width and Height equal intWidth and intHeight, which the
                ' DispPic method then reads as its source size.
                .Image = New Bitmap(intWidth, intHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraphPic = Graphics.FromImage(.Image) '.pictureboxの表示イメージに

                objGraphPic.DrawImage(wrkoutBitmap, 0, 0, rect1, GraphicsUnit.Pixel)
                ' The working copy and the Graphics are disposed once drawn; the slot keeps only
                ' its own bitmap.
                wrkoutBitmap.Dispose()
                objGraphPic.Dispose()
            End With

            ' Only the preview for the slot just filled is redrawn; other previews keep what they
            ' showed.
            Call DispPic18toPic10()
            Exit Sub

        End If

        ' Reached only when PictureBox18 is already occupied; each later test runs only if every
        ' earlier slot is full.
        If Me.PictureBox19.Image Is Nothing Then
            With Me.PictureBox19

                .Image = New Bitmap(intWidth, intHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraphPic = Graphics.FromImage(.Image) '.pictureboxの表示イメージに

                objGraphPic.DrawImage(wrkoutBitmap, 0, 0, rect1, GraphicsUnit.Pixel)
                wrkoutBitmap.Dispose()
                objGraphPic.Dispose()
            End With

            Call DispPic19toPic11()
            Exit Sub
        End If

        If Me.PictureBox20.Image Is Nothing Then
            With Me.PictureBox20

                .Image = New Bitmap(intWidth, intHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraphPic = Graphics.FromImage(.Image) '.pictureboxの表示イメージに

                objGraphPic.DrawImage(wrkoutBitmap, 0, 0, rect1, GraphicsUnit.Pixel)
                wrkoutBitmap.Dispose()
                objGraphPic.Dispose()
            End With

            Call DispPic20toPic12()
            Exit Sub
        End If

        If Me.PictureBox21.Image Is Nothing Then
            With Me.PictureBox21

                .Image = New Bitmap(intWidth, intHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraphPic = Graphics.FromImage(.Image) '.pictureboxの表示イメージに

                objGraphPic.DrawImage(wrkoutBitmap, 0, 0, rect1, GraphicsUnit.Pixel)
                wrkoutBitmap.Dispose()
                objGraphPic.Dispose()
            End With

            Call DispPic21toPic13()
            Exit Sub
        End If

        If Me.PictureBox22.Image Is Nothing Then
            With Me.PictureBox22

                .Image = New Bitmap(intWidth, intHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraphPic = Graphics.FromImage(.Image) '.pictureboxの表示イメージに

                objGraphPic.DrawImage(wrkoutBitmap, 0, 0, rect1, GraphicsUnit.Pixel)
                wrkoutBitmap.Dispose()
                objGraphPic.Dispose()
            End With

            Call DispPic22toPic14()
            Exit Sub
        End If

        If Me.PictureBox23.Image Is Nothing Then
            With Me.PictureBox23
                .Image = New Bitmap(intWidth, intHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraphPic = Graphics.FromImage(.Image) '.pictureboxの表示イメージに

                objGraphPic.DrawImage(wrkoutBitmap, 0, 0, rect1, GraphicsUnit.Pixel)
                wrkoutBitmap.Dispose()
                objGraphPic.Dispose()
            End With

            Call DispPic23toPic15()
            Exit Sub
        End If

        If Me.PictureBox24.Image Is Nothing Then
            With Me.PictureBox24

                .Image = New Bitmap(intWidth, intHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraphPic = Graphics.FromImage(.Image) '.pictureboxの表示イメージに

                objGraphPic.DrawImage(wrkoutBitmap, 0, 0, rect1, GraphicsUnit.Pixel)
                wrkoutBitmap.Dispose()
                objGraphPic.Dispose()
            End With

            Call DispPic24toPic16()
            Exit Sub
        End If

        ' Last slot; if it is also occupied, control falls through to the final Dispose below.
        If Me.PictureBox25.Image Is Nothing Then
            With Me.PictureBox25

                .Image = New Bitmap(intWidth, intHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                objGraphPic = Graphics.FromImage(.Image) '.pictureboxの表示イメージに

                objGraphPic.DrawImage(wrkoutBitmap, 0, 0, rect1, GraphicsUnit.Pixel)
                wrkoutBitmap.Dispose()
                objGraphPic.Dispose()
            End With

            Call DispPic25toPic17()
            Exit Sub
        End If
        ' With all eight slots full, the working copy is released and no slot or preview changes.
        wrkoutBitmap.Dispose()

    End Sub

#Region "ピクチャ３枚目をピクチャ4枚目に拡大して表示"

    ''' <summary>
    ''' Fits the PictureBox18 slot image into PictureBox10 without distortion: the smaller of the
    ''' width and height ratios becomes one uniform scale, applied to a Graphics on a fresh bitmap
    ''' the size of PictureBox10.
    ''' </summary>
    Public Sub DispPic18toPic10()
        Dim pbT As PictureBox
        Dim pbS As PictureBox
        Dim grs As Graphics

        Dim intTI_H As Long 'ピクチャの縦幅
        Dim intTI_W As Long 'ピクチャの横幅
        Dim intSI_H As Long  '写す画像の縦幅
        Dim intSI_W As Long  '写す画像の横幅

        Dim Scale_Y As Single 'ピクチャ縦のスケール
        Dim Scale_X As Single 'ピクチャ横のスケール?
        Dim Scale As Single 'スケール変換
        Dim strKomapath(10) As String

        'PictureBoxの表示終了
        If PictureBox18.Image Is Nothing Then Exit Sub

        '写したいPictureBoxクラスの設定
        pbS = Me.PictureBox18

        'PictureBox1の設定
        pbT = Me.PictureBox10

        '現在の大きさの取得
        intTI_W = PictureBox10.Width
        intTI_H = PictureBox10.Height

        intSI_W = PictureBox18.Width
        intSI_H = PictureBox18.Height

        ' Example: a 200x100 target and a 400x300 source give Scale_X 0.5 and Scale_Y about 0.333.
        ' The smaller value, 0.333, wins, so the drawing is about 133x100, fits both ways and
        ' leaves a strip on the right. The ratios are Single, so fractions below 1 are kept.
        Scale_X = CSng(intTI_W) / CSng(intSI_W)
        Scale_Y = CSng(intTI_H) / CSng(intSI_H)
        Scale = Scale_X
        ' With >=, a tie takes Scale_Y, which then equals Scale_X, so the outcome is the same
        ' either way.
        If Scale_X >= Scale_Y Then
            Scale = Scale_Y
        End If

        'PictureBoxのサイズを等倍に
        '倍率に掛ける
        pbT.SizeMode = PictureBoxSizeMode.StretchImage

        'PictureBoxのBitmapインスタンスを生成
        pbT.Image = New Bitmap(pbT.Width, pbT.Height)
        'ビットマップデータに描画
        grs = Graphics.FromImage(pbT.Image)

        '     ※まっさらにしないと同じPictureBoxに描画する際に前の描画が残ってしまう
        With grs
            ' Clearing with the form's BackColor also fills the strip left outside the scaled
            ' drawing, which would otherwise stay transparent in the new bitmap.
            .Clear(BackColor)
            .ResetTransform()
        End With

        '倍率を設定し更に描画
        grs.ScaleTransform(Scale, Scale)
        ' The source is drawn at the slot control's size, which AutoSize made equal to its bitmap,
        ' and the scale transform shrinks or enlarges that to fit. StretchImage on the target
        ' shows the bitmap 1:1 as long as the target box keeps its size.
        grs.DrawImage(pbS.Image, 0, 0, pbS.Width, pbS.Height)
        ' PictureBoxに表示
        pbT.Refresh()
        '後処理
        grs.Dispose()
        ' Only the local reference is cleared; the new bitmap stays in PictureBox10.Image until
        ' Button14 disposes it or another call replaces it.
        pbT = Nothing
    End Sub

    ''' <summary>
    ''' Same fit-and-draw as DispPic18toPic10, for slot PictureBox19 into preview PictureBox11, the
    ''' second slot filled after a reset.
    ''' </summary>
    Public Sub DispPic19toPic11()
        Dim pbT As PictureBox
        Dim pbS As PictureBox
        Dim grs As Graphics

        Dim intTI_H As Long 'ピクチャの縦幅
        Dim intTI_W As Long 'ピクチャの横幅
        Dim intSI_H As Long  '写す画像の縦幅
        Dim intSI_W As Long  '写す画像の横幅

        Dim Scale_Y As Single 'ピクチャ縦のスケール
        Dim Scale_X As Single 'ピクチャ横のスケール?
        Dim Scale As Single 'スケール変換
        Dim strKomapath(10) As String

        'PictureBoxの表示終了
        If PictureBox19.Image Is Nothing Then Exit Sub

        '写したいPictureBoxクラスの設定
        pbS = Me.PictureBox19

        'PictureBox1の設定
        pbT = Me.PictureBox11

        '現在の大きさの取得
        intTI_W = PictureBox11.Width
        intTI_H = PictureBox11.Height

        intSI_W = PictureBox19.Width
        intSI_H = PictureBox19.Height

        ' Scale is the smaller of PictureBox11.Width / PictureBox19.Width and PictureBox11.Height
        ' / PictureBox19.Height; a 150x150 preview and a 300x200 slot give the smaller of 0.5 and
        ' 0.75, which is 0.5.
        Scale_X = CSng(intTI_W) / CSng(intSI_W)
        Scale_Y = CSng(intTI_H) / CSng(intSI_H)
        Scale = Scale_X
        If Scale_X >= Scale_Y Then
            Scale = Scale_Y
        End If

        'PictureBoxのサイズを等倍に
        '倍率に掛ける
        pbT.SizeMode = PictureBoxSizeMode.StretchImage

        'PictureBoxのBitmapインスタンスを生成
        pbT.Image = New Bitmap(pbT.Width, pbT.Height)
        'ビットマップデータに描画
        grs = Graphics.FromImage(pbT.Image)

        '     ※まっさらにしないと同じPictureBoxに描画する際に前の描画が残ってしまう
        With grs
            .Clear(BackColor)
            .ResetTransform()
        End With

        '倍率を設定し更に描画
        grs.ScaleTransform(Scale, Scale)
        ' At scale 0.5 the 300x200 slot drawn here covers 150x100 of the preview, and the rest
        ' keeps the cleared background.
        grs.DrawImage(pbS.Image, 0, 0, pbS.Width, pbS.Height)
        ' PictureBoxに表示
        pbT.Refresh()
        '後処理
        grs.Dispose()
        pbT = Nothing
    End Sub

    ''' <summary>
    ''' Pairs slot PictureBox20 with preview PictureBox12; DrawPrintImage calls it right after
    ''' filling PictureBox20.
    ''' </summary>
    Public Sub DispPic20toPic12()
        Dim pbT As PictureBox
        Dim pbS As PictureBox
        Dim grs As Graphics

        Dim intTI_H As Long 'ピクチャの縦幅
        Dim intTI_W As Long 'ピクチャの横幅
        Dim intSI_H As Long  '写す画像の縦幅
        Dim intSI_W As Long  '写す画像の横幅

        Dim Scale_Y As Single 'ピクチャ縦のスケール
        Dim Scale_X As Single 'ピクチャ横のスケール?
        Dim Scale As Single 'スケール変換
        Dim strKomapath(10) As String

        'PictureBoxの表示終了
        If PictureBox20.Image Is Nothing Then Exit Sub

        '写したいPictureBoxクラスの設定
        pbS = Me.PictureBox20

        'PictureBox1の設定
        pbT = Me.PictureBox12

        '現在の大きさの取得
        intTI_W = PictureBox12.Width
        intTI_H = PictureBox12.Height

        intSI_W = PictureBox20.Width
        intSI_H = PictureBox20.Height

        Scale_X = CSng(intTI_W) / CSng(intSI_W)
        Scale_Y = CSng(intTI_H) / CSng(intSI_H)
        Scale = Scale_X
        ' When the slot is smaller than the preview, both ratios exceed 1 and the image is
        ' enlarged: a 100x50 slot in a 200x200 box gives the smaller of 2 and 4, which is 2.
        If Scale_X >= Scale_Y Then
            Scale = Scale_Y
        End If

        'PictureBoxのサイズを等倍に
        '倍率に掛ける
        pbT.SizeMode = PictureBoxSizeMode.StretchImage

        'PictureBoxのBitmapインスタンスを生成
        pbT.Image = New Bitmap(pbT.Width, pbT.Height)
        'ビットマップデータに描画
        grs = Graphics.FromImage(pbT.Image)

        '     ※まっさらにしないと同じPictureBoxに描画する際に前の描画が残ってしまう
        With grs
            .Clear(BackColor)
            .ResetTransform()
        End With

        '倍率を設定し更に描画
        grs.ScaleTransform(Scale, Scale)
        grs.DrawImage(pbS.Image, 0, 0, pbS.Width, pbS.Height)
        ' PictureBoxに表示
        pbT.Refresh()
        '後処理
        grs.Dispose()
        pbT = Nothing
    End Sub

    ''' <summary>
    ''' Pairs slot PictureBox21 with preview PictureBox13, the fourth slot filled after a reset.
    ''' </summary>
    Public Sub DispPic21toPic13()
        Dim pbT As PictureBox
        Dim pbS As PictureBox
        Dim grs As Graphics

        Dim intTI_H As Long 'ピクチャの縦幅
        Dim intTI_W As Long 'ピクチャの横幅
        Dim intSI_H As Long  '写す画像の縦幅
        Dim intSI_W As Long  '写す画像の横幅

        Dim Scale_Y As Single 'ピクチャ縦のスケール
        Dim Scale_X As Single 'ピクチャ横のスケール?
        Dim Scale As Single 'スケール変換
        Dim strKomapath(10) As String

        'PictureBoxの表示終了
        If PictureBox21.Image Is Nothing Then Exit Sub

        '写したいPictureBoxクラスの設定
        pbS = Me.PictureBox21

        'PictureBox1の設定
        pbT = Me.PictureBox13

        '現在の大きさの取得
        intTI_W = PictureBox13.Width
        intTI_H = PictureBox13.Height

        intSI_W = PictureBox21.Width
        intSI_H = PictureBox21.Height

        Scale_X = CSng(intTI_W) / CSng(intSI_W)
        Scale_Y = CSng(intTI_H) / CSng(intSI_H)
        Scale = Scale_X
        If Scale_X >= Scale_Y Then
            Scale = Scale_Y
        End If

        'PictureBoxのサイズを等倍に
        '倍率に掛ける
        pbT.SizeMode = PictureBoxSizeMode.StretchImage

        'PictureBoxのBitmapインスタンスを生成
        pbT.Image = New Bitmap(pbT.Width, pbT.Height)
        'ビットマップデータに描画
        grs = Graphics.FromImage(pbT.Image)

        '     ※まっさらにしないと同じPictureBoxに描画する際に前の描画が残ってしまう
        With grs
            .Clear(BackColor)
            .ResetTransform()
        End With

        '倍率を設定し更に描画
        grs.ScaleTransform(Scale, Scale)
        ' The source image is drawn whole at its slot size; cropping already happened when
        ' DrawPrintImage made the slot copy.
        grs.DrawImage(pbS.Image, 0, 0, pbS.Width, pbS.Height)
        ' PictureBoxに表示
        pbT.Refresh()
        '後処理
        grs.Dispose()
        pbT = Nothing
    End Sub

    ''' <summary>
    ''' Pairs slot PictureBox22 with preview PictureBox14, the fifth slot filled after a reset.
    ''' </summary>
    Public Sub DispPic22toPic14()
        Dim pbT As PictureBox
        Dim pbS As PictureBox
        Dim grs As Graphics

        Dim intTI_H As Long 'ピクチャの縦幅
        Dim intTI_W As Long 'ピクチャの横幅
        Dim intSI_H As Long  '写す画像の縦幅
        Dim intSI_W As Long  '写す画像の横幅

        Dim Scale_Y As Single 'ピクチャ縦のスケール
        Dim Scale_X As Single 'ピクチャ横のスケール?
        Dim Scale As Single 'スケール変換
        Dim strKomapath(10) As String

        'PictureBoxの表示終了
        If PictureBox22.Image Is Nothing Then Exit Sub

        '写したいPictureBoxクラスの設定
        pbS = Me.PictureBox22

        'PictureBox1の設定
        pbT = Me.PictureBox14

        '現在の大きさの取得
        intTI_W = PictureBox14.Width
        intTI_H = PictureBox14.Height

        intSI_W = PictureBox22.Width
        intSI_H = PictureBox22.Height

        Scale_X = CSng(intTI_W) / CSng(intSI_W)
        Scale_Y = CSng(intTI_H) / CSng(intSI_H)
        Scale = Scale_X
        If Scale_X >= Scale_Y Then
            Scale = Scale_Y
        End If

        'PictureBoxのサイズを等倍に
        '倍率に掛ける
        pbT.SizeMode = PictureBoxSizeMode.StretchImage

        'PictureBoxのBitmapインスタンスを生成
        pbT.Image = New Bitmap(pbT.Width, pbT.Height)
        'ビットマップデータに描画
        grs = Graphics.FromImage(pbT.Image)

        '     ※まっさらにしないと同じPictureBoxに描画する際に前の描画が残ってしまう
        With grs
            ' The form's BackColor again, so every preview shares the same background behind its
            ' fitted image.
            .Clear(BackColor)
            .ResetTransform()
        End With

        '倍率を設定し更に描画
        grs.ScaleTransform(Scale, Scale)
        grs.DrawImage(pbS.Image, 0, 0, pbS.Width, pbS.Height)
        ' PictureBoxに表示
        pbT.Refresh()
        '後処理
        grs.Dispose()
        pbT = Nothing
    End Sub

    ''' <summary>
    ''' Pairs slot PictureBox23 with preview PictureBox15, the sixth slot filled after a reset.
    ''' </summary>
    Public Sub DispPic23toPic15()
        Dim pbT As PictureBox
        Dim pbS As PictureBox
        Dim grs As Graphics

        Dim intTI_H As Long 'ピクチャの縦幅
        Dim intTI_W As Long 'ピクチャの横幅
        Dim intSI_H As Long  '写す画像の縦幅
        Dim intSI_W As Long  '写す画像の横幅

        Dim Scale_Y As Single 'ピクチャ縦のスケール
        Dim Scale_X As Single 'ピクチャ横のスケール?
        Dim Scale As Single 'スケール変換
        Dim strKomapath(10) As String

        'PictureBoxの表示終了
        If PictureBox23.Image Is Nothing Then Exit Sub

        '写したいPictureBoxクラスの設定
        pbS = Me.PictureBox23

        'PictureBox1の設定
        pbT = Me.PictureBox15

        '現在の大きさの取得
        intTI_W = PictureBox15.Width
        intTI_H = PictureBox15.Height

        intSI_W = PictureBox23.Width
        intSI_H = PictureBox23.Height

        Scale_X = CSng(intTI_W) / CSng(intSI_W)
        Scale_Y = CSng(intTI_H) / CSng(intSI_H)
        Scale = Scale_X
        If Scale_X >= Scale_Y Then
            Scale = Scale_Y
        End If

        'PictureBoxのサイズを等倍に
        '倍率に掛ける
        pbT.SizeMode = PictureBoxSizeMode.StretchImage

        'PictureBoxのBitmapインスタンスを生成
        pbT.Image = New Bitmap(pbT.Width, pbT.Height)
        'ビットマップデータに描画
        grs = Graphics.FromImage(pbT.Image)

        '     ※まっさらにしないと同じPictureBoxに描画する際に前の描画が残ってしまう
        With grs
            .Clear(BackColor)
            .ResetTransform()
        End With

        '倍率を設定し更に描画
        grs.ScaleTransform(Scale, Scale)
        grs.DrawImage(pbS.Image, 0, 0, pbS.Width, pbS.Height)
        ' PictureBoxに表示
        pbT.Refresh()
        '後処理
        grs.Dispose()
        pbT = Nothing
    End Sub

    ''' <summary>
    ''' Pairs slot PictureBox24 with preview PictureBox16, the seventh slot filled after a reset.
    ''' </summary>
    Public Sub DispPic24toPic16()
        Dim pbT As PictureBox
        Dim pbS As PictureBox
        Dim grs As Graphics

        Dim intTI_H As Long 'ピクチャの縦幅
        Dim intTI_W As Long 'ピクチャの横幅
        Dim intSI_H As Long  '写す画像の縦幅
        Dim intSI_W As Long  '写す画像の横幅

        Dim Scale_Y As Single 'ピクチャ縦のスケール
        Dim Scale_X As Single 'ピクチャ横のスケール?
        Dim Scale As Single 'スケール変換
        Dim strKomapath(10) As String

        'PictureBoxの表示終了
        If PictureBox24.Image Is Nothing Then Exit Sub

        '写したいPictureBoxクラスの設定
        pbS = Me.PictureBox24

        'PictureBox1の設定
        pbT = Me.PictureBox16

        '現在の大きさの取得
        intTI_W = PictureBox16.Width
        intTI_H = PictureBox16.Height

        intSI_W = PictureBox24.Width
        intSI_H = PictureBox24.Height

        Scale_X = CSng(intTI_W) / CSng(intSI_W)
        Scale_Y = CSng(intTI_H) / CSng(intSI_H)
        Scale = Scale_X
        If Scale_X >= Scale_Y Then
            Scale = Scale_Y
        End If

        'PictureBoxのサイズを等倍に
        '倍率に掛ける
        pbT.SizeMode = PictureBoxSizeMode.StretchImage

        'PictureBoxのBitmapインスタンスを生成
        pbT.Image = New Bitmap(pbT.Width, pbT.Height)
        'ビットマップデータに描画
        grs = Graphics.FromImage(pbT.Image)

        '     ※まっさらにしないと同じPictureBoxに描画する際に前の描画が残ってしまう
        With grs
            .Clear(BackColor)
            .ResetTransform()
        End With

        '倍率を設定し更に描画
        grs.ScaleTransform(Scale, Scale)
        grs.DrawImage(pbS.Image, 0, 0, pbS.Width, pbS.Height)
        ' PictureBoxに表示
        pbT.Refresh()
        '後処理
        grs.Dispose()
        pbT = Nothing
    End Sub

    ''' <summary>
    ''' Pairs slot PictureBox25 with preview PictureBox17, the eighth and final slot; no further
    ''' preview is drawn after this one until Button14 clears the slots.
    ''' </summary>
    Public Sub DispPic25toPic17()
        Dim pbT As PictureBox
        Dim pbS As PictureBox
        Dim grs As Graphics

        Dim intTI_H As Long 'ピクチャの縦幅
        Dim intTI_W As Long 'ピクチャの横幅
        Dim intSI_H As Long  '写す画像の縦幅
        Dim intSI_W As Long  '写す画像の横幅

        Dim Scale_Y As Single 'ピクチャ縦のスケール
        Dim Scale_X As Single 'ピクチャ横のスケール?
        Dim Scale As Single 'スケール変換
        Dim strKomapath(10) As String

        'PictureBoxの表示終了
        If PictureBox25.Image Is Nothing Then Exit Sub

        '写したいPictureBoxクラスの設定
        pbS = Me.PictureBox25

        'PictureBox1の設定
        pbT = Me.PictureBox17

        '現在の大きさの取得
        intTI_W = PictureBox17.Width
        intTI_H = PictureBox17.Height

        intSI_W = PictureBox25.Width
        intSI_H = PictureBox25.Height

        Scale_X = CSng(intTI_W) / CSng(intSI_W)
        Scale_Y = CSng(intTI_H) / CSng(intSI_H)
        Scale = Scale_X
        If Scale_X >= Scale_Y Then
            Scale = Scale_Y
        End If

        'PictureBoxのサイズを等倍に
        '倍率に掛ける
        pbT.SizeMode = PictureBoxSizeMode.StretchImage

        'PictureBoxのBitmapインスタンスを生成
        pbT.Image = New Bitmap(pbT.Width, pbT.Height)
        'ビットマップデータに描画
        grs = Graphics.FromImage(pbT.Image)

        '     ※まっさらにしないと同じPictureBoxに描画する際に前の描画が残ってしまう
        With grs
            .Clear(BackColor)
            .ResetTransform()
        End With

        '倍率を設定し更に描画
        grs.ScaleTransform(Scale, Scale)
        ' The width and height passed here are in unscaled units; the transform turns them into at
        ' most PictureBox17's width and height.
        grs.DrawImage(pbS.Image, 0, 0, pbS.Width, pbS.Height)
        ' PictureBoxに表示
        pbT.Refresh()
        '後処理
        grs.Dispose()
        pbT = Nothing
    End Sub
#End Region


End Class
