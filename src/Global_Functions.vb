' Holds the shared state for locating an installed product: its executable path and names, the
' command-line argument, the database, source and destination paths, and the product variant. It
' also supplies three helpers: a file-existence test, decoding of a wrapped Base64 string, and
' appending a line to a log file in the startup folder.
Imports System
Imports System.IO
Imports System.Text

Module Global_Functions

    ''' <summary>
    ''' Product variants. Numbering starts at 1, so an unassigned GlobalVersionType keeps the
    ''' default 0, which matches none of them.
    ''' </summary>
    Public Enum VersionType
        eTdsFinalAccounts = 1
        eVatFinalAccounts = 2
        eTdsFinalAccountsInvV11 = 3
    End Enum

    ' The installed executable's full path, and its names, set when the install is found.
    Public FullPath As String
    Public EXEName As String
    Public NewExeName As String
    Public ProductName1 As String
    ' The command-line argument; empty when the program runs interactively.
    Public parameterstring As String = ""
    ' The end of every install's executable folder: frmMain_Load builds the path as the install
    ' folder & "\bin\debug\" & EXEName.
    Public InstallationFolder As String = "\bin\debug\"
    Public GlobalDataBasePath As String
    Public GlobalDestinationPath As String
    Public GlobalSourcePath As String
    Public GlobalVersionType As VersionType

    ''' <summary>
    ''' Joins the two parts with no separator, so SelectedPath must end in a backslash. Dir returns
    ''' an empty string when nothing matches, which gives False. Neither ByRef argument is changed.
    ''' </summary>
    Public Function CheckPath(ByRef SelectedPath As String, ByRef File As String) As Boolean
        If (Dir(SelectedPath & File) = "") Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function DecryptString(ByVal XMLFilePath As String) As String

        ' Text that already reads as a connection string (checked case-insensitively) is passed
        ' back unchanged.
        If XMLFilePath.ToLower.Contains("data source") = True Then
            Return XMLFilePath
        End If

        Try
            Dim xdata As String = XMLFilePath.ToString()
            ' Drops 7 characters from each end. For example, a 30-character input keeps the 16
            ' characters from index 7. Input shorter than 14 characters throws and reaches the
            ' Catch.
            xdata = xdata.Substring(7, xdata.Length - 14)
            Dim encoding As New UTF8Encoding()
            Dim decode As Decoder = encoding.GetDecoder()
            ' The remaining text is Base64. Its bytes are read as UTF-8, and GetCharCount sizes
            ' the char array before GetChars fills it.
            Dim todecode_byte As Byte() = Convert.FromBase64String(xdata)
            Dim charCount As Integer = decode.GetCharCount(todecode_byte, 0, todecode_byte.Length)
            Dim decoded_char As Char() = New Char(charCount - 1) {}
            decode.GetChars(todecode_byte, 0, todecode_byte.Length, decoded_char, 0)
            Dim DecryptedXMLPath As String = New [String](decoded_char)
            Return DecryptedXMLPath
        Catch ex As Exception
            ' Bad Base64 or too-short input returns an empty string instead of throwing.
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Appends an entry to ServicePack_LogFile.txt next to the running executable. Any error is
    ''' swallowed, so callers never see an exception.
    ''' </summary>
    Public Sub WriteDataToFile(ByVal DataString As String)

        Try
            DataString = DataString & Environment.NewLine

            If File.Exists(Application.StartupPath & "\ServicePack_LogFile.txt") = True Then
                Dim file_Open_LogFile As StreamWriter
                file_Open_LogFile = File.AppendText(Application.StartupPath & "\ServicePack_LogFile.txt")
                Try
                    ' DataString already ends in a newline and WriteLine adds another, so each
                    ' appended entry is followed by a blank line.
                    file_Open_LogFile.WriteLine(DataString) 'Write the data to file.
                    file_Open_LogFile.Flush()
                    file_Open_LogFile.Close()

                Catch ex As Exception

                    file_Open_LogFile.Close()
                End Try
            Else
                ' The first entry creates the file and is written with only its own newline.
                File.WriteAllText(Application.StartupPath & "\ServicePack_LogFile.txt", DataString)
            End If

        Catch ex As Exception

        End Try
    End Sub


End Module
