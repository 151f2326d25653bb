Imports System.IO
Imports Xunit

' The browse dialog, frmBrowse, as cmdBrows_Click opens it: the user opens a folder and presses OK.
Public Class BrowseTests
    Implements IDisposable

    Private Browse As frmBrowse

    Public Sub New()
        ' What frmMain_Load sets before the user can press Browse.
        ProductName1 = "Valrelix's eTDS Returns"
        EXEName = "eTDS2012_C.exe"
        NewExeName = "eTDS2012_C.exe"
        FullPath = ""
        ' A refusal then goes to the log, not to a message box that waits for a click.
        parameterstring = "unattended"
        Browse = My.Forms.frmBrowse
        Browse.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Browse.Close()
        parameterstring = ""
    End Sub

    Private Sub ChooseFolder(ByVal Folder As String)
        Browse.DirList.Path = Folder
        Browse.cmdOK.PerformClick()
    End Sub

    <Fact>
    Public Sub AnInstallFolderBecomesTheUpdatedProgram()
        Dim Folder As String = NewInstall("SOFTWARE\" & UninstallKey) & "\bin\debug"
        ChooseFolder(Folder)

        Assert.Equal(Folder & "\eTDS2012_C.exe", FullPath)
        Assert.EndsWith(" Found in = " & FullPath, My.Forms.frmMain.Text1.Text)
        Assert.True(My.Forms.frmMain.Command2.Enabled)
    End Sub

    <Fact>
    Public Sub AFolderOutsideBinDebugOrWithoutTheProgramIsRefused()
        Dim Root As String = NewInstall("SOFTWARE\" & UninstallKey)
        File.WriteAllText(Root & "\bin\eTDS2012_C.exe", "old")
        File.Delete(Root & "\bin\debug\eTDS2012_C.exe")
        Dim LogFile As String = Path.Combine(Application.StartupPath, "ServicePack_LogFile.txt")
        File.Delete(LogFile)

        ChooseFolder(Root & "\bin")
        ChooseFolder(Root & "\bin\debug")

        Assert.Equal("", FullPath)
        Assert.Equal(2, Split(File.ReadAllText(LogFile), "Selected Path is not correct.").Length - 1)
    End Sub

End Class
