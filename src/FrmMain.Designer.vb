<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Button9 = New System.Windows.Forms.Button
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.PictureBox18 = New System.Windows.Forms.PictureBox
        Me.PictureBox19 = New System.Windows.Forms.PictureBox
        Me.PictureBox20 = New System.Windows.Forms.PictureBox
        Me.PictureBox21 = New System.Windows.Forms.PictureBox
        Me.PictureBox22 = New System.Windows.Forms.PictureBox
        Me.PictureBox23 = New System.Windows.Forms.PictureBox
        Me.PictureBox24 = New System.Windows.Forms.PictureBox
        Me.PictureBox25 = New System.Windows.Forms.PictureBox
        Me.PictureBox10 = New System.Windows.Forms.PictureBox
        Me.PictureBox11 = New System.Windows.Forms.PictureBox
        Me.PictureBox12 = New System.Windows.Forms.PictureBox
        Me.PictureBox13 = New System.Windows.Forms.PictureBox
        Me.PictureBox14 = New System.Windows.Forms.PictureBox
        Me.PictureBox15 = New System.Windows.Forms.PictureBox
        Me.PictureBox16 = New System.Windows.Forms.PictureBox
        Me.PictureBox17 = New System.Windows.Forms.PictureBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Button16 = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Button15 = New System.Windows.Forms.Button
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.SuspendLayout()
        '
        'PictureBox9
        '
        Me.PictureBox9.Location = New System.Drawing.Point(146, 3)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(512, 512)
        Me.PictureBox9.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Location = New System.Drawing.Point(146, 668)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(1040, 170)
        Me.TabControl1.Visible = False
        '
        'TabPage1
        '
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "印刷"
        Me.TabControl1.Controls.Add(Me.TabPage1)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(3, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(140, 26)
        Me.Button1.Text = "閉じる"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(3, 32)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(140, 26)
        Me.Button2.Text = "取込"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 18)
        Me.Label2.Text = "表示No"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(3, 80)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(68, 20)
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(75, 80)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(68, 20)
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(3, 105)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(68, 26)
        Me.Button3.Text = "前"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(75, 105)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(68, 26)
        Me.Button4.Text = "次"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(3, 135)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(68, 26)
        Me.Button5.Text = "１画面"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(75, 135)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(68, 26)
        Me.Button6.Text = "左右"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(3, 165)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(68, 26)
        Me.Button7.Text = "上下"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(75, 165)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(68, 26)
        Me.Button8.Text = "４画面"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(3, 197)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(140, 20)
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(3, 221)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(140, 20)
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(3, 245)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(140, 62)
        Me.GroupBox1.Text = "モード"
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(8, 16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(120, 20)
        Me.RadioButton1.Text = "拡大鏡"
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(8, 38)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(120, 20)
        Me.RadioButton2.Text = "範囲指定"
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        '
        'ListView2
        '
        Me.ListView2.Location = New System.Drawing.Point(3, 312)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(140, 300)
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(3, 616)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(140, 60)
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(3, 680)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(140, 26)
        Me.Button11.Text = "全画像保存"
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(3, 710)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(140, 26)
        Me.Button17.Text = "印刷パネル"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 740)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(140, 18)
        Me.Label6.Text = "ライセンスコード"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(3, 759)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(140, 20)
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(3, 783)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(140, 26)
        Me.Button9.Text = "認証"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(3, 815)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(140, 18)
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(146, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(1040, 838)
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(146, 3)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(520, 419)
        Me.PictureBox3.Visible = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(146, 3)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(520, 419)
        Me.PictureBox4.Visible = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(146, 3)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(520, 419)
        Me.PictureBox5.Visible = False
        '
        'PictureBox2 (PictureBox2, 6, 7, 8 hold the full-size images and PictureBox18-25 the print
        'slots; they stay visible but off the form, because Mono sizes an AutoSize box only while
        'it is visible)
        '
        Me.PictureBox2.Location = New System.Drawing.Point(-10000, -10000)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(100, 100)
        '
        'PictureBox6
        '
        Me.PictureBox6.Location = New System.Drawing.Point(-10000, -10000)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(100, 100)
        '
        'PictureBox7
        '
        Me.PictureBox7.Location = New System.Drawing.Point(-10000, -10000)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(100, 100)
        '
        'PictureBox8
        '
        Me.PictureBox8.Location = New System.Drawing.Point(-10000, -10000)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(100, 100)
        '
        'PictureBox18
        '
        Me.PictureBox18.Location = New System.Drawing.Point(-10000, -10000)
        Me.PictureBox18.Name = "PictureBox18"
        Me.PictureBox18.Size = New System.Drawing.Size(100, 100)
        '
        'PictureBox19
        '
        Me.PictureBox19.Location = New System.Drawing.Point(-10000, -10000)
        Me.PictureBox19.Name = "PictureBox19"
        Me.PictureBox19.Size = New System.Drawing.Size(100, 100)
        '
        'PictureBox20
        '
        Me.PictureBox20.Location = New System.Drawing.Point(-10000, -10000)
        Me.PictureBox20.Name = "PictureBox20"
        Me.PictureBox20.Size = New System.Drawing.Size(100, 100)
        '
        'PictureBox21
        '
        Me.PictureBox21.Location = New System.Drawing.Point(-10000, -10000)
        Me.PictureBox21.Name = "PictureBox21"
        Me.PictureBox21.Size = New System.Drawing.Size(100, 100)
        '
        'PictureBox22
        '
        Me.PictureBox22.Location = New System.Drawing.Point(-10000, -10000)
        Me.PictureBox22.Name = "PictureBox22"
        Me.PictureBox22.Size = New System.Drawing.Size(100, 100)
        '
        'PictureBox23
        '
        Me.PictureBox23.Location = New System.Drawing.Point(-10000, -10000)
        Me.PictureBox23.Name = "PictureBox23"
        Me.PictureBox23.Size = New System.Drawing.Size(100, 100)
        '
        'PictureBox24
        '
        Me.PictureBox24.Location = New System.Drawing.Point(-10000, -10000)
        Me.PictureBox24.Name = "PictureBox24"
        Me.PictureBox24.Size = New System.Drawing.Size(100, 100)
        '
        'PictureBox25
        '
        Me.PictureBox25.Location = New System.Drawing.Point(-10000, -10000)
        Me.PictureBox25.Name = "PictureBox25"
        Me.PictureBox25.Size = New System.Drawing.Size(100, 100)
        '
        'PictureBox10
        '
        Me.PictureBox10.Location = New System.Drawing.Point(6, 6)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(120, 90)
        Me.PictureBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.PictureBox10)
        '
        'PictureBox11
        '
        Me.PictureBox11.Location = New System.Drawing.Point(132, 6)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(120, 90)
        Me.PictureBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.PictureBox11)
        '
        'PictureBox12
        '
        Me.PictureBox12.Location = New System.Drawing.Point(258, 6)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(120, 90)
        Me.PictureBox12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.PictureBox12)
        '
        'PictureBox13
        '
        Me.PictureBox13.Location = New System.Drawing.Point(384, 6)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(120, 90)
        Me.PictureBox13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.PictureBox13)
        '
        'PictureBox14
        '
        Me.PictureBox14.Location = New System.Drawing.Point(510, 6)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(120, 90)
        Me.PictureBox14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.PictureBox14)
        '
        'PictureBox15
        '
        Me.PictureBox15.Location = New System.Drawing.Point(636, 6)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(120, 90)
        Me.PictureBox15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.PictureBox15)
        '
        'PictureBox16
        '
        Me.PictureBox16.Location = New System.Drawing.Point(762, 6)
        Me.PictureBox16.Name = "PictureBox16"
        Me.PictureBox16.Size = New System.Drawing.Size(120, 90)
        Me.PictureBox16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.PictureBox16)
        '
        'PictureBox17
        '
        Me.PictureBox17.Location = New System.Drawing.Point(888, 6)
        Me.PictureBox17.Name = "PictureBox17"
        Me.PictureBox17.Size = New System.Drawing.Size(120, 90)
        Me.PictureBox17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.PictureBox17)
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 110)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 18)
        Me.Label11.Text = "印刷"
        Me.TabPage1.Controls.Add(Me.Label11)
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(50, 104)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(80, 26)
        Me.Button10.Text = "２枚組"
        Me.TabPage1.Controls.Add(Me.Button10)
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(134, 104)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(80, 26)
        Me.Button12.Text = "３枚組"
        Me.TabPage1.Controls.Add(Me.Button12)
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(218, 104)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(80, 26)
        Me.Button13.Text = "８枚組"
        Me.TabPage1.Controls.Add(Me.Button13)
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(302, 104)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(80, 26)
        Me.Button14.Text = "クリア"
        Me.TabPage1.Controls.Add(Me.Button14)
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(410, 110)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 18)
        Me.Label13.Text = "選択画像数"
        Me.TabPage1.Controls.Add(Me.Label13)
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(496, 106)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(50, 20)
        Me.TabPage1.Controls.Add(Me.TextBox6)
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(552, 104)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(110, 26)
        Me.Button16.Text = "選択画像削除"
        Me.TabPage1.Controls.Add(Me.Button16)
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(680, 110)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(84, 18)
        Me.Label12.Text = "保存フォルダ"
        Me.TabPage1.Controls.Add(Me.Label12)
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(766, 106)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(120, 20)
        Me.TabPage1.Controls.Add(Me.TextBox7)
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(892, 104)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(120, 26)
        Me.Button15.Text = "選択画像保存"
        Me.TabPage1.Controls.Add(Me.Button15)
        '
        'FrmMain
        '
        Me.Size = New System.Drawing.Size(1200, 880)
        Me.Controls.Add(Me.PictureBox9)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ListView2)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.PictureBox8)
        Me.Controls.Add(Me.PictureBox18)
        Me.Controls.Add(Me.PictureBox19)
        Me.Controls.Add(Me.PictureBox20)
        Me.Controls.Add(Me.PictureBox21)
        Me.Controls.Add(Me.PictureBox22)
        Me.Controls.Add(Me.PictureBox23)
        Me.Controls.Add(Me.PictureBox24)
        Me.Controls.Add(Me.PictureBox25)
        Me.Name = "FrmMain"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
