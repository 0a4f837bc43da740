' Checks the Run keys of HKEY_CURRENT_USER and then HKEY_LOCAL_MACHINE for startup entries whose
' target IsFilePresentAtDestination cannot find, and reports each under sWindowsStartUp.
' ScanStartPrograms opens each Run key through the shared ObjRegPath and sKeyFullPath and hands it
' to GetStartupProgramsKeyValue, which reads only the values directly on that key.
Option Compare Text
Option Explicit On
Option Strict On

Imports Microsoft.Win32

Module ModWindowsStartServices

    Public Sub ScanStartPrograms()

        Try
            ObjRegPath = GetMainKey("HKEY_CURRENT_USER")
            If IsKeyHasFullPermission(ObjRegPath, "") = True Then
                sKeyFullPath = ObjRegPath.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
                If sKeyFullPath IsNot Nothing Then
                    GetStartupProgramsKeyValue(sKeyFullPath)
                    sKeyFullPath.Close()
                End If
            End If
            sKeyFullPath = Nothing
            ' The machine-wide key is scanned even if the user key was absent or denied, since
            ' each hive is checked and opened separately.
            ObjRegPath = GetMainKey("HKEY_LOCAL_MACHINE")
            If IsKeyHasFullPermission(ObjRegPath, "") = True Then
                sKeyFullPath = ObjRegPath.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
                If sKeyFullPath IsNot Nothing Then
                    GetStartupProgramsKeyValue(sKeyFullPath)
                    sKeyFullPath.Close()
                End If
            End If
            ObjRegPath = Nothing
            sKeyFullPath = Nothing
        Catch ex As Exception
            MakeErroLog(DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToLongTimeString, Err.Number, Err.Description, "ScanStartPrograms", "ModWindowsStartServices", "MelteZo")
        End Try

    End Sub

    Public Sub GetStartupProgramsKeyValue(ByVal RootKey As RegistryKey)

        Dim sKeyData As String
        Dim sKeyValue As String
        Dim sKey As String
        Dim sRootKeyName As String
        Dim sFilePath As String

        Try
            sRootKeyName = Mid$(RootKey.ToString, 1, InStr(RootKey.ToString, "\", CompareMethod.Text) - 1)
            sKey = Replace(RootKey.ToString, sRootKeyName, "")
            Do While Mid$(sKey, 1, 1) = "\"
                sKey = Mid$(sKey, 2)
                Windows.Forms.Application.DoEvents()
            Loop

            For Each sKeyValue In RootKey.GetValueNames
                ' After a cancel, ScanStartPrograms still opens the next Run key, but its reader
                ' stops at the first value.
                If bCancelRegistryScanning = True Then Exit Sub
                sKeyData = GetKeyData(RootKey, sRootKeyName, sKey, sKeyValue)
                ' Blank data or data with no backslash is skipped, so a bare program name is never
                ' reported.
                If Trim$(sKeyData) <> "" AndAlso InStr(1, sKeyData, "\", CompareMethod.Text) > 0 Then
                    If InStr(1, sKeyData, "%", CompareMethod.Text) > 0 Then
                        ' Unlike the other scans, the expanded path is neither trimmed nor
                        ' stripped of trailing backslashes.
                        sFilePath = GetCorectFilePath(sKeyData)
                    Else
                        sFilePath = sKeyData
                    End If
                    ShowScanningStatus(sFilePath)
                    If IsFilePresentAtDestination(sFilePath) = False Then
                        ' The stored data and value kind are passed on, not the expanded path.
                        RepairRegistryError(sWindowsStartUp, sRootKeyName, sKey, sKeyValue, RootKey.GetValueKind(sKeyValue), sKeyData)
                    End If
                End If
                Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            MakeErroLog(DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToLongTimeString, Err.Number, Err.Description, "GetStartupProgramsKeyValue", "ModWindowsStartServices", "MelteZo")
        End Try

    End Sub

End Module
