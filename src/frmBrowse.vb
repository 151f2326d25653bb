' Lets the user browse drives and folders to pick the folder holding the program's executable, and
' sets the shared FullPath from the choice. Choosing a drive updates the folder list, which
' updates the path text box. OK checks the path before writing FullPath and enabling Command2 on
' frmMain.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmBrowse
	Inherits System.Windows.Forms.Form
	
	Private Sub cmdCancle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancle.Click
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		On Error Resume Next
		Dim Path As String
		If Trim(Me.txtPath.Text) = "" Then
			Path = ""
		Else
			' A trailing backslash is added so file names can be appended directly, e.g. "C:\App"
			' becomes "C:\App\".
			If Microsoft.VisualBasic.Right(Trim(Me.txtPath.Text), 1) = "\" Then
				Path = Trim(Me.txtPath.Text)
			Else
				Path = Trim(Me.txtPath.Text) & "\"
			End If
		End If
        
		' Rejects paths whose end does not match InstallationFolder (case-insensitive), or where
		' CheckPath returns False for both EXEName and NewExeName.
		If Trim(UCase(VB.Right(Path, Len(InstallationFolder)))) <> Trim(UCase(InstallationFolder)) Or (CheckPath(Path, EXEName) = False And CheckPath(Path, NewExeName) = False) Then
            ' An empty parameterstring shows a message box; otherwise the message goes to
            ' WriteDataToFile.
            If parameterstring = "" Then
                MsgBox("Selected Path is not correct.", MsgBoxStyle.OkOnly)
            Else
                WriteDataToFile("Selected Path is not correct.")
            End If
			
			Exit Sub
		End If
		
		If Len(Trim(Path)) = 0 Or (CheckPath(Path, EXEName) = False And CheckPath(Path, NewExeName) = False) Then
            If parameterstring = "" Then
                MsgBox("Selected Path is not correct.", MsgBoxStyle.OkOnly)
            Else
                WriteDataToFile("Selected Path is not correct.")
            End If
			Exit Sub
		End If
		
		' Prefers EXEName and falls back to NewExeName when CheckPath fails for it.
		FullPath = Path & EXEName
		
		If CheckPath(Path, EXEName) = False Then
			FullPath = Path & NewExeName
		End If
		
        My.Forms.frmMain.Text1.Text = "The current version of " & Trim(ProductName1) & " 2020 Found in = " & FullPath
        My.Forms.frmMain.Text1.Refresh()
        My.Forms.frmMain.Command2.Enabled = True
		Me.Close()
		
	End Sub
	
	Private Sub DirList_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DirList.Change
		On Error Resume Next
		Me.txtPath.Text = Me.DirList.Path
	End Sub
	
	''' <summary>
	''' Changing the drive moves the folder list, whose Change event then fills txtPath.
	''' </summary>
	Private Sub Drive_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Drive.SelectedIndexChanged
		On Error Resume Next
		Me.DirList.Path = Me.Drive.Drive
	End Sub

	Private Sub frmBrowse_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        Me.Text = Trim(ProductName1) & " " & 2024 & " Path"

        If IsDbNull(FullPath) Or Trim(FullPath) = "" Then
            Exit Sub
        Else
            ' Takes the text up to and including the first colon, e.g. "D:\App\x.exe" gives "D:".
            Me.Drive.Drive = VB.Left(Trim(FullPath), InStr(Trim(FullPath), ":"))
        End If

        If UCase(VB.Right(Trim(FullPath), Len(Trim(EXEName)))) = UCase(EXEName) Then
            ' Cuts FullPath just before the first match of the executable name, keeping the folder
            ' with its backslash.
            Me.DirList.Path = VB.Left(Trim(FullPath), InStr(Trim(UCase(FullPath)), UCase(EXEName)) - 1)
        Else
            Me.DirList.Path = VB.Left(Trim(FullPath), InStr(Trim(UCase(FullPath)), UCase(NewExeName)) - 1)
        End If

    End Sub
	
End Class
