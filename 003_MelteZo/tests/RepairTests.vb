''' <summary>
''' Repair Now over the sections of the section list, each against entries planted in a registry of
''' the test's own: an entry pointing at a missing file is removed and backed up, one pointing at a
''' present file stays.
''' </summary>
Public Class RepairTests
    Inherits CleanerTests

    Private Shared Sub Plant(ByVal root As RegistryKey, ByVal sKey As String, ByVal ParamArray pairs As String())
        Dim key As RegistryKey = root.CreateSubKey(sKey)
        For i As Integer = 0 To pairs.Length - 1 Step 2
            key.SetValue(pairs(i), pairs(i + 1))
        Next
    End Sub

    ''' <summary>
    ''' The key opened anew: under Mono, closing a key (as the permission check does) invalidates
    ''' every other object open on it.
    ''' </summary>
    Private Shared Function Reopened(ByVal root As RegistryKey, ByVal sKey As String) As RegistryKey
        Return root.OpenSubKey(sKey)
    End Function

    ''' <summary>Repair Now with only the given sections selected, as the user clicks them off.</summary>
    Private Shared Sub RepairOnly(ByVal frm As FrmRegistryCleaner, ByVal ParamArray selected As PictureBox())
        For Each pic As PictureBox In {frm.PicRegistryIntregity, frm.PicActiveX, frm.PicComSection, frm.PicSoftwaresInstalled, frm.PicHelpFiles, frm.PicSharedFiles, frm.PicStartUpPrograms, frm.PicUninstalledSoftwares, frm.PicFontFiles, frm.PicInvalidShorcuts}
            If Not selected.Contains(pic) Then Click(pic)
        Next
        Click(frm.btnRepairNow)
    End Sub

    <Fact>
    Public Sub J12a_RegistryIntegrityWalksClassIdsAndChangesNothing()
        Scenario("0", NameOf(IntegrityWalked))
    End Sub

    Public Shared Sub IntegrityWalked(ByVal frm As FrmRegistryCleaner)
        Plant(Registry.LocalMachine, "SOFTWARE\Classes\CLSID\{1}\InprocServer32", "Gone", Missing("gone.dll"))
        Dim shown As New List(Of String)
        AddHandler frm.lblRegistryScannerSttaus.TextChanged, Sub() shown.Add(frm.lblRegistryScannerSttaus.Text)
        RepairOnly(frm, frm.PicRegistryIntregity)
        Assert.Contains("..........\{1}\inprocserver32", shown, StringComparer.OrdinalIgnoreCase)
        Assert.Equal(Missing("gone.dll"), Reopened(Registry.LocalMachine, "SOFTWARE\Classes\CLSID\{1}\InprocServer32").GetValue("Gone"))
        Assert.Empty(BackupRecords())
    End Sub

    ''' <summary>
    ''' ActiveX and COM: .ocx, .ax, .exe and .dll values under a class id; a drive token keeps the
    ''' path after it (the drive is "" under Mono).
    ''' </summary>
    Private Shared Sub ClassIdsRepaired(ByVal frm As FrmRegistryCleaner, ByVal root As RegistryKey, ByVal sClassIds As String, ByVal pic As PictureBox, ByVal sSection As String)
        Plant(root, sClassIds & "\{2}\InprocServer32", "A", Missing("a.ocx"), "B", Missing("b.ax"), "C", Missing("c.exe"), "D", Missing("d.dll"), "E", "%SystemDrive%" & Missing("e.dll"), "Here", Present("here.dll"))
        RepairOnly(frm, pic)
        Assert.Equal({"Here"}, Reopened(root, sClassIds & "\{2}\InprocServer32").GetValueNames())
        Assert.Equal({"A", "B", "C", "D", "E"}, RepairedNames(sSection))
        Assert.Equal("5", frm.lblRegistryErrors.Text)
    End Sub

    <Fact>
    Public Sub J12b_ActiveXRemovesClassIdsOfMissingFiles()
        Scenario("0", NameOf(ActiveXRepaired))
    End Sub

    Public Shared Sub ActiveXRepaired(ByVal frm As FrmRegistryCleaner)
        ClassIdsRepaired(frm, Registry.ClassesRoot, "CLSID", frm.PicActiveX, "100395")
    End Sub

    <Fact>
    Public Sub J12c_ComSectionRemovesClassIdsOfMissingFiles()
        Scenario("0", NameOf(ComRepaired))
    End Sub

    Public Shared Sub ComRepaired(ByVal frm As FrmRegistryCleaner)
        ClassIdsRepaired(frm, Registry.LocalMachine, "SOFTWARE\Classes\CLSID", frm.PicComSection, "2301")
    End Sub

    <Fact>
    Public Sub J12d_AppPathsChecksDefaultAndEachPathPiece()
        Scenario("0", NameOf(AppPathsRepaired))
    End Sub

    Public Shared Sub AppPathsRepaired(ByVal frm As FrmRegistryCleaner)
        Const sAppPaths As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\"
        Dim sHere As String = Present("here.exe")
        Plant(Registry.LocalMachine, sAppPaths & "gone.exe", "", Missing("gone.exe"), "Path", FilesFolder & ";" & FilesFolder & "\;")
        Plant(Registry.LocalMachine, sAppPaths & "here.exe", "", sHere, "Path", FilesFolder & ";\;" & Missing("nodir"))
        RepairOnly(frm, frm.PicSoftwaresInstalled)
        Assert.Equal("", Reopened(Registry.LocalMachine, sAppPaths & "gone.exe").GetValue(""))
        Assert.Equal(FilesFolder & ";" & FilesFolder & "\;", Reopened(Registry.LocalMachine, sAppPaths & "gone.exe").GetValue("Path"))
        Assert.Equal(sHere, Reopened(Registry.LocalMachine, sAppPaths & "here.exe").GetValue(""))
        Assert.Null(Reopened(Registry.LocalMachine, sAppPaths & "here.exe").GetValue("Path"))
        Assert.Equal({"", "Path"}, RepairedNames("30032"))
    End Sub

    <Fact>
    Public Sub J12e_HelpFilesJoinFolderAndFileName()
        Scenario("0", NameOf(HelpFilesRepaired))
    End Sub

    Public Shared Sub HelpFilesRepaired(ByVal frm As FrmRegistryCleaner)
        Present("here.hlp")
        Present("here.chm")
        Plant(Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\Help", "here.hlp", FilesFolder, "gone.hlp", FilesFolder & "\")
        Plant(Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\HTML Help", "here.chm", FilesFolder & "\", "gone.chm", FilesFolder)
        RepairOnly(frm, frm.PicHelpFiles)
        Assert.Equal({"here.hlp"}, Reopened(Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\Help").GetValueNames())
        Assert.Equal({"here.chm"}, Reopened(Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\HTML Help").GetValueNames())
        Assert.Equal({"gone.chm", "gone.hlp"}, RepairedNames("443250"))
    End Sub

    <Fact>
    Public Sub J12f_SharedFilesWalkSharedToolsSubkeysAndSharedDllNames()
        Scenario("0", NameOf(SharedFilesRepaired))
    End Sub

    Public Shared Sub SharedFilesRepaired(ByVal frm As FrmRegistryCleaner)
        Plant(Registry.LocalMachine, "SOFTWARE\Microsoft\Shared Tools", "Top", Missing("top.dll"))
        Plant(Registry.LocalMachine, "SOFTWARE\Microsoft\Shared Tools\Tool\Deep", "Gone", Missing("gone.dll"), "Here", Present("here.dll"))
        Dim dlls As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\SharedDlls")
        dlls.SetValue(Missing("gone2.dll"), 1, RegistryValueKind.DWord)
        dlls.SetValue(Present("here2.dll"), 1, RegistryValueKind.DWord)
        RepairOnly(frm, frm.PicSharedFiles)
        Assert.Empty(Reopened(Registry.LocalMachine, "SOFTWARE\Microsoft\Shared Tools").GetValueNames())
        Assert.Equal({"Here"}, Reopened(Registry.LocalMachine, "SOFTWARE\Microsoft\Shared Tools\Tool\Deep").GetValueNames())
        Assert.Equal({Present("here2.dll")}, Reopened(Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\SharedDlls").GetValueNames())
        Assert.Equal({"Gone", "Top", Missing("gone2.dll")}, RepairedNames("845"))
    End Sub

    <Fact>
    Public Sub J12g_StartupProgramsOfUserAndMachine()
        Scenario("0", NameOf(StartupRepaired))
    End Sub

    Public Shared Sub StartupRepaired(ByVal frm As FrmRegistryCleaner)
        Const sRun As String = "Software\Microsoft\Windows\CurrentVersion\Run"
        Plant(Registry.CurrentUser, sRun, "UserGone", Missing("gone.exe") & " /min", "UserHere", Present("here.exe") & " /min")
        Plant(Registry.LocalMachine, sRun, "MachineGone", Missing("gone2.exe"), "Bare", "notepad.exe")
        RepairOnly(frm, frm.PicStartUpPrograms)
        Assert.Equal({"UserHere"}, Reopened(Registry.CurrentUser, sRun).GetValueNames())
        Assert.Equal({"Bare"}, Reopened(Registry.LocalMachine, sRun).GetValueNames())
        Assert.Equal({"MachineGone", "UserGone"}, RepairedNames("675"))
    End Sub

    <Fact>
    Public Sub J12i_FontsOfBothKeys()
        Scenario("0", NameOf(FontsRepaired))
    End Sub

    Public Shared Sub FontsRepaired(ByVal frm As FrmRegistryCleaner)
        Plant(Registry.LocalMachine, "Software\Microsoft\Windows\CurrentVersion\Fonts", "Bare (TrueType)", "gone.ttf")
        Plant(Registry.LocalMachine, "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Fonts", "Here", Present("here.ttf"), "Gone", Missing("gone.ttf"))
        RepairOnly(frm, frm.PicFontFiles)
        Assert.Empty(Reopened(Registry.LocalMachine, "Software\Microsoft\Windows\CurrentVersion\Fonts").GetValueNames())
        Assert.Equal({"Here"}, Reopened(Registry.LocalMachine, "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Fonts").GetValueNames())
        Assert.Equal({"Bare (TrueType)", "Gone"}, RepairedNames("34568"))
    End Sub

    <Fact>
    Public Sub J12j_ShortcutWithMissingTargetIsMovedToBackup()
        Scenario("0", NameOf(ShortcutsRepaired))
    End Sub

    Public Shared Sub ShortcutsRepaired(ByVal frm As FrmRegistryCleaner)
        Dim sDesktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Directory.CreateDirectory(sDesktop)
        WriteShortcut(Path.Combine(sDesktop, "gone.lnk"), Missing("gone.txt"))
        WriteShortcut(Path.Combine(sDesktop, "here.lnk"), Present("here.txt"))
        WriteShortcut(Path.Combine(sDesktop, "empty.lnk"), "")
        Dim iErrors As Integer = ScanFolderErrors()
        RepairOnly(frm, frm.PicInvalidShorcuts)
        Assert.Equal({"here.lnk"}, Directory.GetFiles(sDesktop).Select(Function(f) Path.GetFileName(f)))
        Dim records As String()() = BackupRecords().OrderBy(Function(r) Path.GetFileName(r(1))).ToArray()
        Assert.Equal({"empty.lnk", "gone.lnk"}, records.Select(Function(r) Path.GetFileName(r(1))))
        Assert.Equal({"29", Missing("gone.txt")}, {records(1)(0), records(1)(3)})
        Assert.Equal(New FileInfo(Path.Combine(sDesktop, "here.lnk")).Length, New FileInfo(Path.Combine(Application.StartupPath, "torrinor_pcerrors", records(1)(2))).Length)

        ' A file that only holds .lnk in its name is passed over: a second pass logs no more errors
        ' than the first (the special folders that are "" under Mono log one each).
        Dim iFirstPass As Integer = ScanFolderErrors() - iErrors
        File.WriteAllText(Path.Combine(sDesktop, "notes.lnk.txt"), "x")
        Click(frm.btnRepairNow)
        Assert.Equal(iErrors + 2 * iFirstPass, ScanFolderErrors())
    End Sub

    Private Shared Function ScanFolderErrors() As Integer
        Dim sLog As String = Path.Combine(Application.StartupPath, "ErrorLogFile.txt")
        Return If(File.Exists(sLog), File.ReadAllLines(sLog).Count(Function(l) l.Contains(" - ScanFolder - ")), 0)
    End Function

    <Fact>
    Public Sub J9_StartTwoRepairsOnlyCommonSectionsAndEnds()
        Assert.Contains("PASS", Run("MelteZo.Tests.exe", "", "RepairTests." & NameOf(PlantForSilentScan)).Item2)
        Assert.Equal(0, Run("MelteZo.exe", "2").Item1)
        Assert.Contains("PASS", Run("MelteZo.Tests.exe", "", "RepairTests." & NameOf(SilentScanDone)).Item2)
    End Sub

    Public Shared Sub PlantForSilentScan()
        Plant(Registry.ClassesRoot, "CLSID\{3}\InprocServer32", "Gone", Missing("gone.dll"))
        Plant(Registry.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Run", "Gone", Missing("gone.exe"))
    End Sub

    Public Shared Sub SilentScanDone()
        Assert.Equal({"Gone"}, Registry.ClassesRoot.OpenSubKey("CLSID\{3}\InprocServer32").GetValueNames())
        Assert.Empty(Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run").GetValueNames())
        Assert.Equal({"675"}, BackupRecords().Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub J13_CancelStopsTheWalkAndNextRepairScansAgain()
        Scenario("0", NameOf(CancelledThenRepaired))
    End Sub

    Public Shared Sub CancelledThenRepaired(ByVal frm As FrmRegistryCleaner)
        Plant(Registry.ClassesRoot, "CLSID\{4}\InprocServer32", "A", Missing("a.dll"), "B", Missing("b.dll"), "C", Missing("c.dll"))
        ' Cancel is clicked once, as soon as the first repair is counted, while the walk goes on.
        Dim bClicked As Boolean = False
        AddHandler frm.lblRegistryErrors.TextChanged, Sub()
                                                        If Not bClicked AndAlso frm.lblRegistryErrors.Text = "1" Then
                                                            bClicked = True
                                                            Click(frm.btnCancel)
                                                        End If
                                                    End Sub
        Click(frm.btnRepairNow)
        Assert.Equal("1", frm.lblRegistryErrors.Text)
        Assert.Equal(2, Reopened(Registry.ClassesRoot, "CLSID\{4}\InprocServer32").GetValueNames().Length)
        Click(frm.btnRepairNow)
        Assert.Equal("2", frm.lblRegistryErrors.Text)
        Assert.Empty(Reopened(Registry.ClassesRoot, "CLSID\{4}\InprocServer32").GetValueNames())
    End Sub

    <Fact>
    Public Sub J15_RestoreBringsBackValuesAndShortcutOfChosenDate()
        Scenario("0", NameOf(RestoredByDate))
    End Sub

    Public Shared Sub RestoredByDate(ByVal frm As FrmRegistryCleaner)
        Dim sDesktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Directory.CreateDirectory(sDesktop)
        WriteShortcut(Path.Combine(sDesktop, "gone.lnk"), Missing("gone.txt"))
        Const sFonts As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Fonts"
        Dim fonts As RegistryKey = Registry.LocalMachine.CreateSubKey(sFonts)
        fonts.SetValue("S", "gone.ttf", RegistryValueKind.String)
        fonts.SetValue("E", "%SystemRoot%\Fonts\gone2.ttf", RegistryValueKind.ExpandString)
        fonts.SetValue("D", 7, RegistryValueKind.DWord)
        fonts.SetValue("M", {"gone3.ttf", "more"}, RegistryValueKind.MultiString)
        fonts.SetValue("B", New Byte() {10, 31, 255}, RegistryValueKind.Binary)
        fonts.SetValue("Q", 9007199254740993L, RegistryValueKind.QWord)
        ModActiveX.WriteBackUpEntries("675^^^^2^^^^software\x^^^^Old^^^^1^^^^c:\old.exe^^^^Long ago")
        RepairOnly(frm, frm.PicFontFiles, frm.PicInvalidShorcuts)
        Assert.Empty(Reopened(Registry.LocalMachine, sFonts).GetValueNames())
        Click(frm.BtnRestoreCenter)
        AnswerMessageBoxes(frm)

        Click(frm.Button3)
        Assert.Equal(8, BackupRecords().Count)
        frm.cmbRestoreDateRegistry.SelectedIndex = 1
        Click(frm.Button3)

        Assert.Equal("gone.ttf", Reopened(Registry.LocalMachine, sFonts).GetValue("S"))
        Assert.Equal(RegistryValueKind.ExpandString, Reopened(Registry.LocalMachine, sFonts).GetValueKind("E"))
        Assert.Equal("%SystemRoot%\Fonts\gone2.ttf", Reopened(Registry.LocalMachine, sFonts).GetValue("E", "", RegistryValueOptions.DoNotExpandEnvironmentNames))
        Assert.Equal(7, Reopened(Registry.LocalMachine, sFonts).GetValue("D"))
        Assert.Equal({"gone3.ttf", "more"}, Reopened(Registry.LocalMachine, sFonts).GetValue("M"))
        Assert.Equal(New Byte() {10, 31, 255}, Reopened(Registry.LocalMachine, sFonts).GetValue("B"))
        Assert.Equal(9007199254740993L, Reopened(Registry.LocalMachine, sFonts).GetValue("Q"))
        Assert.True(File.Exists(Path.Combine(sDesktop, "gone.lnk")))
        Assert.Equal({"Long ago"}, BackupRecords().Select(Function(r) r(6)))
        Assert.Equal({"Long ago"}, frm.cmbRestoreDateRegistry.Items.Cast(Of String)())

        ' The key of "Long ago" is gone, so its value can't be written back and its entry stays.
        frm.cmbRestoreDateRegistry.SelectedIndex = 0
        Click(frm.Button3)
        Assert.Equal({"Long ago"}, BackupRecords().Select(Function(r) r(6)))
    End Sub

    <Fact>
    Public Sub J19_RestoreStoppedByBrokenLineUnlocksWindowAndBackupFile()
        Scenario("0", NameOf(RestoreStopped))
    End Sub

    Public Shared Sub RestoreStopped(ByVal frm As FrmRegistryCleaner)
        ModActiveX.WriteBackUpEntries("675^^^^2^^^^software\x^^^^v^^^^1^^^^c:\a.exe^^^^Monday")
        ModActiveX.WriteBackUpEntries("a line of fewer than seven fields")
        Click(frm.BtnRestoreCenter)
        frm.cmbRestoreDateRegistry.SelectedIndex = 0
        Click(frm.Button3)
        Assert.True(frm.Button3.Enabled And frm.BtnRestoreCenter.Enabled And frm.BtnOptimize.Visible)
        Assert.Equal(Cursors.Default, frm.Cursor)
        ' The next repair can still write its backup record.
        Plant(Registry.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Run", "Gone", Missing("gone.exe"))
        Click(frm.BtnOptimize)
        RepairOnly(frm, frm.PicStartUpPrograms)
        Assert.Contains("Gone", RepairedNames("675"))
    End Sub
End Class
