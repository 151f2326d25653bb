' Finds the installed client application, waits for it to exit and then opens Frm_LiveUpdate to
' apply updates. When a command-line argument is passed, parameterstring becomes non-empty and the
' form runs unattended: it logs through WriteDataToFile instead of showing message boxes, and
' frmMain_Load calls Command2_Click itself. The install path comes from the registry Uninstall
' entry. If that fails, a scan of each drive's Program Files (x86) folder supplies the path and
' jumps back to the wait. FullPath, EXEName, parameterstring and the Global paths are shared
' values that must be set before Frm_LiveUpdate is shown.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports System.IO

Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Result of both registry functions. It keeps its value between calls and is returned as it
    ''' stands when the key cannot be opened.
    ''' </summary>
    Public sAns As String
    ''' <summary>
    ''' Root key picked from the Hive argument on each call. A Hive that matches no Case leaves the
    ''' earlier root, or Nothing on the first call.
    ''' </summary>
    Public objParent As RegistryKey
    Dim source As String
    Dim destination As String
    Dim WindowsDir As String
    Dim HoursOffGMT As Integer
    Dim TotalDirList() As String
    Dim CurrentDir As Integer
    Dim IconCount As Integer
    Dim FilesFound As Integer
    Dim StopSearch As Boolean
    ''' <summary>
    ''' Set once the drive scan finds the default folder. On the jump back it skips the registry
    ''' lookup and stops any further scan from jumping again.
    ''' </summary>
    Public DefaultPathFound As Boolean = False

    Private Sub cmdBrows_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrows.Click
        My.Forms.frmBrowse.ShowDialog()
    End Sub
    '------------------------------------------------------------------
    '------------------------------------------------------------------
    Public Function RegValue(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String, ByVal Value As Object, Optional ByRef ErrInfo As String = "") As String
        Dim objRegKey As RegistryKey

        Select Case Hive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                objParent = Registry.ClassesRoot
            Case Microsoft.Win32.RegistryHive.CurrentConfig
                objParent = Registry.CurrentConfig
            Case Microsoft.Win32.RegistryHive.CurrentUser
                objParent = Registry.CurrentUser
            Case Microsoft.Win32.RegistryHive.DynData
                objParent = Registry.DynData
            Case Microsoft.Win32.RegistryHive.LocalMachine
                objParent = Registry.LocalMachine
            Case Microsoft.Win32.RegistryHive.PerformanceData
                objParent = Registry.PerformanceData
            Case Microsoft.Win32.RegistryHive.Users
                objParent = Registry.Users
        End Select

        Try
            ' GetValueNames runs before the Nothing test, so a missing key throws here. A key with
            ' no values throws at subkey(0). Either failure reaches the Catch and sets ErrInfo.
            ' The value read is the first one listed, and Value is its default.
            objRegKey = objParent.OpenSubKey(Key)
            Dim subkey As String() = objRegKey.GetValueNames()
            If objRegKey Is Nothing = False Then
                sAns = objRegKey.GetValue(subkey(0), Value)
                objRegKey.Close()
            End If
        Catch ex As Exception
            ErrInfo = ex.Message
        Finally
            ' Under VB string comparison a Nothing sAns equals "", so a lookup that finds nothing
            ' and raises no error still reports a message.
            If ErrInfo = "" And sAns = "" Then
                ErrInfo = "No value found for requested registry key"
            End If
        End Try
        Return sAns
    End Function
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Try
            ' The sync service is uninstalled from the executable's folder;
            ' "C:\P\bin\debug\eTDS2012_C.exe" gives "C:\P\bin\debug".
            UnInstallSyncronizationService(IO.Path.GetDirectoryName(FullPath))

            If Len(Trim(FullPath)) = 0 Then
                If parameterstring = "" Then
                    MsgBox("Invalid Path", MsgBoxStyle.Critical)
                Else
                    WriteDataToFile("Invalid Path : " & FullPath)
                End If

                Exit Sub
            End If
            If parameterstring = "" Then
                Select Case GlobalVersionType
                    Case VersionType.eTdsFinalAccounts, VersionType.eVatFinalAccounts, VersionType.eTdsFinalAccountsInvV11
                        ' Removing EXEName leaves the folder with its trailing "\", for example
                        ' "C:\P\bin\debug\". Dir returns "" when the database file is not in the
                        ' ValrelixeData folder under it.
                        If Dir(Trim(Replace(FullPath, EXEName, "", 1, -1, CompareMethod.Text)) & "ValrelixeData\Etds2012_Client.mdb") = "" Then
                            If parameterstring = "" Then MsgBox("Selected path is not correct." & vbNewLine & "Please reselect path to click on browse button.", MsgBoxStyle.Critical)
                            Command2.Enabled = False
                            Exit Sub
                        End If

                End Select
            End If

            ' The form is hidden and its buttons disabled while the update runs, so Command2
            ' cannot be started a second time.
            Visible = False
            Command2.Enabled = False
            Me.cmdBrows.Enabled = False
            Dim BkPath, SourcePath As String
            BkPath = Trim(Replace(FullPath, EXEName, "", 1, -1, CompareMethod.Text))
            BkPath = Trim(Replace(BkPath, NewExeName, "", 1, -1, CompareMethod.Text))
            SourcePath = Trim(My.Application.Info.DirectoryPath) & "\Updates\"

            ' For FullPath "C:\P\bin\debug\eTDS2012_C.exe", this gives
            ' "C:\P\bin\debug\ValrelixeData\".
            GlobalDataBasePath = Trim(Replace(FullPath, EXEName, "", 1, -1, CompareMethod.Text)) & "ValrelixeData\"
            ' Splitting on "\bin" keeps the install root: "C:\P\bin\debug\" gives arrlist(0) =
            ' "C:\P". The Binary comparison is case-sensitive, so a "\Bin" folder leaves the whole
            ' string.
            Dim arrlist() As String = Split(Trim(Replace(FullPath, EXEName, "", 1, -1, CompareMethod.Text)), "\bin", , CompareMethod.Binary)
            GlobalDestinationPath = Trim(Replace(arrlist(0), NewExeName, "", 1, -1, CompareMethod.Text))
            GlobalSourcePath = Trim(My.Application.Info.DirectoryPath) & "\Updates\VerUpdate"
            WriteDataToFile("Frm_LiveUpdate_ShowDialog()")
            ' ShowDialog blocks until the update form closes, so cmdBrows is re-enabled
            ' afterwards. In unattended mode Show returns at once.
            If (parameterstring = "") Then
                Frm_LiveUpdate.ShowDialog()
            Else
                Frm_LiveUpdate.Show()
            End If

            Me.cmdBrows.Enabled = True
        Catch ex As Exception
            If parameterstring = "" Then
                MsgBox(ex.Message)
            Else
                WriteDataToFile(ex.Message)
            End If
        End Try
    End Sub
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Frm_LiveUpdate.deleteProcess()
        Text1.Text = ""
        Dim args() As String = Nothing
        ' Reads all arguments passed to the app
        Try
            args = Environment.GetCommandLineArgs()
        Catch ex As Exception

        End Try
        ' args(0) is the program itself, so a length above 1 means an argument was passed.
        If args.Length > 1 Then
            parameterstring = args(1)

            ' An argument without "\bin\debug" is replaced by the startup path cut just after
            ' "\debug": "C:\X\bin\Debug\sub" becomes "C:\X\bin\Debug".
            If parameterstring.ToLower().Contains("\bin\debug") = False Then
                parameterstring = Application.StartupPath()
                parameterstring = parameterstring.Substring(0, parameterstring.ToLower.IndexOf("\debug") + 6)
            End If
        End If
        WriteDataToFile("parameterstring : " & parameterstring)
repeat:
        If parameterstring <> "" Then

            Dim p As Process
            ' The load waits until every eTDS2012 and eTDS2012_C process has exited, checking
            ' every 10 seconds. This runs on the UI thread, so the form does not respond
            ' meanwhile.
            For Each p In System.Diagnostics.Process.GetProcesses()
                ' A process that ends during the scan makes ProcessName throw under Mono; it is
                ' skipped.
                Try
                If p.ProcessName = "eTDS2012" Then
                    Do Until p.HasExited
                        System.Threading.Thread.Sleep(10000)
                    Loop
                End If

                If p.ProcessName = "eTDS2012_C" Then
                    Do Until p.HasExited
                        System.Threading.Thread.Sleep(10000)
                    Loop
                End If
                Catch ex As Exception
                End Try

            Next

        End If

        Try

            ' The version type is forced to 0, so the product and executable names below are
            ' always set.
            GlobalVersionType = 0

            If GlobalVersionType = 0 Then
                ProductName1 = "Valrelix's eTDS Returns"
                EXEName = "eTDS2012_C.exe"
                NewExeName = "eTDS2012_C.exe"
            End If

            Command2.Enabled = True
            If DefaultPathFound = False Then

                Try
                    FullPath = RegValueNew(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{08AAA9D4-1C22-4D62-BAC7-F53A587DD8A5}", "InstallLocation")

                    If FullPath = "" Or FullPath Is Nothing Then
                        ' The Wow6432Node copy of the Uninstall key is tried when the first lookup
                        ' returns nothing. That is where 32-bit installs are registered on 64-bit
                        ' Windows.
                        FullPath = RegValueNew(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall\{08AAA9D4-1C22-4D62-BAC7-F53A587DD8A5}", "InstallLocation")
                    End If

                Catch ex As Exception
                    WriteDataToFile(ex.Message)
                End Try
            End If

            ' InstallLocation is a folder, so the executable's relative path is appended. The
            ' Replace removes the doubled separator when the folder ends in "\". For example,
            ' "C:\P\" becomes "C:\P\bin\debug\eTDS2012_C.exe". An empty one stays empty. A Nothing
            ' FullPath throws here and goes to the outer Catch.
            If FullPath <> "" And FullPath.ToLower().Contains("\bin\debug") = False Then
                ' A path from the drive scan already holds "\bin\Debug", so it skips this append
                ' on the jump back.
                WriteDataToFile("FullPath : " & FullPath)
                FullPath += "\bin\debug\eTDS2012_C.exe"
                FullPath = FullPath.Replace("\\", "\")
                WriteDataToFile("FullPath Application.StartupPath : " + FullPath)
            End If
            WriteDataToFile("FullPath : " & FullPath)
            ' The folder keeps its trailing separator: "C:\P\bin\debug\eTDS2012_C.exe" gives
            ' "C:\P\bin\debug\". A path with no "\" gives pos -1 and an empty folder.
            Dim pos As Integer = FullPath.LastIndexOf("\")
            Dim destinationpath As String = FullPath.Substring(0, pos + 1)
            WriteDataToFile("DestinationPath :" & destinationpath)
            WriteDataToFile("FullPath :" & FullPath)
            If parameterstring = "" Then
                If Trim(FullPath) <> "" Then
                    Text1.Text = "The current version of " & Trim(ProductName1) & " Found in = " & FullPath
                Else
                    Text1.Text = "Could not locate the current version of " & Trim(ProductName1) & " " & 2024 & " on the system. Use manual method to update."
                End If
            Else
                WriteDataToFile("frmMain_Load_Command2_Click")
                ' In unattended mode the update starts without user input. Passing Nothing for the
                ' event data is enough because Command2_Click does not read it.
                Command2_Click(Command2, Nothing)

            End If

            Me.Cursor = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
            If parameterstring = "" Then
                MsgBox(ex.Message & " : Unable to Locate path. Please browse manually.", MsgBoxStyle.Information)
            Else
                WriteDataToFile(ex.Message)
            End If
        End Try
        ' Text1 is cleared at load and only filled in interactive mode, when the lookup threw no
        ' exception. An exception therefore leaves it empty and starts the drive scan.
        If Text1.Text.Trim = "" Then
            Dim drv As DriveInfo() = DriveInfo.GetDrives
            For Each d As DriveInfo In drv
                ' Path.Combine joins the drive root, such as "D:\", with the fixed relative
                ' folder.
                Dim DefaultPath As String = Path.Combine(d.RootDirectory.ToString, "Program Files (x86)\Valrelix\eTDSReturns_Client\bin\Debug")
                If DefaultPathFound = False And Directory.Exists(DefaultPath) Then
                    DefaultPathFound = True
                    FullPath = DefaultPath & "\" & EXEName
                    If parameterstring <> "" Then
                        ' parameterstring is replaced only when it was already non-empty, so an
                        ' interactive run stays interactive after the jump.
                        parameterstring = DefaultPath
                    End If
                    ' Jumps back to wait for the application again with the drive path.
                    ' DefaultPathFound is already True, so the registry lookup is skipped and this
                    ' jump can happen at most once.
                    GoTo repeat
                End If
            Next
        End If
    End Sub

    Public Function RegValueNew(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String, ByVal slocation As String, Optional ByRef ErrInfo As String = "") As String
        Dim objRegKey As RegistryKey

        Select Case Hive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                objParent = Registry.ClassesRoot
            Case Microsoft.Win32.RegistryHive.CurrentConfig
                objParent = Registry.CurrentConfig
            Case Microsoft.Win32.RegistryHive.CurrentUser
                objParent = Registry.CurrentUser
            Case Microsoft.Win32.RegistryHive.DynData
                objParent = Registry.DynData
            Case Microsoft.Win32.RegistryHive.LocalMachine
                objParent = Registry.LocalMachine
            Case Microsoft.Win32.RegistryHive.PerformanceData
                objParent = Registry.PerformanceData
            Case Microsoft.Win32.RegistryHive.Users
                objParent = Registry.Users
        End Select

        Try

            ' Unlike RegValue, this reads a named value with "" as its default, and only after
            ' confirming that the key exists. A missing key therefore raises no error and leaves
            ' sAns unchanged.
            objRegKey = objParent.OpenSubKey(Key)
            If objRegKey Is Nothing = False Then
                ' Under Option Strict Off the value's Object result is converted to String
                ' implicitly.
                sAns = objRegKey.GetValue(slocation, "")
                objRegKey.Close()
            End If
        Catch ex As Exception
            ErrInfo = ex.Message
        Finally
            If ErrInfo = "" And sAns = "" Then
                ErrInfo = "No value found for requested registry key"
            End If
        End Try
        Return sAns
    End Function

    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    End Sub
    Public Sub UnInstallSyncronizationService(ByVal sourcePath As String)
        Try
            ' The uninstaller is started with "-uninstall" and is not waited for. Any failure to
            ' start it is ignored, so the update goes ahead either way.
            If File.Exists(sourcePath & "\eTDS2021SyncService.exe") Then
                Dim processInfo As New System.Diagnostics.ProcessStartInfo
                processInfo.FileName = sourcePath & "\eTDS2021SyncService.exe"
                processInfo.Arguments = "-uninstall"
                System.Diagnostics.Process.Start(processInfo)
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
