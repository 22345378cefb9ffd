' Stands in for FileListBox of the VB6 compatibility library, which is not to be had here:
' the files in Path whose names match Pattern, sorted by name.
Public Class FileListBox
    Inherits ListBox

    Private current As String = ""

    ' Wildcards separated by ";", matched without regard to case, as on Windows.
    Public Property Pattern As String = "*.*"

    Public Property Path As String
        Get
            Return current
        End Get
        Set(ByVal value As String)
            Dim names As New List(Of String)
            For Each file As String In IO.Directory.GetFiles(value)
                Dim name As String = IO.Path.GetFileName(file)
                For Each wildcard As String In Pattern.Split(";"c)
                    If LCase(name) Like LCase(wildcard) Then
                        names.Add(name)
                        Exit For
                    End If
                Next
            Next
            names.Sort(StringComparer.OrdinalIgnoreCase)
            current = value
            Items.Clear()
            Items.AddRange(names.ToArray())
        End Set
    End Property

    ' The selected file's name, without its folder.
    Public ReadOnly Property FileName As String
        Get
            Return CStr(SelectedItem)
        End Get
    End Property

    ' Raises SelectedIndexChanged on every call, also when the index is already selected, as
    ' ListBox does on Windows; Mono's stays silent then.
    Public Shadows Sub SetSelected(ByVal index As Integer, ByVal value As Boolean)
        Dim same As Boolean = index = SelectedIndex
        MyBase.SetSelected(index, value)
        If same Then OnSelectedIndexChanged(EventArgs.Empty)
    End Sub
End Class
