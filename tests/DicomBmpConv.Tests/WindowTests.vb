''' <summary>
''' Tests two FrmMain window actions. A wrong code entered in TextBox5 and sent with Button9 shows
''' one message, writes no ParamRoot.dat and leaves the title unchanged. Button1 closes the form.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub A_wrong_licence_code_is_refused_and_nothing_is_written()
        Using f As FrmMain = Ui.Start()
            Dim said As New List(Of String)
            f.TextBox5.Text = "WRONG-CODE"
            Ui.Answering(Sub() f.Button9.PerformClick(), Ui.Ok(said))

            Assert.Equal({"ライセンスコードが違います。"}, said)
            Assert.False(File.Exists(Path.Combine(Application.StartupPath, "ParamRoot.dat")))
            Assert.Contains("評価版", f.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Close_closes_the_window()
        ' No Using block: closing a shown modeless form also disposes it.
        Dim f As FrmMain = Ui.Start()
        Dim closed As Boolean = False
        AddHandler f.FormClosed, Sub() closed = True

        f.Button1.PerformClick()

        Assert.True(closed)
        Assert.False(f.Visible)
    End Sub

End Class
