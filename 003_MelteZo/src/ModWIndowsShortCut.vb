Option Compare Text
Option Explicit On
Option Strict On

Imports System.IO

Module ModWIndowsShortCut

    ''' <summary>
    ''' Checks the .lnk files directly inside the given folder, not in its subfolders. It reports
    ''' shortcuts whose target is neither an existing file nor an existing folder.
    ''' </summary>
    Public Sub ScanFolder(ByVal sFolScan As String)

        Dim sTmp As String
        Dim dirInfo As DirectoryInfo
        Dim sCurrentLink As IWshRuntimeLibrary.IWshShortcut
        Dim subDirs() As DirectoryInfo
        Dim aryFiles() As String
        Dim sObjPath As String
        Dim objShell As IWshRuntimeLibrary.WshShell

        Try
            objShell = New IWshRuntimeLibrary.WshShellClass
            dirInfo = New DirectoryInfo(sFolScan)
            subDirs = dirInfo.GetDirectories("*.*")
            aryFiles = Directory.GetFiles(sFolScan)
            For Each sTmp In aryFiles
                If bCancelRegistryScanning = True Then Exit Sub
                ' Only files whose extension is .lnk are read, in any case.
                If Path.GetExtension(sTmp) = ".lnk" Then
                    sCurrentLink = CType(objShell.CreateShortcut(sTmp), IWshRuntimeLibrary.IWshShortcut)
                    sObjPath = sCurrentLink.TargetPath
                    ShowScanningStatus(sObjPath)
                    ' The target must be neither a file nor a folder, so shortcuts to existing
                    ' folders are not reported; an empty target or a missing drive is neither.
                    If Not File.Exists(sObjPath) And Not Directory.Exists(sObjPath) Then
                        ' The shortcut's own path is passed in the hive position and its target in
                        ' the key position.
                        RepairRegistryError(sWIndowsShorCuts, sTmp, sObjPath, "", 3004429, "")
                    End If
                    sCurrentLink = Nothing
                    sObjPath = Nothing
                End If
                Windows.Forms.Application.DoEvents()
            Next
        Catch ex As Exception
            MakeErroLog(DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToLongTimeString, Err.Number, Err.Description, "ScanFolder", "ModWIndowsShortCut", "MelteZo")
        End Try

    End Sub

End Module
