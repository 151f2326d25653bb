Imports System.IO
Imports Microsoft.Win32
Imports Xunit

' The start: the built program finds the registered install, else the default folder on a drive.
Public Class StartTests

    ''' <summary>
    ''' Starts a fresh copy of the built program and polls its log every 200 ms until Expected
    ''' appears, the program exits, or 30 seconds pass; the log is returned whichever ends the wait,
    ''' so a failed assert still shows what was written.
    ''' </summary>
    Private Function StartAndWaitForLog(ByVal Expected As String, Optional ByVal Arguments As String = "") As String
        Dim Updater As String = NewUpdater()
        Dim Running As Process = StartUpdater(Updater, Arguments)
        Try
            Dim Deadline As Date = Now.AddSeconds(30)
            ' An early exit ends the wait at once instead of running out the 30 seconds.
            Do Until ReadLog(Updater).Contains(Expected) Or Now > Deadline Or Running.HasExited
                Threading.Thread.Sleep(200)
            Loop
            ' Read again after the loop so the result also holds anything written since the last
            ' check.
            Return ReadLog(Updater)
        Finally
            ' A program still running, for example one waiting on a window, is ended so it cannot
            ' outlive the test.
            If Not Running.HasExited Then Running.Kill()
        End Try
    End Function

    <Fact>
    Public Sub FindsTheInstallOfTheUninstallEntry()
        ' NewInstall removes both uninstall entries first, then registers Root under the native
        ' key only.
        Dim Root As String = NewInstall("SOFTWARE\" & UninstallKey)
        Dim Expected As String = "FullPath : " & Root & "\bin\debug\eTDS2012_C.exe"
        Assert.Contains(Expected, StartAndWaitForLog(Expected))
    End Sub

    <Fact>
    Public Sub FallsBackToTheWow6432NodeEntry()
        ' Only the Wow6432Node entry exists here, so the path found can only come from it.
        Dim Root As String = NewInstall("SOFTWARE\Wow6432Node\" & UninstallKey)
        Dim Expected As String = "FullPath : " & Root & "\bin\debug\eTDS2012_C.exe"
        Assert.Contains(Expected, StartAndWaitForLog(Expected))
    End Sub

    <Fact>
    Public Sub AnEntryWithoutInstallLocationFindsNothing()
        ' The key exists but its InstallLocation is empty.
        RemoveUninstallEntries()
        Using Key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\" & UninstallKey)
            Key.SetValue("InstallLocation", "")
        End Using
        Dim LogText As String = StartAndWaitForLog("DestinationPath :")
        Assert.Contains("DestinationPath :", LogText)
        ' The DestinationPath line is written, but no program path appears anywhere in the log.
        Assert.DoesNotContain("eTDS2012_C.exe", LogText)
    End Sub

    <Fact>
    Public Sub FallsBackToTheDefaultFolderOnADrive()
        RemoveUninstallEntries()
        ' Created is True only when this test makes the folder, so a folder that was already there
        ' is never deleted.
        Dim Created As Boolean = Not Directory.Exists("/Program Files (x86)")
        Directory.CreateDirectory("/Program Files (x86)/Valrelix/eTDSReturns_Client/bin/Debug")
        Try
            ' Unattended, as nothing found at the start is then logged, not shown in a message box.
            Dim Expected As String = "FullPath : /Program Files (x86)\Valrelix\eTDSReturns_Client\bin\Debug\eTDS2012_C.exe"
            ' The expected path keeps the leading "/" followed by "\" separators, as the program
            ' writes it.
            Assert.Contains(Expected, StartAndWaitForLog(Expected, "unattended"))
        Finally
            If Created Then Directory.Delete("/Program Files (x86)", True)
        End Try
    End Sub

End Class
