' Stands in for DirListBox of the VB6 compatibility library, which is not to be had here:
' the current folder's ancestors from the root down, then its subfolders, indented by depth.
Public Class DirListBox
    Inherits ListBox

    Private ReadOnly folders As New List(Of String)
    Private current As String = ""

    Public Event Change As EventHandler

    Public Property Path As String
        Get
            Return current
        End Get
        Set(ByVal value As String)
            Dim subfolders As String() = IO.Directory.GetDirectories(value)
            Array.Sort(subfolders, StringComparer.OrdinalIgnoreCase)
            Dim folder As IO.DirectoryInfo = New IO.DirectoryInfo(value)
            folders.Clear()
            Do While folder IsNot Nothing
                folders.Insert(0, folder.FullName)
                folder = folder.Parent
            Loop
            Dim depth As Integer = folders.Count
            current = folders(depth - 1)
            folders.AddRange(subfolders)
            Items.Clear()
            For i As Integer = 0 To folders.Count - 1
                Dim name As String = IO.Path.GetFileName(folders(i))
                If name = "" Then name = folders(i)
                Items.Add(New String(" "c, 2 * Math.Min(i, depth)) & name)
            Next
            SelectedIndex = depth - 1
            RaiseEvent Change(Me, EventArgs.Empty)
        End Set
    End Property

    ' A double-click on an entry makes that folder the Path.
    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        If SelectedIndex >= 0 Then Path = folders(SelectedIndex)
        MyBase.OnDoubleClick(e)
    End Sub
End Class
