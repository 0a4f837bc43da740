Public Class TorrinormbossTests

    ''' <summary>
    ''' Starts torrinormboss.exe as its users do, under a memory cap, and returns its exit code and
    ''' its peak resident memory in KB as GNU time measures it.
    ''' </summary>
    Private Shared Function RunCapped(ByVal sArgument As String) As Tuple(Of Integer, Long)
        Dim sExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "torrinormboss.exe")
        Dim info As New ProcessStartInfo("bash", "-c ""ulimit -v 3000000; exec /usr/bin/time -f %M mono '" & sExe & "' " & sArgument & """")
        info.UseShellExecute = False
        info.RedirectStandardError = True
        Using p As Process = Process.Start(info)
            Dim sErr As String = p.StandardError.ReadToEnd()
            Assert.True(p.WaitForExit(120000), "torrinormboss did not end by itself")
            Dim lines As String() = sErr.Trim().Split(ControlChars.Lf)
            Return Tuple.Create(p.ExitCode, CLng(lines(lines.Length - 1).Trim()))
        End Using
    End Function

    <Fact>
    Public Sub J1_ArgumentFillsFreeMemoryThenEnds()
        Dim filled = RunCapped("W322323423423432EWDWDDD")
        Dim idle = RunCapped("")
        Assert.Equal(0, filled.Item1)
        Assert.Equal(0, idle.Item1)
        Assert.True(filled.Item2 > 10 * idle.Item2, "peak " & filled.Item2 & " KB against " & idle.Item2 & " KB without the argument")
    End Sub

    <Fact>
    Public Sub J2_WrongArgumentEndsWithoutFillingMemory()
        Dim wrong = RunCapped("w322323423423432ewdwdd")
        Assert.Equal(0, wrong.Item1)
        Assert.True(wrong.Item2 < 300000, "peak " & wrong.Item2 & " KB")
    End Sub
End Class
