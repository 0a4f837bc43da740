''' <summary>
''' Each test starts the cleaner's processes from the test folder (Application.StartupPath, where
''' its backups and log go, cleared first) with a registry and HOME of its own.
''' </summary>
Public MustInherit Class CleanerTests
    Implements IDisposable

    Private ReadOnly sRoot As String = Path.Combine(Path.GetTempPath(), "melt" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly sFolder As String = AppDomain.CurrentDomain.BaseDirectory

    Public Sub New()
        ' The cleaner lower-cases the folders it scans, as on a disk that ignores case; under Mono the
        ' desktop is $HOME/Desktop unless XDG names another, so here it is named in lower case.
        Directory.CreateDirectory(Path.Combine(sRoot, "home", ".config"))
        File.WriteAllText(Path.Combine(sRoot, "home", ".config", "user-dirs.dirs"), "XDG_DESKTOP_DIR=""$HOME/desktop""")
        File.Delete(Path.Combine(sFolder, "torrinor_pcerrors.ini"))
        If Directory.Exists(Path.Combine(sFolder, "torrinor_pcerrors")) Then Directory.Delete(Path.Combine(sFolder, "torrinor_pcerrors"), True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(sRoot, True)
    End Sub

    ''' <summary>Starts sExe and waits for it to end by itself; returns its exit code and output.</summary>
    Protected Function Run(ByVal sExe As String, ByVal sCommand As String, Optional ByVal sScenario As String = "") As Tuple(Of Integer, String)
        Dim info As New ProcessStartInfo("mono", sExe & " " & sCommand) With {.WorkingDirectory = sFolder, .UseShellExecute = False, .RedirectStandardOutput = True}
        info.EnvironmentVariables("HOME") = Path.Combine(sRoot, "home")
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(sRoot, "registry")
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("MELTEZO_SCENARIO") = sScenario
        Using p As Process = Process.Start(info)
            Dim output = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(120000) Then p.Kill()
            p.WaitForExit()
            Return Tuple.Create(p.ExitCode, output.Result)
        End Using
    End Function

    ''' <summary>Runs the scenario sName of this class in TestHost, the window started with sCommand.</summary>
    Protected Function Scenario(ByVal sCommand As String, ByVal sName As String) As String
        Dim result = Run("MelteZo.Tests.exe", sCommand, Me.GetType().Name & "." & sName)
        Assert.True(result.Item1 = 0 AndAlso result.Item2.Contains("PASS"), result.Item2)
        Return result.Item2
    End Function
End Class
