' Checks the App Paths branch of HKEY_LOCAL_MACHINE for application registrations whose default or
' Path value points at something IsFilePresentAtDestination cannot find, reporting each under
' sSoftwareInstalled. ScanApplicationPaths opens the branch through the shared ObjRegPath and
' sKeyFullPath variables and hands it to GetApplicationPathsSubkeys, which walks the subkeys
' depth-first and calls GetApplicationKeyValue on each. Values on the App Paths key itself are not
' read. The cancel flag is tested before each subkey and value, and each routine logs its own
' exceptions.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.IO
Imports Microsoft.Win32

Module ModSoftwareInstalled
    Private sRootDrive As String

    Public Sub ScanApplicationPaths()

        Try
            ObjRegPath = GetMainKey("HKEY_LOCAL_MACHINE")
            If IsKeyHasFullPermission(ObjRegPath, "") = True Then

                sKeyFullPath = ObjRegPath.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths", True)
                sRootDrive = Trim$(GetSpecialFolder(SPECIAL_FOLDER.ROOT_DRIVE))
                If sKeyFullPath IsNot Nothing Then
                    GetApplicationPathsSubkeys(sKeyFullPath, sRootDrive)
                    sKeyFullPath.Close()
                End If
            End If
            ObjRegPath = Nothing
            sKeyFullPath = Nothing
        Catch ex As Exception
            MakeErroLog(DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToLongTimeString, Err.Number, Err.Description, "ScanApplicationPaths", "ModSoftwareInstalled", "MelteZo")
        End Try

    End Sub

    Private Sub GetApplicationPathsSubkeys(ByVal sRootKey As RegistryKey, ByVal sRootDrive As String)

        Dim sTmp As String
        Dim sTmpKey As RegistryKey

        Try

            ' Each readable subkey is opened writable, has its values checked, is recursed into if
            ' it has children, and is closed before the next one.
            For Each sTmp In sRootKey.GetSubKeyNames
                If bCancelRegistryScanning = True Then Exit Sub

                If IsKeyHasFullPermission(sRootKey, sTmp) = True Then
                    sTmpKey = sRootKey.OpenSubKey(sTmp, True)
                    If sTmpKey IsNot Nothing Then
                        GetApplicationKeyValue(sTmpKey, sRootDrive)
                        If sTmpKey.SubKeyCount > 0 Then
                            GetApplicationPathsSubkeys(sTmpKey, sRootDrive)
                        End If
                        sTmpKey.Close()
                    End If
                End If
                Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            MakeErroLog(DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToLongTimeString, Err.Number, Err.Description, "GetApplicationPathsSubkeys", "ModSoftwareInstalled", "MelteZo")
        End Try

    End Sub

    Private Sub GetApplicationKeyValue(ByVal RootKey As RegistryKey, ByVal sRootDrive As String)

        Dim aryFiles() As String
        Dim sKeyData As String
        Dim sKeyValue As String
        Dim sKey As String
        Dim sRootKeyName As String
        Dim sFilePath As String
        Dim J As Integer

        Try
            sRootKeyName = Mid$(RootKey.ToString, 1, InStr(RootKey.ToString, "\", CompareMethod.Text) - 1)
            sKey = Replace(RootKey.ToString, sRootKeyName, "")
            Do While Mid$(sKey, 1, 1) = "\"
                sKey = Mid$(sKey, 2)
                Windows.Forms.Application.DoEvents()
            Loop

            For Each sKeyValue In RootKey.GetValueNames
                If bCancelRegistryScanning = True Then Exit Sub
                ' Only the unnamed default value (GetValueNames gives it an empty name), a value
                ' named path in any case under Option Compare Text, or one named (default) is
                ' examined; all others are skipped.
                If Trim$(sKeyValue) = "" Or Trim$(sKeyValue) = "path" Or Trim$(sKeyValue) = "(default)" Then

                    sKeyData = GetKeyData(RootKey, sRootKeyName, sKey, sKeyValue)
                    If Trim$(sKeyData) <> "" Then
                        ' Data may list several paths separated by semicolons; each non-blank
                        ' entry is tested alone, so C:\App;C:\App\bin\ gives C:\App and C:\App\bin
                        ' after trimming and trailing-backslash removal.
                        aryFiles = Split(sKeyData, ";")
                        For J = 0 To UBound(aryFiles)
                            If Trim$(aryFiles(J)) <> "" Then
                                If InStr(1, aryFiles(J), "%", CompareMethod.Text) > 0 Then
                                    sFilePath = Trim$(GetCorectFilePath(aryFiles(J)))
                                Else
                                    sFilePath = Trim$(aryFiles(J))
                                End If
                                Do While Right$(sFilePath, 1) = "\"
                                    sFilePath = Mid$(sFilePath, 1, Len(sFilePath) - 1)
                                    Windows.Forms.Application.DoEvents()
                                Loop
                                ShowScanningStatus(sFilePath)
                                ' No root-drive filter applies here; each missing entry reports
                                ' the whole stored value with its kind, so a value with two
                                ' missing entries is reported twice.
                                If IsFilePresentAtDestination(sFilePath) = False Then
                                    RepairRegistryError(sSoftwareInstalled, sRootKeyName, sKey, sKeyValue, RootKey.GetValueKind(sKeyValue), sKeyData)
                                End If
                            End If
                            Windows.Forms.Application.DoEvents()
                        Next
                    End If
                End If
                Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            MakeErroLog(DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToLongTimeString, Err.Number, Err.Description, "GetApplicationKeyValue", "ModSoftwareInstalled", "MelteZo")
        End Try

    End Sub

End Module
