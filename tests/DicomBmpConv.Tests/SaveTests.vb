''' <summary>
''' Tests how FrmMain saves its working images and the images right-clicked into its temp folder.
''' Each test drives the form's buttons and mouse handlers. Ui.Answering answers the folder chooser
''' and message boxes that open along the way. StartWithPanel drops one PNG, and the tests expect
''' its folder mate to come in as well. A right-click on a pane then puts one file in Ui.TempFolder,
''' which the save-selected and clear tests read back.
''' </summary>
Public Class SaveTests

    ''' <summary>Imports two PNGs and opens the print panel, which makes the temp folder.</summary>
    Private Function StartWithPanel() As FrmMain
        Dim folder As String = Ui.NewFolder()
        Ui.Png(Path.Combine(folder, "a.png"), 40, 30, Color.Red)
        Ui.Png(Path.Combine(folder, "b.png"), 40, 30, Color.Blue)
        Dim f As FrmMain = Ui.Start()
        Ui.Drop(f, Path.Combine(folder, "a.png"))
        ' Button17 opens the panel and creates the temp folder, and Button16 empties that folder,
        ' so each test starts with no temp images.
        f.Button17.PerformClick()
        f.Button16.PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub Save_all_copies_every_working_file_into_BMP_of_the_chosen_folder()
        Dim target As String = Ui.NewFolder()
        Using f As FrmMain = StartWithPanel()
            Dim said As New List(Of String)
            ' The answers are used in order: the folder chooser gets the first, and the message
            ' box after the copy gets the second, whose text is recorded.
            Ui.Answering(Sub() f.Button11.PerformClick(), Ui.ChooseFolder(target), Ui.Ok(said))

            Assert.Equal({"a.png", "b.png"}, Ui.Names(Path.Combine(target, "BMP")))
            ' The message begins with the chosen path followed by a literal "\BMP\", joined by
            ' string concatenation rather than Path.Combine.
            Assert.Equal({target & "\BMP\にBMP画像を保存しました。"}, said)
        End Using
    End Sub

    <Fact>
    Public Sub The_panel_toggles_and_makes_the_temp_folder()
        Using f As FrmMain = Ui.Start()
            Assert.False(f.TabControl1.Visible)
            ' Deleting the folder after Start ensures the check below proves Button17 creates it,
            ' not a folder left over from an earlier test.
            If Directory.Exists(Ui.TempFolder) Then Directory.Delete(Ui.TempFolder, True)

            f.Button17.PerformClick()
            Assert.True(f.TabControl1.Visible)
            Assert.True(Directory.Exists(Ui.TempFolder))
            f.Button17.PerformClick()
            Assert.False(f.TabControl1.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Save_selected_copies_the_temp_images_into_the_named_folder_or_SELECTIMG()
        Dim target As String = Ui.NewFolder()
        Using f As FrmMain = StartWithPanel()
            Ui.Mouse(f.PictureBox1, "OnMouseUp", MouseButtons.Right, 10, 10)
            ' Listed before either save, so both target folders are compared against this one
            ' right-clicked image.
            Dim saved As String() = Ui.Names(Ui.TempFolder)

            Assert.Equal("SELECTIMG", f.TextBox7.Text)
            f.TextBox7.Text = "MINE"
            Ui.Answering(Sub() f.Button15.PerformClick(), Ui.ChooseFolder(target), Ui.Ok(New List(Of String)))
            f.TextBox7.Text = ""
            ' With the name box emptied, the save falls back to the SELECTIMG subfolder.
            Ui.Answering(Sub() f.Button15.PerformClick(), Ui.ChooseFolder(target), Ui.Ok(New List(Of String)))

            Assert.Single(saved)
            Assert.Equal(saved, Ui.Names(Path.Combine(target, "MINE")))
            Assert.Equal(saved, Ui.Names(Path.Combine(target, "SELECTIMG")))
        End Using
    End Sub

    <Fact>
    Public Sub Clearing_the_temp_images_empties_the_temp_folder()
        Using f As FrmMain = StartWithPanel()
            Ui.Mouse(f.PictureBox1, "OnMouseUp", MouseButtons.Right, 10, 10)
            Assert.NotEmpty(Directory.GetFiles(Ui.TempFolder))

            f.Button16.PerformClick()

            Assert.Empty(Directory.GetFiles(Ui.TempFolder))
        End Using
    End Sub

End Class
