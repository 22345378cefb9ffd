Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit

' Drives Form1 as the program joins it: its settings in the registry, the lists, the mouse on p.
' Form1_Closed ends the process, so no test closes a form.
Public Class Form1Tests

    ''' <summary>
    ''' Each call makes a fresh, empty folder under the temp directory with a random name, so tests
    ''' never see each other's files; the full path is returned.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    ''' <summary>
    ''' Writes a blank bitmap of the given size, always PNG-encoded whatever the extension, so c.gif
    ''' and a.jpg below also hold PNG data.
    ''' </summary>
    Private Shared Sub Picture(ByVal file As String, ByVal width As Integer, ByVal height As Integer)
        Using image As New Bitmap(width, height)
            image.Save(file, ImageFormat.Png)
        End Using
    End Sub

    ' Saves the settings that Form1_Load reads, then starts the form.
    Private Shared Function Start(ByVal folder As String, ByVal output As String, ByVal preview As String,
                                  Optional ByVal format As String = "Jpg", Optional ByVal drive As String = "/") As Form1
        ' CreateSubKey opens the key if it already exists, so values left by an earlier test are
        ' overwritten.
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\SpeeDoCrop")
        ' As StartShowsTheSavedSettings checks, "of" holds the output folder shown in Text1, "if"
        ' the encoding shown in c3, and "folder" the folder of both lists; "p" as "y" checks
        ' CheckBox1 (preview).
        key.SetValue("of", output)
        key.SetValue("if", format)
        key.SetValue("drive", drive)
        key.SetValue("folder", folder)
        key.SetValue("p", preview)
        ' Closed before the form is made, so Load reads the values just written.
        key.Close()
        Dim form As New Form1()
        ' Show raises Load, where the settings are read.
        form.Show()
        Return form
    End Function

    Private Shared Sub Mouse(ByVal form As Form1, ByVal action As String, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        ' Control's protected OnMouseDown, OnMouseMove or OnMouseUp is reached by reflection;
        ' Invoke dispatches virtually, so p raises its mouse event to Form1's handlers as a real
        ' mouse would, with one click and no wheel delta.
        GetType(Control).GetMethod("OnMouse" & action, BindingFlags.Instance Or BindingFlags.NonPublic) _
            .Invoke(form.p, New Object() {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub

    ' Drags from (10, 10) to (110, 60) in view pixels.
    Private Shared Sub Drag(ByVal form As Form1)
        ' The drag spans 100 by 50 view pixels; expectations such as 200 by 100 for an 890 by 300
        ' picture shown at 445 by 150 are this doubled.
        Mouse(form, "Down", MouseButtons.Left, 10, 10)
        Mouse(form, "Move", MouseButtons.Left, 110, 60)
        Mouse(form, "Up", MouseButtons.Left, 110, 60)
    End Sub

    ' Runs action, closing each message box that it shows, and counts them.
    Private Shared Function MessagesDuring(ByVal action As Action) As Integer
        ' Captured by the Tick lambda, so its increments are seen when the count is returned.
        Dim shown As Integer = 0
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing in the message loop a
        ' modal message box runs while action is blocked.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' Copied to an array because closing a form removes it from OpenForms during the
                ' loop; any open form other than Form1 is taken for a message box.
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If Not TypeOf open Is Form1 Then
                        open.Close()
                        shown += 1
                    End If
                Next
            End Sub
        timer.Start()
        action()
        ' Disposing stops the timer, so nothing is closed after action returns.
        timer.Dispose()
        Return shown
    End Function

    <Fact>
    Public Sub StartWithoutSettingsWritesTheDefaults()
        ' False means no exception when the key is already absent, leaving Form1 with no settings
        ' at all.
        Registry.CurrentUser.DeleteSubKeyTree("Software\SpeeDoCrop", False)
        Dim form As New Form1()
        form.Show()
        ' Load is expected to have written the defaults back: no output folder, Jpg, the first
        ' logical drive, the Pictures folder and preview on.
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\SpeeDoCrop")
        Assert.Equal("", key.GetValue("of"))
        Assert.Equal("Jpg", key.GetValue("if"))
        Assert.Equal(Environment.GetLogicalDrives()(0), key.GetValue("drive"))
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures), key.GetValue("folder"))
        Assert.Equal("y", key.GetValue("p"))
        Assert.Equal("Jpg", form.c3.Text)
        Assert.True(form.CheckBox1.Checked)
    End Sub

    <Fact>
    Public Sub StartShowsTheSavedSettings()
        Dim folder As String = NewFolder()
        Dim output As String = NewFolder()
        ' An empty preview value is expected to leave CheckBox1 unchecked.
        Dim form As Form1 = Start(folder, output, "", "Png")
        Assert.Equal(output, form.Text1.Text)
        Assert.Equal("Png", form.c3.Text)
        ' Both lists are expected on the saved folder.
        Assert.Equal(folder, form.DirListBox1.Path)
        Assert.Equal(folder, form.FileListBox1.Path)
        Assert.False(form.CheckBox1.Checked)
    End Sub

    <Fact>
    Public Sub ListsBrowseDrivesFoldersAndPictures()
        Dim folder As String = NewFolder()
        Picture(Path.Combine(folder, "c.gif"), 10, 10)
        Picture(Path.Combine(folder, "B.PNG"), 10, 10)
        Picture(Path.Combine(folder, "a.jpg"), 10, 10)
        File.WriteAllText(Path.Combine(folder, "notes.txt"), "")
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        Picture(Path.Combine(folder, "sub", "d.bmp"), 10, 10)
        ' The unknown saved drive is expected to leave the folder list empty.
        Dim form As Form1 = Start("", "", "y", drive:="no such drive")
        Assert.Equal(0, form.DirListBox1.Items.Count)

        ' Setting Drive selects the entry and raises SelectedIndexChanged; the form is expected to
        ' move DirListBox1 to that drive's root and FileListBox1 with it.
        form.DriveListBox1.Drive = Environment.GetLogicalDrives()(0)
        Assert.Equal(Environment.GetLogicalDrives()(0), form.DirListBox1.Path)
        Assert.Equal(form.DirListBox1.Path, form.FileListBox1.Path)

        form.DirListBox1.Path = folder
        ' notes.txt and the folder sub are left out, and the order ignores case (a.jpg, B.PNG,
        ' c.gif), as the stub's OrdinalIgnoreCase sort gives.
        Assert.Equal({"a.jpg", "B.PNG", "c.gif"}, form.FileListBox1.Items.Cast(Of String)())

        ' DirListBox lists ancestors first and subfolders after, so the last entry is sub, the
        ' only subfolder.
        form.DirListBox1.SelectedIndex = form.DirListBox1.Items.Count - 1
        ' OnDoubleClick is protected; invoking Control's method by reflection reaches DirListBox's
        ' override, which makes the selected entry the Path.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic) _
            .Invoke(form.DirListBox1, New Object() {EventArgs.Empty})
        Assert.Equal(Path.Combine(folder, "sub"), form.DirListBox1.Path)
        Assert.Equal({"d.bmp"}, form.FileListBox1.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub ChosenPictureFitsTheView()
        Dim folder As String = NewFolder()
        Picture(Path.Combine(folder, "a.png"), 890, 300)
        Picture(Path.Combine(folder, "b.png"), 600, 600)
        Dim form As Form1 = Start(folder, "", "y")
        form.FileListBox1.SetSelected(0, True)
        ' Both sizes keep the picture's shape: 890 by 300 is halved to 445 by 150, and the 600
        ' square is shown 333 square.
        Assert.Equal(New Size(445, 150), form.p.Size)
        form.FileListBox1.SetSelected(1, True)
        Assert.Equal(New Size(333, 333), form.p.Size)
    End Sub

    <Fact>
    Public Sub DragSavesTheCropAndMovesOn()
        Dim folder As String = NewFolder()
        Dim output As String = NewFolder()
        Picture(Path.Combine(folder, "a.png"), 890, 300)
        Picture(Path.Combine(folder, "b.png"), 300, 200)
        Picture(Path.Combine(folder, "c.png"), 300, 200)
        Dim form As Form1 = Start(folder, output, "")
        form.FileListBox1.SetSelected(0, True)
        Drag(form)
        ' With preview off the drag saves at once, JPEG-encoded from the saved Jpg setting and
        ' named with _cropped.
        Using saved As Image = Image.FromFile(Path.Combine(output, "a_cropped.jpg"))
            Assert.Equal(New Size(200, 100), saved.Size)
            Assert.Equal(ImageFormat.Jpeg, saved.RawFormat)
        End Using
        ' Saving moves the selection on to the next file.
        Assert.Equal(1, form.FileListBox1.SelectedIndex)

        ' A right click goes back; a second crop of the same file takes the next free name.
        Mouse(form, "Up", MouseButtons.Right, 0, 0)
        Assert.Equal(0, form.FileListBox1.SelectedIndex)
        Drag(form)
        ' a_cropped.jpg already exists, so the second crop of a.png takes a_cropped0.jpg.
        Assert.True(File.Exists(Path.Combine(output, "a_cropped0.jpg")))

        ' A plain click saves nothing and moves on.
        Mouse(form, "Down", MouseButtons.Left, 5, 5)
        Mouse(form, "Up", MouseButtons.Left, 5, 5)
        ' The selection has run 0, saved to 1, back to 0, saved to 1, and with this click to 2,
        ' which is c.png.
        Assert.Equal(2, form.FileListBox1.SelectedIndex)
        ' Only the two crops of a.png are there.
        Assert.Equal(2, Directory.GetFiles(output).Length)

        ' With no output folder the crop is saved beside the source, encoded as c3 says.
        form.c3.Text = "Png"
        form.Button5.PerformClick()
        Drag(form)
        Using saved As Image = Image.FromFile(Path.Combine(folder, "c_cropped.png"))
            ' c.png is 300 by 200, and the 100 by 50 drag is saved unscaled.
            Assert.Equal(New Size(100, 50), saved.Size)
            Assert.Equal(ImageFormat.Png, saved.RawFormat)
        End Using

        ' A save that fails is shown.
        form.Text1.Text = Path.Combine(output, "gone")
        ' Text1 now names a folder that does not exist, so the save fails and exactly one message
        ' box is expected.
        Assert.Equal(1, MessagesDuring(Sub() Drag(form)))
    End Sub

    <Fact>
    Public Sub PreviewSaveWritesTheCropAndMovesOn()
        Dim folder As String = NewFolder()
        Dim output As String = NewFolder()
        Picture(Path.Combine(folder, "a.png"), 890, 300)
        Picture(Path.Combine(folder, "b.png"), 300, 200)
        Dim form As Form1 = Start(folder, output, "y")
        form.FileListBox1.SetSelected(0, True)
        Drag(form)
        ' With preview on, the drag only puts the 200 by 100 crop into p and shows Button3;
        ' nothing is written yet.
        Assert.Equal(New Size(200, 100), form.p.Image.Size)
        Assert.True(form.Button3.Visible)
        Assert.Empty(Directory.GetFiles(output))

        ' Button3 writes the previewed crop, then the form moves on to b.png, shown whole at 300
        ' by 200.
        form.Button3.PerformClick()
        Using saved As Image = Image.FromFile(Path.Combine(output, "a_cropped.jpg"))
            Assert.Equal(New Size(200, 100), saved.Size)
        End Using
        Assert.Equal(1, form.FileListBox1.SelectedIndex)
        Assert.Equal(New Size(300, 200), form.p.Image.Size)

        ' A save that fails is shown.
        Drag(form)
        form.Text1.Text = Path.Combine(output, "gone")
        ' The failed write is expected to be reported by a single message box.
        Assert.Equal(1, MessagesDuring(Sub() form.Button3.PerformClick()))
    End Sub

    <Fact>
    Public Sub ReselectOnTheLastFileShowsTheWholePictureAgain()
        Dim folder As String = NewFolder()
        Picture(Path.Combine(folder, "a.png"), 600, 600)
        Dim form As Form1 = Start(folder, "", "y")
        form.FileListBox1.SetSelected(0, True)
        ' A square crop larger than the view is previewed at the view's height.
        Mouse(form, "Down", MouseButtons.Left, 10, 10)
        ' The drag covers 310 by 310 of the 333-pixel view of the 600 square picture.
        Mouse(form, "Move", MouseButtons.Left, 320, 320)
        Mouse(form, "Up", MouseButtons.Left, 320, 320)
        Assert.Equal(New Size(333, 333), form.p.Size)
        Assert.True(form.Button4.Visible)

        ' Button4 drops the preview: p gets the full 600 by 600 picture back at 333 square, is
        ' enabled again, and no _cropped file is written beside the source.
        form.Button4.PerformClick()
        Assert.Equal(New Size(600, 600), form.p.Image.Size)
        Assert.Equal(New Size(333, 333), form.p.Size)
        Assert.True(form.p.Enabled)
        Assert.Empty(Directory.GetFiles(folder, "*_cropped*"))
    End Sub

    <Fact>
    Public Sub HomePageAndAssociationLinkOpenTheirPages()
        Dim folder As String = NewFolder()
        Dim opened As String = Path.Combine(folder, "opened")
        Dim explorer As String = Path.Combine(folder, "explorer.exe")
        File.WriteAllText(explorer, "#!/bin/sh" & vbLf & "echo ""$*"" >> " & opened & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & explorer).WaitForExit()
        ' Prepending the folder to the ":"-separated PATH makes any launch of explorer.exe found
        ' through PATH run the script.
        Environment.SetEnvironmentVariable("PATH", folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim form As Form1 = Start(folder, "", "y")

        form.Button2.PerformClick()
        ' OnLinkClicked is protected, so reflection raises LinkClicked for the first link as a
        ' real click would.
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic) _
            .Invoke(form.LinkLabel1, New Object() {New LinkLabelLinkClickedEventArgs(form.LinkLabel1.Links(0))})
        ' Started processes run on their own, so this waits up to 100 tries of 100 ms, ten seconds
        ' in all, for both lines.
        For i As Integer = 1 To 100
            If File.Exists(opened) AndAlso File.ReadAllLines(opened).Length = 2 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Dim pages As String() = File.ReadAllLines(opened)
        ' Each page must have been passed to the script as an argument.
        Assert.Contains("http://www.garmevio.example", pages)
        Assert.Contains("http://www.bralatro.example", pages)
    End Sub
End Class
