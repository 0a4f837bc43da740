' Looks for registry values under the Shared Tools and SharedDlls branches of HKEY_LOCAL_MACHINE
' that name files IsFilePresentAtDestination cannot find, and hands each to RepairRegistryError
' under sProgramShradFiles. ScanSharedTools opens each branch through the shared ObjRegPath and
' sKeyFullPath variables. Shared Tools is read at its own level and then walked depth-first by
' GetSharedToolsSubkeys, while SharedDlls is read only at its top level. GetSharedToolsKeyValue
' takes the path from the value data, GetSharedTools_2_KeyValue from the value name. Every routine
' tests bCancelRegistryScanning before each item and logs its own exceptions.
Option Compare Text
Option Explicit On
Option Strict On

Imports Microsoft.Win32

Module ModSharedProgFiles
    Public Sub ScanSharedTools()

        Try

            ' The value readers test only paths that contain this string, compared without regard
            ' to case.
            Dim sRootDrive As String = Trim$(UCase$(GetSpecialFolder(SPECIAL_FOLDER.ROOT_DRIVE)))

            ObjRegPath = GetMainKey("HKEY_LOCAL_MACHINE")
            ' A branch is opened writable only after IsKeyHasFullPermission approves the hive
            ' root; a denied check or a missing key skips that branch without any report.
            If IsKeyHasFullPermission(ObjRegPath, "") = True Then

                sKeyFullPath = ObjRegPath.OpenSubKey("SOFTWARE\Microsoft\Shared Tools", True)
                If sKeyFullPath IsNot Nothing Then
                    GetSharedToolsKeyValue(sKeyFullPath, sRootDrive, "SOFTWARE\Microsoft\Shared Tools")
                    GetSharedToolsSubkeys(sKeyFullPath, sRootDrive, "SOFTWARE\Microsoft\Shared Tools")
                    sKeyFullPath.Close()
                End If
            End If
            sKeyFullPath = Nothing
            ' The hive root is fetched again, so SharedDlls is scanned even when Shared Tools was
            ' absent or denied.
            ObjRegPath = GetMainKey("HKEY_LOCAL_MACHINE")
            If IsKeyHasFullPermission(ObjRegPath, "") = True Then
                sKeyFullPath = ObjRegPath.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\SharedDlls", True)
                If sKeyFullPath IsNot Nothing Then
                    ' Under SharedDlls the value names are the file paths, so this reader tests
                    ' names rather than data.
                    GetSharedTools_2_KeyValue(sKeyFullPath, sRootDrive, "SOFTWARE\Microsoft\Windows\CurrentVersion\SharedDlls")
                    sKeyFullPath.Close()
                End If
            End If
            ObjRegPath = Nothing
            sKeyFullPath = Nothing
        Catch ex As Exception
            ' Only exceptions raised here, outside the readers' own handlers, reach this point;
            ' they end the scan and skip any branch not yet reached.
            MakeErroLog(DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToLongTimeString, Err.Number, Err.Description, "ScanSharedTools", "ModScanProFiles", "MelteZo")
        End Try

    End Sub

    Private Sub GetSharedToolsSubkeys(ByVal sRootKey As RegistryKey, ByVal sRootDrive As String, ByVal sScanSection As String)

        Dim sTmp As String
        Dim sTmpKey As RegistryKey

        Try

            ' Depth-first walk: each readable subkey has its values read, then its own subkeys,
            ' and is closed before the next sibling is opened.
            For Each sTmp In sRootKey.GetSubKeyNames

                ' A cancel leaves only this level; each caller's loop sees the same flag on its
                ' next pass and leaves too, so the whole walk unwinds.
                If bCancelRegistryScanning = True Then Exit Sub

                If IsKeyHasFullPermission(sRootKey, sTmp) = True Then
                    sTmpKey = sRootKey.OpenSubKey(sTmp, True)
                    If sTmpKey IsNot Nothing Then
                        GetSharedToolsKeyValue(sTmpKey, sRootDrive, sScanSection)
                        If sTmpKey.SubKeyCount > 0 Then
                            GetSharedToolsSubkeys(sTmpKey, sRootDrive, sScanSection)
                        End If
                        sTmpKey.Close()
                    End If
                End If
                Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            MakeErroLog(DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToLongTimeString, Err.Number, Err.Description, "GetSharedToolsSubkeys", "ModScanProFiles", "MelteZo")
        End Try

    End Sub

    Private Sub GetSharedToolsKeyValue(ByVal RootKey As RegistryKey, ByVal sRootDrive As String, ByVal sScanSection As String)

        Dim sKeyData As String
        Dim sKeyValue As String
        Dim sKey As String
        Dim sRootKeyName As String
        Dim sFilePath As String

        Try
            ' Splits the key's full name into hive and relative path: for
            ' HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Shared Tools, sRootKeyName is
            ' HKEY_LOCAL_MACHINE, the Replace leaves \SOFTWARE\Microsoft\Shared Tools, and the
            ' loop strips the leading backslash.
            sRootKeyName = Mid$(RootKey.ToString, 1, InStr(RootKey.ToString, "\", CompareMethod.Text) - 1)
            sKey = Replace(RootKey.ToString, sRootKeyName, "")
            Do While Mid$(sKey, 1, 1) = "\"
                sKey = Mid$(sKey, 2)
                Windows.Forms.Application.DoEvents()
            Loop

            For Each sKeyValue In RootKey.GetValueNames
                If bCancelRegistryScanning = True Then Exit Sub
                sKeyData = GetKeyData(RootKey, sRootKeyName, sKey, sKeyValue)

                If InStr(sKeyData, "%", CompareMethod.Text) > 0 Then
                    sFilePath = Trim$(GetCorectFilePath(sKeyData))
                Else
                    sFilePath = sKeyData
                End If

                If sFilePath <> "" Then
                    ' Trailing backslashes are removed, so C:\Tools\ is tested as C:\Tools.
                    Do While Right$(sFilePath, 1) = "\"
                        sFilePath = Mid$(sFilePath, 1, Len(sFilePath) - 1)
                        Windows.Forms.Application.DoEvents()
                    Loop
                End If

                ShowScanningStatus(sFilePath)

                ' Paths without the root drive string are shown in the status but never tested or
                ' reported.
                If InStr(1, sFilePath, sRootDrive, CompareMethod.Text) > 0 Then
                    If IsFilePresentAtDestination(sFilePath) = False Then
                        RepairRegistryError(sProgramShradFiles, sRootKeyName, sKey, sKeyValue, RootKey.GetValueKind(sKeyValue), sKeyData)
                    End If
                End If
                Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            MakeErroLog(DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToLongTimeString, Err.Number, Err.Description, "GetSharedToolsKeyValue", "ModScanProFiles", "MelteZo")
        End Try

    End Sub

    Private Sub GetSharedTools_2_KeyValue(ByVal RootKey As RegistryKey, ByVal sRootDrive As String, ByVal sScanSection As String)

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
                If bCancelRegistryScanning = True Then Exit Sub
                sKeyData = GetKeyData(RootKey, sRootKeyName, sKey, sKeyValue)

                ' Here the value name, not the data, is expanded and tested; the data is still
                ' read so it can be passed on with the report.
                If InStr(sKeyValue, "%", CompareMethod.Text) > 0 Then
                    sFilePath = Trim$(GetCorectFilePath(sKeyValue))
                Else
                    sFilePath = sKeyValue
                End If

                If sFilePath <> "" Then
                    Do While Right$(sFilePath, 1) = "\"
                        sFilePath = Mid$(sFilePath, 1, Len(sFilePath) - 1)
                        Windows.Forms.Application.DoEvents()
                    Loop
                End If

                ShowScanningStatus(sFilePath)

                If InStr(1, sFilePath, sRootDrive, CompareMethod.Text) > 0 Then
                    If IsFilePresentAtDestination(sFilePath) = False Then
                        RepairRegistryError(sProgramShradFiles, sRootKeyName, sKey, sKeyValue, RootKey.GetValueKind(sKeyValue), sKeyData)
                    End If
                End If
                Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            MakeErroLog(DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToLongTimeString, Err.Number, Err.Description, "GetSharedTools_2_KeyValue", "ModScanProFiles", "MelteZo")
        End Try

    End Sub

End Module
