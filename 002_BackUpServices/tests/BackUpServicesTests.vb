Imports Ionic.Zip

Public Class BackUpServicesTests
    Implements IDisposable

    ' Each test gets its own copy of the program (backup.ini and ErrorLogFile.txt sit beside the
    ' exe), its own HOME (where GetSetting reads) and its own TEMP.
    Private ReadOnly sRoot As String = Path.Combine(Path.GetTempPath(), "bkp" & Guid.NewGuid().ToString("N"))
    Private ReadOnly sApp As String = Path.Combine(sRoot, "app")
    Private ReadOnly sData As String = Path.Combine(sRoot, "data")
    Private hProgram As Process
    Private hFtpServer As Process

    Public Sub New()
        Directory.CreateDirectory(sApp)
        Directory.CreateDirectory(Path.Combine(sData, "fol"))
        Directory.CreateDirectory(Path.Combine(sRoot, "tmp"))
        For Each sFile As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            File.Copy(sFile, Path.Combine(sApp, Path.GetFileName(sFile)))
        Next
        File.WriteAllText(Path.Combine(sData, "a.txt"), "first")
        File.WriteAllText(Path.Combine(sData, "fol", "b.txt"), "second")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In {hProgram, hFtpServer}
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
        Next
        Directory.Delete(sRoot, True)
    End Sub

    ''' <summary>Writes the settings where Mono's SaveSetting keeps them (key names lower-cased).</summary>
    Private Sub WriteSettings(ByVal ParamArray pairs As String())
        Dim sKey As String = Path.Combine(sRoot, "home", ".mono", "registry", "CurrentUser", "software", "vb and vba program settings", "backupservices", "backupservices")
        Dim xml As New StringBuilder("<values>")
        For i As Integer = 0 To pairs.Length - 1 Step 2
            xml.Append("<value name=""" & pairs(i) & """ type=""string"">" & Security.SecurityElement.Escape(pairs(i + 1)) & "</value>")
        Next
        Directory.CreateDirectory(sKey)
        File.WriteAllText(Path.Combine(sKey, "values.xml"), xml.Append("</values>").ToString())
    End Sub

    ''' <summary>Writes backup.ini: one Base64 line of type^^^^path^^^^last-write-time an entry.</summary>
    Private Sub WriteBackupIni(ByVal ParamArray entries As String())
        File.WriteAllLines(Path.Combine(sApp, "backup.ini"), Array.ConvertAll(entries, Function(s) Convert.ToBase64String(Encoding.ASCII.GetBytes(s))))
    End Sub

    Private Function ReadBackupIni() As String()
        Return Array.ConvertAll(File.ReadAllLines(Path.Combine(sApp, "backup.ini")), Function(s) Encoding.ASCII.GetString(Convert.FromBase64String(s)))
    End Function

    Private Sub StartProgram()
        Dim info As New ProcessStartInfo("mono", "BackUpServices.exe")
        info.WorkingDirectory = sApp
        info.UseShellExecute = False
        info.EnvironmentVariables("HOME") = Path.Combine(sRoot, "home")
        info.EnvironmentVariables("TEMP") = Path.Combine(sRoot, "tmp")
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        hProgram = Process.Start(info)
    End Sub

    ''' <summary>Polls the condition for up to a minute.</summary>
    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(60)
        Do
            Try
                If condition() Then Return True
            Catch ex As IOException
                ' backup.ini is deleted and written again line by line while the program updates it.
            End Try
            Threading.Thread.Sleep(250)
        Loop Until DateTime.Now > until
        Return False
    End Function

    Private Shared Function ReadZipped(ByVal sZip As String, ByVal sEntry As String, ByVal sPassword As String) As String
        Using zip As ZipFile = ZipFile.Read(sZip), ms As New MemoryStream()
            zip(sEntry).ExtractWithPassword(ms, sPassword)
            Return Encoding.ASCII.GetString(ms.ToArray())
        End Using
    End Function

    <Fact>
    Public Sub J3_LocalPlanZipsListedFileAndFolderWithPassword()
        Dim sStore As String = Path.Combine(sRoot, "store")
        Dim sFile As String = Path.Combine(sData, "a.txt")
        WriteSettings("backupservices", "1", "RdBtnBackup_Local", "True", "txtBackup_ExternalStorage", sStore, "txtPassword1", "local-pw")
        WriteBackupIni("1^^^^" & sFile & "^^^^old", "0^^^^" & Path.Combine(sData, "fol") & "^^^^", "1^^^^" & Path.Combine(sData, "missing.txt") & "^^^^old")
        StartProgram()

        Dim sExpected As String = "1^^^^" & sFile & "^^^^" & File.GetLastWriteTime(sFile).ToString()
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(sStore, "fol.zip")) AndAlso Array.IndexOf(ReadBackupIni(), sExpected) >= 0), "no backup in " & sStore)
        Assert.Equal("first", ReadZipped(Path.Combine(sStore, "a.txt.zip"), "a.txt", "local-pw"))
        Assert.Equal("second", ReadZipped(Path.Combine(sStore, "fol.zip"), "b.txt", "local-pw"))
        Assert.False(File.Exists(Path.Combine(sStore, "missing.txt.zip")))
        Assert.False(hProgram.HasExited)
    End Sub

    <Fact>
    Public Sub J4_ServerPlanUploadsZipOfChangedFile()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim iPort As Integer = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Dim sFtpRoot As String = Path.Combine(sRoot, "ftp")
        Directory.CreateDirectory(sFtpRoot)
        hFtpServer = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & iPort & " -w -d " & sFtpRoot & " -u backup -P ftp-pw") With {.UseShellExecute = False, .RedirectStandardError = True})
        WriteSettings("backupservices", "1", "RdBtnBackup_Local", "False", "txtBackup_OnlineFTPAddress", "ftp://127.0.0.1:" & iPort & "/backups",
                      "txtBackup_OnlineFTPUser", "backup", "txtBackup_OnlineFTPas", "ftp-pw", "txtBackup_FilePassword1", "server-pw")
        WriteBackupIni("1^^^^" & Path.Combine(sData, "a.txt") & "^^^^old")
        StartProgram()

        Dim sUploaded As String = Path.Combine(sFtpRoot, "backups", "a.txt.zip")
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(sApp, "backup.ini")) AndAlso ReadBackupIni()(0) <> "1^^^^" & Path.Combine(sData, "a.txt") & "^^^^old"), "nothing uploaded")
        Assert.Equal("first", ReadZipped(sUploaded, "a.txt", "server-pw"))
    End Sub

    <Fact>
    Public Sub J5_ServiceSwitchedOffEndsOnFirstTick()
        WriteSettings("backupservices", "0")
        StartProgram()
        Assert.True(hProgram.WaitForExit(30000))
        Assert.Equal(0, hProgram.ExitCode)
    End Sub

    <Fact>
    Public Sub J6_ErrorOnTickIsLogged()
        ' The storage folder lies under a plain file, so it cannot be made.
        WriteSettings("backupservices", "1", "txtBackup_ExternalStorage", Path.Combine(sData, "a.txt", "store"))
        WriteBackupIni("1^^^^" & Path.Combine(sData, "a.txt") & "^^^^old")
        StartProgram()
        Dim sLog As String = Path.Combine(sApp, "ErrorLogFile.txt")
        Assert.True(WaitFor(Function() File.Exists(sLog) AndAlso File.ReadAllText(sLog).Contains("BackUpPlan_Local")))
    End Sub
End Class
