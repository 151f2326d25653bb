Imports Xunit

' The start: the built program, started with no argument, finds the registered install.
Public Class StartTests

    Private Function StartAndWaitForLog(ByVal Expected As String) As String
        Dim Updater As String = NewUpdater()
        Dim Running As Process = StartUpdater(Updater, "")
        Try
            Dim Deadline As Date = Now.AddSeconds(30)
            Do Until ReadLog(Updater).Contains(Expected) Or Now > Deadline Or Running.HasExited
                Threading.Thread.Sleep(200)
            Loop
            Return ReadLog(Updater)
        Finally
            If Not Running.HasExited Then Running.Kill()
        End Try
    End Function

    <Fact>
    Public Sub FindsTheInstallOfTheUninstallEntry()
        Dim Root As String = NewInstall("SOFTWARE\" & UninstallKey)
        Dim Expected As String = "FullPath : " & Root & "\bin\debug\eTDS2012_C.exe"
        Assert.Contains(Expected, StartAndWaitForLog(Expected))
    End Sub

    <Fact>
    Public Sub FallsBackToTheWow6432NodeEntry()
        Dim Root As String = NewInstall("SOFTWARE\Wow6432Node\" & UninstallKey)
        Dim Expected As String = "FullPath : " & Root & "\bin\debug\eTDS2012_C.exe"
        Assert.Contains(Expected, StartAndWaitForLog(Expected))
    End Sub

End Class
