Option Strict Off
Option Explicit On
Imports System.IO
Friend Class Frm_LiveUpdate
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Ends every running process of the program being updated, so that its files can be
	''' replaced. Each one ended is logged. GetProcessesByName skips a process that ends during
	''' the search, where reading ProcessName would throw under Mono.
	''' </summary>
	Public Sub deleteProcess()
		For Each ProgramName As String In New String() {"eTDS2012", "eTDS2012_C"}
			For Each p As Process In System.Diagnostics.Process.GetProcessesByName(ProgramName)
				Try
					p.Kill()
					WriteDataToFile("Process ended : " & ProgramName)
				Catch ex As Exception
					WriteDataToFile(ex.Message)
				End Try
			Next
		Next
	End Sub

	Private Sub Frm_LiveUpdate_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Shown
		Try
			' Every file under GlobalSourcePath goes to the same relative place under
			' GlobalDestinationPath, overwriting what is there.
			For Each SourceFile As String In Directory.GetFiles(GlobalSourcePath, "*", SearchOption.AllDirectories)
				Dim DestinationFile As String = GlobalDestinationPath & SourceFile.Substring(GlobalSourcePath.Length)
				Me.lblStatus.Text = "Updating " & DestinationFile
				Me.lblStatus.Refresh()
				Directory.CreateDirectory(Path.GetDirectoryName(DestinationFile))
				File.Copy(SourceFile, DestinationFile, True)
				WriteDataToFile("Copied : " & SourceFile & " To " & DestinationFile)
			Next
			If parameterstring = "" Then
				MsgBox("The update is complete.", MsgBoxStyle.Information)
			Else
				WriteDataToFile("The update is complete.")
			End If
		Catch ex As Exception
			If parameterstring = "" Then
				MsgBox(ex.Message)
			Else
				WriteDataToFile(ex.Message)
			End If
		End Try
		' The main window was hidden for the update and nothing shows it again.
		Environment.Exit(0)
	End Sub

End Class
