Imports System.IO
Imports Microsoft.Win32
Imports Xunit

' The forms share one display and the module's values, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module TestSupport

    Public Const UninstallKey As String = "Microsoft\Windows\CurrentVersion\Uninstall\{08AAA9D4-1C22-4D62-BAC7-F53A587DD8A5}"

    Public Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>
    ''' An install, Root\bin\debug\eTDS2012_C.exe, registered under RegistryKeyPath alone.
    ''' </summary>
    Public Function NewInstall(ByVal RegistryKeyPath As String) As String
        Dim Root As String = NewFolder()
        Directory.CreateDirectory(Root & "\bin\debug")
        File.WriteAllText(Root & "\bin\debug\eTDS2012_C.exe", "old")
        RemoveUninstallEntries()
        ' Mono writes a key to its files when the key is closed.
        Using Key As RegistryKey = Registry.LocalMachine.CreateSubKey(RegistryKeyPath)
            Key.SetValue("InstallLocation", Root)
        End Using
        Return Root
    End Function

    ''' <summary>
    ''' No uninstall entry, native or under Wow6432Node.
    ''' </summary>
    Public Sub RemoveUninstallEntries()
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\" & UninstallKey, False)
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Wow6432Node\" & UninstallKey, False)
    End Sub

    ''' <summary>
    ''' A copy of the built program (src/bin/CONFIG/net48) in a folder of its own.
    ''' </summary>
    Public Function NewUpdater() As String
        Dim TestFolder As String = Path.GetDirectoryName(GetType(TestSupport).Assembly.Location)
        Dim Built As String = Path.Combine(TestFolder, "..", "..", "..", "..", "src", "bin", New DirectoryInfo(TestFolder).Parent.Name, "net48")
        Dim Folder As String = NewFolder()
        For Each BuiltFile As String In Directory.GetFiles(Built)
            File.Copy(BuiltFile, Path.Combine(Folder, Path.GetFileName(BuiltFile)))
        Next
        Return Folder
    End Function

    Public Function StartUpdater(ByVal Folder As String, ByVal Arguments As String) As Process
        Dim Info As New ProcessStartInfo(Path.Combine(Folder, "eTDSServicePackClient.exe"), Arguments)
        Info.UseShellExecute = False
        Return Process.Start(Info)
    End Function

    ''' <summary>
    ''' Runs the program to its end, at most a minute; True when it ended by itself.
    ''' </summary>
    Public Function RunUpdater(ByVal Folder As String, ByVal Arguments As String) As Boolean
        Dim Running As Process = StartUpdater(Folder, Arguments)
        If Running.WaitForExit(60000) Then Return True
        Running.Kill()
        Return False
    End Function

    Public Function ReadLog(ByVal Folder As String) As String
        Dim LogFile As String = Path.Combine(Folder, "ServicePack_LogFile.txt")
        If File.Exists(LogFile) Then Return File.ReadAllText(LogFile)
        Return ""
    End Function

End Module
