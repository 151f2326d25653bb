' Stand-in for the VB6 compatibility library's DirListBox, which is not to be had here:
' a ListBox of the folders under Path, with the members that frmBrowse uses.
Imports System.IO

Public Class DirListBox
    Inherits ListBox

    ''' <summary>The entry that leads to the parent folder.</summary>
    Public Const ParentEntry As String = ".."

    Private _Path As String = ""

    Public Event Change As EventHandler

    Public Sub New()
        Sorted = True
    End Sub

    ''' <summary>
    ''' The folder shown. Setting it lists the parent entry and the folders under it, then
    ''' raises Change.
    ''' </summary>
    Public Property Path() As String
        Get
            Return _Path
        End Get
        Set(ByVal Value As String)
            _Path = Value
            Items.Clear()
            Items.Add(ParentEntry)
            For Each Folder As DirectoryInfo In New DirectoryInfo(Value).GetDirectories()
                Items.Add(Folder.Name)
            Next
            RaiseEvent Change(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Opens the entry double-clicked. Names are joined with "\" as the Windows control does;
    ''' the parent of a root stays the root.
    ''' </summary>
    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        MyBase.OnDoubleClick(e)
        If SelectedItem Is Nothing Then Exit Sub
        Dim Folder As String = _Path.TrimEnd("\"c, "/"c)
        If CStr(SelectedItem) = ParentEntry Then
            Dim Cut As Integer = Folder.LastIndexOfAny(New Char() {"\"c, "/"c})
            If Cut >= 0 Then Path = Folder.Substring(0, Cut + 1)
        Else
            Path = Folder & "\" & CStr(SelectedItem)
        End If
    End Sub

End Class
