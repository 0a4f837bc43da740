Imports System.Reflection

''' <summary>
''' Runs one scenario of the cleaner in a process of its own. The tests start this exe from their
''' folder, beside MelteZo.exe, with the cleaner's command line and the scenario's name
''' (Class.Method) in MELTEZO_SCENARIO, under a registry and HOME of the test's own. With a command
''' line the cleaner's window starts as it does for its users and the scenario runs once it is shown;
''' without one the scenario runs alone. PASS is printed when the scenario ends without a failure.
''' </summary>
Public Module TestHost
    Public Sub Main()
        Dim sScenario As String = Environment.GetEnvironmentVariable("MELTEZO_SCENARIO")
        Dim scenario As MethodInfo = Assembly.GetExecutingAssembly().GetType("MelteZo.Tests." & sScenario.Split("."c)(0)).GetMethod(sScenario.Split("."c)(1))
        If Command() = "" Then
            Finish(Sub() scenario.Invoke(Nothing, Nothing))
        Else
            Dim frm As FrmRegistryCleaner = MelteZo.My.MyProject.Forms.FrmRegistryCleaner
            AddHandler frm.Shown, Sub() Finish(Sub() scenario.Invoke(Nothing, New Object() {frm}))
            Application.Run(frm)
        End If
    End Sub

    Private Sub Finish(ByVal run As Action)
        Try
            run()
            Console.WriteLine("PASS")
            Environment.Exit(0)
        Catch ex As TargetInvocationException
            Console.WriteLine(ex.InnerException.ToString())
            Environment.Exit(1)
        End Try
    End Sub

    ''' <summary>A click as the user makes it: the control raises its Click event.</summary>
    Public Sub Click(ByVal ctrl As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctrl, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Closes every message box while the cleaner runs, as a user pressing OK.</summary>
    Public Sub AnswerMessageBoxes(ByVal frm As Form)
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot frm).ToList()
                                        f.Close()
                                    Next
                                End Sub
        closer.Start()
    End Sub

    Public ReadOnly Property FilesFolder As String
        Get
            Return Path.Combine(Environment.GetEnvironmentVariable("HOME"), "files")
        End Get
    End Property

    ''' <summary>Makes a file and returns its path written as Windows writes it.</summary>
    Public Function Present(ByVal sName As String) As String
        Directory.CreateDirectory(FilesFolder)
        File.WriteAllText(Path.Combine(FilesFolder, sName), "x")
        Return Path.Combine(FilesFolder, sName).Replace("/", "\")
    End Function

    Public Function Missing(ByVal sName As String) As String
        Return Path.Combine(FilesFolder, sName).Replace("/", "\")
    End Function

    ''' <summary>The decoded lines of torrinor_pcerrors.ini, each split into its seven fields.</summary>
    Public Function BackupRecords() As List(Of String())
        If Dir(ModActiveX.sBackUp_File_GLB) = "" Then Return New List(Of String())
        Return File.ReadAllLines(ModActiveX.sBackUp_File_GLB).Where(Function(l) l <> "").Select(Function(l) Encoding.ASCII.GetString(Convert.FromBase64String(l)).Split({"^^^^"}, StringSplitOptions.None)).ToList()
    End Function

    ''' <summary>The value names that the section's records hold, sorted (Mono keeps values unordered).</summary>
    Public Function RepairedNames(ByVal sSection As String) As String()
        Return BackupRecords().Where(Function(r) r(0) = sSection).Select(Function(r) r(3)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>Writes a Shell Link file whose LinkInfo holds the target as its local base path.</summary>
    Public Sub WriteShortcut(ByVal sLink As String, ByVal sTarget As String)
        Dim sBase As Byte() = Encoding.Default.GetBytes(sTarget & ChrW(0))
        Using w As New BinaryWriter(File.Create(sLink))
            w.Write(&H4C) : w.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray()) : w.Write(&H2) : w.Write(New Byte(&H4C - 25) {})
            ' LinkInfo: header of 28 bytes, a VolumeID of 17 bytes, the base path, an empty suffix.
            w.Write(28 + 17 + sBase.Length + 1) : w.Write(28) : w.Write(1) : w.Write(28) : w.Write(28 + 17) : w.Write(0) : w.Write(28 + 17 + sBase.Length)
            w.Write(17) : w.Write(3) : w.Write(0) : w.Write(16) : w.Write(CByte(0))
            w.Write(sBase) : w.Write(CByte(0))
        End Using
    End Sub
End Module
