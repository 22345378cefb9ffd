' Stands in for DriveListBox of the VB6 compatibility library, which is not to be had here:
' a drop-down list of the machine's drives.
Public Class DriveListBox
    Inherits ComboBox

    Public Sub New()
        DropDownStyle = ComboBoxStyle.DropDownList
        Items.AddRange(Environment.GetLogicalDrives())
    End Sub

    ' Selecting another drive raises SelectedIndexChanged.
    Public Property Drive As String
        Get
            Return CStr(SelectedItem)
        End Get
        Set(ByVal value As String)
            Dim index As Integer = Items.IndexOf(value)
            If index < 0 Then Throw New IO.DriveNotFoundException("Drive not found: " & value)
            SelectedIndex = index
        End Set
    End Property
End Class
