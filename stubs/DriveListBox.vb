' Stand-in for the VB6 compatibility library's DriveListBox, which is not to be had here:
' a ComboBox of this machine's drives, with the one member that frmBrowse uses.
Imports System.IO

Public Class DriveListBox
    Inherits ComboBox

    Public Sub New()
        DropDownStyle = ComboBoxStyle.DropDownList
        For Each d As DriveInfo In DriveInfo.GetDrives()
            Items.Add(d.Name)
        Next
    End Sub

    ''' <summary>
    ''' The selected drive. Setting it selects the first entry that starts with the value
    ''' (case-insensitive), e.g. "c:" selects "C:\"; a value that matches none changes nothing.
    ''' </summary>
    Public Property Drive() As String
        Get
            Return CStr(SelectedItem)
        End Get
        Set(ByVal Value As String)
            For Each Item As String In Items
                If Value <> "" AndAlso Item.StartsWith(Value, StringComparison.OrdinalIgnoreCase) Then
                    SelectedItem = Item
                    Exit For
                End If
            Next
        End Set
    End Property

End Class
