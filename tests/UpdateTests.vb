Imports System.IO
Imports Xunit

' The update: Frm_LiveUpdate, reached as frmMain reaches it.
Public Class UpdateTests

    <Fact>
    Public Sub UnattendedRunCopiesThePayloadAndEnds()
        ' NewInstall writes "old" into Root\bin\debug\eTDS2012_C.exe.
        Dim Root As String = NewInstall("SOFTWARE\" & UninstallKey)
        Dim Updater As String = NewUpdater()
        ' The payload is Updates\VerUpdate under the updater folder, with a nested Reports folder
        ' so that subfolders are copied too.
        Directory.CreateDirectory(Path.Combine(Updater, "Updates", "VerUpdate", "bin", "debug", "Reports"))
        File.WriteAllText(Path.Combine(Updater, "Updates", "VerUpdate", "bin", "debug", "eTDS2012_C.exe"), "new")
        File.WriteAllText(Path.Combine(Updater, "Updates", "VerUpdate", "bin", "debug", "Reports", "Form16.rpt"), "report")

        ' A quoted argument makes the run unattended, so the outcome goes to the log instead of a
        ' message box; True means the program exited within a minute, and the log is the failure
        ' message.
        Assert.True(RunUpdater(Updater, """" & Root & "\bin\debug"""), ReadLog(Updater))

        ' Relative paths are kept: Updates\VerUpdate\bin\debug\eTDS2012_C.exe lands in
        ' Root\bin\debug\eTDS2012_C.exe.
        Assert.Equal("new", File.ReadAllText(Path.Combine(Root, "bin", "debug", "eTDS2012_C.exe")))
        Assert.Equal("report", File.ReadAllText(Path.Combine(Root, "bin", "debug", "Reports", "Form16.rpt")))
        Assert.Contains("The update is complete.", ReadLog(Updater))
    End Sub

    <Fact>
    Public Sub UnattendedRunLogsAMissingPayloadAndEnds()
        Dim Root As String = NewInstall("SOFTWARE\" & UninstallKey)
        ' No Updates folder is created, so the source folder is missing.
        Dim Updater As String = NewUpdater()

        Assert.True(RunUpdater(Updater, """" & Root & "\bin\debug"""), ReadLog(Updater))

        Dim LogText As String = ReadLog(Updater)
        ' The logged error message quotes the missing source folder.
        Assert.Contains(Path.Combine(Updater, "Updates", "VerUpdate") & "'", LogText)
        Assert.DoesNotContain("The update is complete.", LogText)
        ' Nothing was copied, so the installed program still reads "old".
        Assert.Equal("old", File.ReadAllText(Path.Combine(Root, "bin", "debug", "eTDS2012_C.exe")))
    End Sub

    <Fact>
    Public Sub UpdateWithNoInstallFoundKeepsTheWindow()
        RemoveUninstallEntries()
        ' In the test runner the form's load takes the unattended branch, which logs what it
        ' does not find.
        Dim Main As frmMain = My.Forms.frmMain
        Main.Show()
        Try
            ' After the click the form is still visible, so it was not hidden for an update.
            Main.Command2.PerformClick()
            Assert.True(Main.Visible)
        Finally
            Main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DeleteProcessEndsTheProgramBeingUpdated()
        ' The copy runs under the name eTDS2012_C, one of the names deleteProcess searches for,
        ' and the argument keeps it running for 60 seconds.
        Dim Program As String = Path.Combine(NewFolder(), "eTDS2012_C")
        File.Copy("/bin/sleep", Program)
        ' The log is deleted first so that only this run's lines are checked.
        File.Delete(Path.Combine(Application.StartupPath, "ServicePack_LogFile.txt"))
        Dim Running As Process = Process.Start(Program, "60")
        Try
            ' Gives the process time to start before it is searched for by name.
            Threading.Thread.Sleep(500)
            My.Forms.Frm_LiveUpdate.deleteProcess()
            ' Ending within 10 seconds, well before its 60, shows that it was killed.
            Assert.True(Running.WaitForExit(10000))
            Assert.Contains("Process ended : eTDS2012_C", ReadLog(Application.StartupPath))
        Finally
            ' Ends the process if deleteProcess did not.
            If Not Running.HasExited Then Running.Kill()
        End Try
    End Sub

End Class
