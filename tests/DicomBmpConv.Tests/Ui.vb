Imports System.Drawing.Imaging
Imports System.Reflection
Imports System.Text

''' <summary>
''' Drives FrmMain as a user does: its buttons, the mouse and drag events of its panes, and the
''' modal windows they open, answered from a timer. Also writes the input files the tests import.
''' </summary>
Module Ui

    Public Const WorkFolder As String = "/toa/bmpimage"
    Public Const TempFolder As String = "/toa/tempimage"

    ''' <summary>Creates and shows FrmMain as My.Application does, so its Load runs.</summary>
    Function Start() As FrmMain
        Dim f As New FrmMain
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Runs click; each modal window that opens meanwhile gets the next answer, in order. Fails if
    ''' fewer windows opened than answers were given.
    ''' </summary>
    Sub Answering(ByVal click As Action, ByVal ParamArray answers As Action(Of Form)())
        Dim queue As New Queue(Of Action(Of Form))(answers)
        Dim answered As New List(Of Form)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim w As Form = Nothing
                               For Each open As Form In Application.OpenForms
                                   If open.Modal AndAlso open.Visible AndAlso Not answered.Contains(open) Then w = open
                               Next
                               If w Is Nothing OrElse queue.Count = 0 Then Exit Sub
                               answered.Add(w)
                               queue.Dequeue()(w)
                           End Sub
        t.Start()
        Try
            click()
        Finally
            t.Dispose()
        End Try
        Assert.Empty(queue)
    End Sub

    ''' <summary>Notes what a message box says, then presses its button.</summary>
    Function Ok(ByVal said As List(Of String)) As Action(Of Form)
        Return Sub(w)
                   said.Add(CStr(w.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(w)))
                   Press(w, Nothing)
               End Sub
    End Function

    ''' <summary>Types a path into the file dialog's name box and opens it.</summary>
    Function OpenFile(ByVal path As String) As Action(Of Form)
        Return Sub(w)
                   For Each c As Control In w.Controls
                       If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList Then c.Text = path
                   Next
                   Press(w, "Open")
               End Sub
    End Function

    ''' <summary>Opens the folder tree down to path, selects it and presses OK.</summary>
    Function ChooseFolder(ByVal path As String) As Action(Of Form)
        Return Sub(w)
                   Dim tree As TreeView = w.Controls.OfType(Of TreeView)().First()
                   Dim node As TreeNode = Child(tree.Nodes(0), "MyComputer://")
                   node = Child(node, "/")
                   Dim target As String = ""
                   For Each part As String In path.Trim("/"c).Split("/"c)
                       target &= "/" & part
                       node = Child(node, target)
                   Next
                   tree.SelectedNode = node
                   Press(w, "OK")
               End Sub
    End Function

    Private Function Child(ByVal node As TreeNode, ByVal tag As String) As TreeNode
        node.Expand()
        Application.DoEvents()
        Return node.Nodes.Cast(Of TreeNode)().First(Function(n) CStr(n.Tag) = tag)
    End Function

    ''' <summary>Picks a printer in Form2's list (Nothing picks none) and presses OK.</summary>
    Function PickPrinter(ByVal name As String) As Action(Of Form)
        Return Sub(w)
                   Dim list As ListBox = CType(w, Form2).ListBox1
                   If name IsNot Nothing Then list.SelectedItem = name
                   Press(w, "OK")
               End Sub
    End Function

    ''' <summary>Presses the window's button with this text, or its first button for Nothing.</summary>
    Sub Press(ByVal w As Form, ByVal text As String)
        For Each b As Button In w.Controls.OfType(Of Button)()
            If text Is Nothing OrElse b.Text = text Then
                b.PerformClick()
                Exit Sub
            End If
        Next
        Throw New InvalidOperationException("no button " & text)
    End Sub

    ''' <summary>Raises one of a control's protected OnXxx event methods, as Windows Forms does.</summary>
    Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, New Object() {e})
    End Sub

    Sub Mouse(ByVal c As Control, ByVal method As String, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        Raise(c, method, New MouseEventArgs(button, 1, x, y, 0))
    End Sub

    ''' <summary>Drops a file onto PictureBox1, after the drag has entered it.</summary>
    Function Drop(ByVal f As FrmMain, ByVal path As String) As DragDropEffects
        Dim data As New DataObject(DataFormats.FileDrop, New String() {path})
        Dim e As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Raise(f.PictureBox1, "OnDragEnter", e)
        Raise(f.PictureBox1, "OnDragDrop", e)
        Return e.Effect
    End Function

    ''' <summary>A new empty folder for a test's input or output.</summary>
    Function NewFolder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "dbc-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(path)
        Return path
    End Function

    ''' <summary>The names of a folder's files, sorted.</summary>
    Function Names(ByVal folder As String) As String()
        Return Directory.GetFiles(folder).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n).ToArray()
    End Function

    Sub Png(ByVal path As String, ByVal width As Integer, ByVal height As Integer, ByVal color As Color)
        Using b As New Bitmap(width, height)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(color)
            End Using
            b.Save(path, ImageFormat.Png)
        End Using
    End Sub

    Function Pixel(ByVal path As String, ByVal x As Integer, ByVal y As Integer) As Color
        Using b As New Bitmap(path)
            Return b.GetPixel(x, y)
        End Using
    End Function

    ''' <summary>
    ''' Writes a DICOM file as the converter reads it: preamble, DICM, the transfer syntax in
    ''' explicit VR, then implicit-VR elements (or explicit-VR ones, for explicitVR) ending with
    ''' privateElements short private ones and the pixel data.
    ''' </summary>
    Sub Dicom(ByVal path As String, ByVal rows As Integer, ByVal columns As Integer, ByVal photometric As String,
              ByVal bits As Integer, ByVal pixels As Byte(), Optional ByVal name As String = "TEST^PATIENT",
              Optional ByVal planar As Integer = -1, Optional ByVal window As String() = Nothing,
              Optional ByVal explicitVR As Boolean = False, Optional ByVal privateElements As Integer = 0)
        Dim vr As Func(Of String, String) = Function(v) If(explicitVR, v, Nothing)
        Using o As New BinaryWriter(File.Create(path))
            o.Write(New Byte(127) {})
            o.Write(Encoding.ASCII.GetBytes("DICM"))
            Dim syntax As Byte() = Encoding.ASCII.GetBytes("1.2.840.10008.1.2" & If(explicitVR, ".1", "") & ChrW(0))
            o.Write(CUShort(2)) : o.Write(CUShort(&H10)) : o.Write(Encoding.ASCII.GetBytes("UI")) : o.Write(CUShort(syntax.Length)) : o.Write(syntax)
            Element(o, &H8, &H20, "20261215", vr("DA"))
            Element(o, &H10, &H10, name, vr("PN"))
            Element(o, &H28, &H4, photometric, vr("CS"))
            If planar >= 0 Then Element(o, &H28, &H6, BitConverter.GetBytes(CUShort(planar)), vr("US"))
            Element(o, &H28, &H10, BitConverter.GetBytes(CUShort(rows)), vr("US"))
            Element(o, &H28, &H11, BitConverter.GetBytes(CUShort(columns)), vr("US"))
            Element(o, &H28, &H100, BitConverter.GetBytes(CUShort(bits)), vr("US"))
            If window IsNot Nothing Then
                For i As Integer = 0 To 3
                    Element(o, &H28, CUShort(&H1050 + i), window(i), vr("DS"))
                Next
            End If
            For i As Integer = 1 To privateElements
                Element(o, &H9, CUShort(&H1000 + i), "AB", vr("LO"))
            Next
            Element(o, &H7FE0, &H10, pixels, vr("OB"))
        End Using
    End Sub

    Private Sub Element(ByVal o As BinaryWriter, ByVal group As UShort, ByVal number As UShort, ByVal value As String, ByVal vr As String)
        If value.Length Mod 2 = 1 Then value &= " "
        Element(o, group, number, Encoding.ASCII.GetBytes(value), vr)
    End Sub

    ''' <summary>One element; vr Nothing writes it in implicit VR.</summary>
    Private Sub Element(ByVal o As BinaryWriter, ByVal group As UShort, ByVal number As UShort, ByVal value As Byte(), ByVal vr As String)
        o.Write(group) : o.Write(number)
        If vr Is Nothing Then
            o.Write(CUInt(value.Length))
        ElseIf vr = "OB" Then
            o.Write(Encoding.ASCII.GetBytes(vr)) : o.Write(CUShort(0)) : o.Write(CUInt(value.Length))
        Else
            o.Write(Encoding.ASCII.GetBytes(vr)) : o.Write(CUShort(value.Length))
        End If
        o.Write(value)
    End Sub

End Module
