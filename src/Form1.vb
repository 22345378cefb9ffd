' Lets a user browse to an image folder, drag a rectangle over a scaled view of each picture, and
' write that region of the full-size file as a new image before moving on to the next file. The
' drive, directory and file lists pass paths to each other through their change handlers.
' Selecting a file loads it into p and sets factor, the ratio of view pixels to source pixels. The
' mouse handlers share cropX, cropY, cropWidth, cropHeight and factor: MouseDown records a start
' point, MouseMove draws and measures the rectangle, and MouseUp converts it to source pixels and
' either saves at once or shows a preview that Button3 saves or Button4 discards. Settings are
' read from the current user's registry on load and written back on close.
Imports Microsoft.Win32
Imports System.IO


Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Variables
    Dim cropX As Integer
    Dim cropY As Integer
    ''' <summary>
    ''' Gives the selection size in source pixels, set by MouseMove; zero means no pending
    ''' selection, and MouseUp only crops when both values exceed 1.
    ''' </summary>
    Dim cropWidth As Integer
    Dim cropHeight As Integer
    Dim curdir As String
    ''' <summary>
    ''' Holds the top-left corner of the drawn rectangle in view pixels, normalised by MouseMove so
    ''' it never lies right of or below the end point.
    ''' </summary>
    Dim viewCropX As Integer
    Dim viewCropY As Integer
    ''' <summary>
    ''' Rebuilt on each left MouseDown from the three public settings below, so changes to them take
    ''' effect from the next drag.
    ''' </summary>
    Public cropPen As Pen
    Public cropPenSize As Integer = 1
    Public cropDashStyle As System.Drawing.Drawing2D.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Public cropPenColor As Color = Color.Beige
    ''' <summary>
    ''' Equals the view size divided by the source size for the loaded file; 1 means unscaled, and
    ''' dividing view pixels by it gives source pixels.
    ''' </summary>
    Private factor As Double
    Public c As Cursors

    Private Sub DriveListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DriveListBox1.SelectedIndexChanged
        'Handles the changing of the drive
        Try
            ' Setting the directory path runs the handler below through the directory list's
            ' Change event, which carries the new path on to the file list.
            DirListBox1.Path = DriveListBox1.Drive
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SpeeDoCrop")
            DriveListBox1.Refresh()
        End Try
    End Sub


    Private Sub DirListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DirListBox1.DoubleClick, DirListBox1.Change
        'Handles the changing of directories
        Try

            ' curdir is the fallback output folder used when Text1 is empty, so it follows every
            ' directory change.
            FileListBox1.Path = DirListBox1.Path
            curdir = DirListBox1.Path

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SpeeDoCrop")
            DriveListBox1.Refresh()

        End Try
    End Sub


    ''' <summary>
    ''' Loads the chosen file and fits it into at most 445 by 330-odd view pixels (445 by 333) while
    ''' keeping the aspect ratio, then records the scale in factor for the mouse handlers. For
    ''' example, an 890 by 200 image takes the first branch, giving factor 0.5 and a view of 445 by
    ''' 100.
    ''' </summary>
    Private Sub FileListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileListBox1.SelectedIndexChanged
        Dim mheight As Integer 'It can also change width
        Try
            ' Reset so that a file needing no scaling keeps factor 1 rather than the previous
            ' file's value.
            factor = 1
            'Brings picture fulfil to the pbox
            Dim maxWidth As Integer = 445 'sets max width
            Dim maxHeight As Integer = 333 'sets max height
            Dim image As Bitmap = New Bitmap(IO.Path.Combine(FileListBox1.Path, FileListBox1.FileName))
            Dim mwidth As Integer 'It can als change height

            If image.Width > maxWidth And image.Height < maxHeight Then
                factor = maxWidth / image.Width
                mwidth = maxWidth
                mheight = image.Height * factor
            ElseIf image.Width < maxWidth And image.Height > maxHeight Then
                factor = maxHeight / image.Height
                mheight = maxHeight
                mwidth = image.Width * factor
            ElseIf image.Width > maxWidth And image.Height > maxHeight Then
                ' When both sides are too large, the side that is longer is fitted first; 1000 by
                ' 1000 goes to the height branch, giving factor 0.333 and 333 by 333.
                If image.Width > image.Height Then
                    factor = maxWidth / image.Width
                    mwidth = maxWidth
                    mheight = factor * image.Height
                ElseIf image.Width <= image.Height Then
                    factor = maxHeight / image.Height
                    mheight = maxHeight
                    mwidth = image.Width * factor
                End If
            Else
                mwidth = image.Width
                mheight = image.Height
            End If

            ' Handles sizes the branches leave too large. 445 by 500 falls to the Else branch
            ' because its width is exactly at the limit, and 1000 by 900 gets a height of 400 from
            ' the width branch; both shrink in 1% steps, with factor kept in step, until they fit.
            Do While mwidth > maxWidth Or mheight > maxHeight
                mwidth = mwidth * 0.99
                mheight = mheight * 0.99
                factor = factor * 0.99
            Loop
            p.Width = mwidth
            p.Height = mheight
            ' The previous bitmap, which may be a preview crop, is released before the new one
            ' replaces it.
            If p.Image IsNot Nothing Then p.Image.Dispose()
            p.Image = image

            GC.Collect()

        Catch ex As Exception
            ' A file that cannot be decoded fails at the Bitmap constructor, before p is touched,
            ' so the previous picture stays in view.
            MsgBox("Format not supported", MsgBoxStyle.OkOnly, "SpeeDoCrop")
        End Try
    End Sub

    ''' <summary>
    ''' Only the left button starts a selection, since MouseUp uses the right button to step back.
    ''' The start point stays in view pixels until MouseUp.
    ''' </summary>
    Private Sub p_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles p.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                cropX = e.X
                cropY = e.Y
                cropPen = New Pen(cropPenColor, cropPenSize)
                cropPen.DashStyle = cropDashStyle
                Me.Cursor = System.Windows.Forms.Cursors.Cross
            End If
            GC.Collect()
            ' Refresh clears any rectangle left over from the last drag.
            p.Refresh()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Finishes a drag. The right button steps back one file. The left button turns the view
    ''' rectangle into source pixels, then either crops and saves straight away or, when CheckBox1
    ''' is checked, shows the crop and waits for Button3 or Button4. A release after no drag larger
    ''' than one source pixel each way crops nothing and just advances.
    ''' </summary>
    Private Sub p_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles p.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' At the first file the index becomes -1, which throws an argument error that the
                ' catch keeps quiet.
                FileListBox1.SetSelected(FileListBox1.SelectedIndex - 1, True)
                Exit Sub
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default
            cropX = viewCropX
            cropY = viewCropY
            ' viewCropX and viewCropY hold the normalised top-left corner in view pixels; dividing by factor
            ' turns them into source pixels. With factor 0.5, a view point at x 100 becomes source
            ' x 200.
            cropX = cropX / factor
            cropY = cropY / factor
            ' The file is read again at full size, because p holds only the scaled view; the True
            ' argument asks for embedded colour correction.
            Dim image As Bitmap = New Bitmap(IO.Path.Combine(FileListBox1.Path, FileListBox1.FileName), True)
            If cropWidth > 1 And cropHeight > 1 Then
                If CheckBox1.Checked = False Then
                    'Draws with cropped proportions
                    Dim rect As Rectangle
                    rect = New Rectangle(cropX, cropY, cropWidth, cropHeight)
                    Dim st As Bitmap = New Bitmap(image, image.Width, image.Height)
                    Dim crp As Bitmap = New Bitmap(cropWidth, cropHeight)
                    Dim g As Graphics = Graphics.FromImage(crp)
                    ' Copies the source rectangle to the origin of a bitmap of the same size, so
                    ' the crop keeps source resolution. A view rectangle at 50,40 of 100 by 60
                    ' with factor 0.5 copies source 100,80 of 200 by 120.
                    g.DrawImage(st, 0, 0, rect, GraphicsUnit.Pixel)
                    'Saves depending to the format selected in c3 combobox
                    Dim fileName As String = FileListBox1.FileName.Substring(FileListBox1.FileName.LastIndexOf("\") + 1)
                    fileName = fileName.Substring(0, fileName.LastIndexOf("."))
                    Dim path As String
                    If Text1.Text = "" Then
                        path = curdir
                    Else
                        path = Text1.Text
                    End If
                    Dim file As String = IO.Path.Combine(path, fileName & "_cropped" & "." & c3.Text.ToLower)
                    Dim fi As IO.FileInfo = New IO.FileInfo(file)
                    Dim c As Integer = 0
                    ' Names already in use are skipped by counting up: with Png chosen and
                    ' photo_cropped.png present, the next try is photo_cropped0.png, then
                    ' photo_cropped1.png.
                    Do While fi.Exists = True
                        file = IO.Path.Combine(path, fileName & "_cropped" & c.ToString & "." & c3.Text.ToLower)
                        fi = New IO.FileInfo(file)
                        c = c + 1
                    Loop
                    ' The format is chosen by exact match on c3's text; any other text writes no
                    ' file, though the next file is still selected.
                    If c3.Text = "Jpg" Then
                        crp.Save(file, System.Drawing.Imaging.ImageFormat.Jpeg)
                    End If
                    If c3.Text = "Bmp" Then
                        crp.Save(file, System.Drawing.Imaging.ImageFormat.Bmp)
                    End If
                    If c3.Text = "Gif" Then
                        crp.Save(file, System.Drawing.Imaging.ImageFormat.Gif)
                    End If
                    If c3.Text = "Tiff" Then
                        crp.Save(file, System.Drawing.Imaging.ImageFormat.Tiff)
                    End If
                    If c3.Text = "Png" Then
                        crp.Save(file, System.Drawing.Imaging.ImageFormat.Png)
                    End If
                    If c3.Text = "Emf" Then
                        crp.Save(file, System.Drawing.Imaging.ImageFormat.Emf)
                    End If
                    If c3.Text = "Wmf" Then
                        crp.Save(file, System.Drawing.Imaging.ImageFormat.Wmf)
                    End If
                    g.Dispose()
                    crp.Dispose()
                    st.Dispose()
                Else
                    'Diplays preview
                    Button3.Visible = True
                    Button4.Visible = True
                    Dim rect As Rectangle
                    rect = New Rectangle(cropX, cropY, cropWidth, cropHeight)
                    Dim st As Bitmap = New Bitmap(image, image.Width, image.Height)
                    Dim crp As Bitmap = New Bitmap(cropWidth, cropHeight)
                    Dim g As Graphics = Graphics.FromImage(crp)
                    g.DrawImage(st, 0, 0, rect, GraphicsUnit.Pixel)
                    g.Dispose()
                    st.Dispose()


                    'Resizes picture to fulfil the pbox

                    Dim maxWidth As Integer = 445 'sets max width
                    Dim maxHeight As Integer = 333 'sets max height
                    Dim mwidth As Integer 'It can als change height
                    Dim mheight As Integer 'It can also change width
                    Dim previewFactor As Double

                    ' This uses the same fitting as a loaded file, but previewFactor only sizes p;
                    ' factor keeps the loaded file's scale.
                    If crp.Width > maxWidth And crp.Height < maxHeight Then
                        previewFactor = maxWidth / crp.Width
                        mwidth = maxWidth
                        mheight = crp.Height * previewFactor
                    ElseIf crp.Width < maxWidth And crp.Height > maxHeight Then
                        previewFactor = maxHeight / crp.Height
                        mheight = maxHeight
                        mwidth = crp.Width * previewFactor
                    ElseIf crp.Width > maxWidth And crp.Height > maxHeight Then
                        If crp.Width > crp.Height Then
                            previewFactor = maxWidth / crp.Width
                            mwidth = maxWidth
                            mheight = previewFactor * crp.Height
                        ElseIf crp.Width <= crp.Height Then
                            previewFactor = maxHeight / crp.Height
                            mheight = maxHeight
                            mwidth = crp.Width * previewFactor
                        End If
                    Else
                        mwidth = crp.Width
                        mheight = crp.Height
                    End If

                    Do While mwidth > maxWidth Or mheight > maxHeight
                        mwidth = mwidth * 0.99
                        mheight = mheight * 0.99
                    Loop
                    p.Width = mwidth
                    p.Height = mheight
                    If p.Image IsNot Nothing Then p.Image.Dispose()
                    ' p now holds crp, which is released when the next file is loaded.
                    p.Image = crp
                    ' Disabling p and the lists blocks new drags and file changes until Button3 or
                    ' Button4 turns them back on.
                    p.Enabled = False
                    DriveListBox1.Enabled = False
                    DirListBox1.Enabled = False
                    FileListBox1.Enabled = False
                    image.Dispose()
                    GC.Collect()
                    ' Leaving here skips the step to the next file, which Button3 takes after
                    ' saving.
                    Exit Sub
                End If
                ' Clearing the size makes a later plain click count as a skip rather than
                ' repeating this crop.
                cropWidth = 0
                cropHeight = 0
            End If
            image.Dispose()
            GC.Collect()
            ' Moves to the next file after a save or a skip. At the last file this throws and the
            ' catch only refreshes. Argument errors, as from that step or a click with no file chosen,
            ' stay quiet; other failures, such as a save that fails, are shown.
            FileListBox1.SetSelected(FileListBox1.SelectedIndex + 1, True)
        Catch ex As Exception
            If Not TypeOf ex Is ArgumentException Then MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SpeeDoCrop")
            p.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Redraws the selection while the left button is held. p.Refresh wipes the previous outline
    ''' before the new one is drawn straight onto p with CreateGraphics, so the outline never
    ''' becomes part of the image.
    ''' </summary>
    Private Sub p_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles p.MouseMove
        Try
            If p.Image Is Nothing Then Exit Sub
            If e.Button = Windows.Forms.MouseButtons.Left Then
                p.Refresh()
                Dim ex As Integer = e.X
                Dim ey As Integer = e.Y
                ' Each move starts again from the MouseDown point; a pointer left of or above it
                ' is swapped in so the size stays positive. For example, a start of 200,150 and a
                ' pointer at 120,180 give a top-left of 120,150 and a size of 80 by 30.
                viewCropX = cropX
                viewCropY = cropY
                Dim c As Integer
                If ex < viewCropX Then
                    c = viewCropX
                    viewCropX = ex
                    ex = c
                End If
                If ey < viewCropY Then
                    c = viewCropY
                    viewCropY = ey
                    ey = c
                End If
                ' Keeps the rectangle inside p; an end beyond the right or bottom edge is drawn
                ' back to 5 pixels inside it.
                If viewCropX < 0 Then viewCropX = 0
                If ex > p.Width Then ex = p.Width - 5
                If viewCropY < 0 Then viewCropY = 0
                If ey > p.Height Then ey = p.Height - 5
                cropWidth = ex - viewCropX
                cropHeight = ey - viewCropY
                Using g As Graphics = p.CreateGraphics
                    g.DrawRectangle(cropPen, viewCropX, viewCropY, cropWidth, cropHeight)
                End Using
                ' Converted to source pixels only after drawing: 100 view pixels at factor 0.5
                ' become 200, rounded to an integer.
                cropWidth = cropWidth / factor
                cropHeight = cropHeight / factor
            End If
            GC.Collect()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Tests write access by creating and then deleting a probe file before the folder becomes the
    ''' output folder; if that fails, Text1 keeps its old value.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            'Selects the folder the images are saved to
            folder.ShowDialog()
            If folder.SelectedPath <> "" Then
                Dim fs As FileStream

                Try
                    fs = File.Create(folder.SelectedPath & "\\vic.vic")
                Catch ex As Exception
                    MsgBox("Write access to selected folder is denied. Please select another one.", MsgBoxStyle.OkOnly, "SpeeDoCrop")
                    Exit Sub
                End Try
                fs.Close()
                File.Delete(folder.SelectedPath & "\\vic.vic")
                Text1.Text = folder.SelectedPath
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Opens a web page through the shell, and any failure is ignored.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            Shell("explorer.exe http://www.bralatro.example", AppWinStyle.MinimizedFocus)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as the link label, for another page.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Shell("explorer.exe http://www.garmevio.example", AppWinStyle.MinimizedFocus)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the output folder, format, drive, folder and preview choice under the names
    ''' Form1_Load reads, with "p" set to "y" for preview and empty otherwise. If the key cannot be
    ''' opened for writing, nothing is saved. End then stops the whole program.
    ''' </summary>
    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Try
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\SpeeDoCrop", True)
            key.SetValue("of", Text1.Text)
            key.SetValue("if", c3.Text)
            key.SetValue("drive", DriveListBox1.Drive)
            key.SetValue("folder", DirListBox1.Path)
            If CheckBox1.Checked = True Then
                key.SetValue("p", "y")
            Else
                key.SetValue("p", "")
            End If
            key.Close()
        Catch ex As Exception

        End Try
        End
    End Sub

    ''' <summary>
    ''' Restores the settings saved on close. On first run it creates the key with defaults: no
    ''' output folder, Jpg, the first logical drive, the user's pictures folder and preview on.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\SpeeDoCrop")
            If key Is Nothing Then
                ' The subkey is created under SOFTWARE opened for writing, then reopened writable
                ' to set the defaults, and that reopened key is what gets read below.
                key = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
                key.CreateSubKey("SpeeDoCrop")
                key = Registry.CurrentUser.OpenSubKey("Software\SpeeDoCrop", True)
                key.SetValue("of", "")
                key.SetValue("if", "Jpg")
                key.SetValue("drive", Environment.GetLogicalDrives()(0))
                key.SetValue("folder", Environment.GetFolderPath(Environment.SpecialFolder.MyPictures))
                key.SetValue("p", "y")
            End If


            Text1.Text = key.GetValue("of", "")
            c3.Text = key.GetValue("if", "Jpg")
            ' Drive and folder are set in their own Try blocks, so a saved drive or folder that no
            ' longer exists keeps the list's default while the remaining settings still load.
            Try
                DriveListBox1.Drive = key.GetValue("drive", "")
            Catch ex As Exception

            End Try
            Try
                DirListBox1.Path = key.GetValue("folder", "")
            Catch ex As Exception

            End Try
            If key.GetValue("p", "") = "" Then
                CheckBox1.Checked = False
            Else
                CheckBox1.Checked = True
            End If
            key.Close()


        Catch ex As Exception

        End Try
        ' factor would otherwise be 0, its Double default; setting it to 1 keeps the divisions in
        ' the mouse handlers finite before any file is chosen.
        factor = 1
    End Sub

    ''' <summary>
    ''' Saves the previewed crop. Because p holds only the crop, the file is reloaded and cut again
    ''' using the source rectangle that MouseUp left in cropX, cropY, cropWidth and cropHeight. The
    ''' result is then named and written by the same rules as the direct save.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Try
            Button3.Visible = False
            Button4.Visible = False
            DriveListBox1.Enabled = True
            DirListBox1.Enabled = True
            FileListBox1.Enabled = True
            p.Enabled = True

            Dim image As Bitmap = New Bitmap(IO.Path.Combine(FileListBox1.Path, FileListBox1.FileName))

            Dim rect As Rectangle
            rect = New Rectangle(cropX, cropY, cropWidth, cropHeight)
            Dim st As Bitmap = New Bitmap(image, image.Width, image.Height)
            Dim crp As Bitmap = New Bitmap(cropWidth, cropHeight)
            Dim g As Graphics = Graphics.FromImage(crp)
            g.DrawImage(st, 0, 0, rect, GraphicsUnit.Pixel)
            'Saves depending to the format selected in c3 combobox
            Dim fileName As String = FileListBox1.FileName.Substring(FileListBox1.FileName.LastIndexOf("\") + 1)
            fileName = fileName.Substring(0, fileName.LastIndexOf("."))
            Dim path As String
            If Text1.Text = "" Then
                path = curdir
            Else
                path = Text1.Text
            End If
            Dim file As String = IO.Path.Combine(path, fileName & "_cropped" & "." & c3.Text.ToLower)
            Dim fi As IO.FileInfo = New IO.FileInfo(file)
            Dim c As Integer = 0
            Do While fi.Exists = True
                file = IO.Path.Combine(path, fileName & "_cropped" & c.ToString & "." & c3.Text.ToLower)
                fi = New IO.FileInfo(file)
                c = c + 1
            Loop
            If c3.Text = "Jpg" Then
                crp.Save(file, System.Drawing.Imaging.ImageFormat.Jpeg)
            End If
            If c3.Text = "Bmp" Then
                crp.Save(file, System.Drawing.Imaging.ImageFormat.Bmp)
            End If
            If c3.Text = "Gif" Then
                crp.Save(file, System.Drawing.Imaging.ImageFormat.Gif)
            End If
            If c3.Text = "Tiff" Then
                crp.Save(file, System.Drawing.Imaging.ImageFormat.Tiff)
            End If
            If c3.Text = "Png" Then
                crp.Save(file, System.Drawing.Imaging.ImageFormat.Png)
            End If
            If c3.Text = "Emf" Then
                crp.Save(file, System.Drawing.Imaging.ImageFormat.Emf)
            End If
            If c3.Text = "Wmf" Then
                crp.Save(file, System.Drawing.Imaging.ImageFormat.Wmf)
            End If
            g.Dispose()
            crp.Dispose()
            st.Dispose()
            ' Clearing the size ends the pending selection before the next file is selected.
            cropWidth = 0
            cropHeight = 0
            image.Dispose()
            GC.Collect()
            FileListBox1.SetSelected(FileListBox1.SelectedIndex + 1, True)
        Catch ex As Exception
            ' Any failure here, including stepping past the last file, selects the first file
            ' again. Other failures than that step, such as a failed save, are shown first.
            If Not TypeOf ex Is ArgumentOutOfRangeException Then MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SpeeDoCrop")
            FileListBox1.SetSelected(0, True)
        End Try
    End Sub

    ''' <summary>
    ''' Discards the preview. Selecting the next file and then the previous one reloads the current
    ''' file into p, which still holds the crop. At the last file the forward step throws, and the
    ''' catch selects the current index again instead.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Button3.Visible = False
        Button4.Visible = False
        DriveListBox1.Enabled = True
        DirListBox1.Enabled = True
        FileListBox1.Enabled = True
        p.Enabled = True
        cropWidth = 0
        cropHeight = 0
        Try
            FileListBox1.SetSelected(FileListBox1.SelectedIndex + 1, True)
            FileListBox1.SetSelected(FileListBox1.SelectedIndex - 1, True)
        Catch ex As Exception
            FileListBox1.SetSelected(FileListBox1.SelectedIndex, True)
        End Try

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Clearing the output folder sends later saves to curdir, the folder being browsed.
        Text1.Text = ""
    End Sub
End Class
