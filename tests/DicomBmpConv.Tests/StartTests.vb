''' <summary>
''' Checks FrmMain after Load: its title, the licence-code controls, the VR that GetVR gives for tag
''' 00280010, ListView2's first column and TextBox2's initial value.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_shows_the_evaluation_state_and_reads_the_tag_table()
        Using f As FrmMain = Ui.Start()
            Assert.Contains("評価版", f.Text)
            Assert.True(f.Label6.Visible AndAlso f.TextBox5.Visible AndAlso f.Button9.Visible)
            Assert.Equal("US", GetVR("00280010"))
            Assert.Equal("TagData", f.ListView2.Columns(0).Text)
            Assert.Equal("0", f.TextBox2.Text)
        End Using
    End Sub

End Class
