Option Compare Text

Friend Module ModComSection

#Region "Function ScanSubSectionControl"

    Public Sub ScanSubSectionControl()

        Try

            'Initialise root key path
            ObjRegPath = GetMainKey("HKEY_LOCAL_MACHINE")

            'check if key has full permission
            If IsKeyHasFullPermission(ObjRegPath, "") = True Then
                'read subkey
                sKeyFullPath = ObjRegPath.OpenSubKey("SOFTWARE\Classes\CLSID", True)

                If Not sKeyFullPath Is Nothing Then
                    GetSubSectionSubkeys(sKeyFullPath) 'Class ID Root Key
                    sKeyFullPath.Close()
                End If
            End If

            ' These module-level fields are shared with the other scans, so they are cleared when
            ' this one ends. The root is a predefined Registry key, which is never closed.
            ObjRegPath = Nothing
            sKeyFullPath = Nothing

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString(), Err.Number, Err.Description, "ScanSubSectionControl", "ModComSection", "MelteZo")
        End Try

    End Sub

#End Region

#Region "Function GetSubSectionSubkeys"

    Private Sub GetSubSectionSubkeys(ByVal sRootKey As Microsoft.Win32.RegistryKey)

        Dim sSectionKeyName As String
        Dim ObjSection As Microsoft.Win32.RegistryKey

        Try

            For Each sSectionKeyName In sRootKey.GetSubKeyNames

                ' Cancel is checked for each subkey at every depth, so a set flag unwinds the
                ' whole recursion.
                If bCancelRegistryScanning = True Then Exit Sub

                If IsKeyHasFullPermission(sRootKey, sSectionKeyName) = True Then

                    'get subkey path
                    ObjSection = sRootKey.OpenSubKey(sSectionKeyName, True)

                    If ObjSection Is Nothing Then GoTo NextSubKey

                    'See if Key has a value
                    GetSubSectionKeyValue(ObjSection)

                    'Check for SubKeys
                    If ObjSection.SubKeyCount > 0 Then GetSubSectionSubkeys(ObjSection)
                    ObjSection.Close()
                End If

NextSubKey:
                ' DoEvents keeps the form responsive and lets the cancel button set
                ' bCancelRegistryScanning mid-scan.
                System.Windows.Forms.Application.DoEvents()

            Next

        Catch ex As Exception
            ' An exception ends only this level's loop; the caller's loop goes on with its next
            ' subkey.
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString(), Err.Number, Err.Description, "GetSubSectionSubkeys", "ModComSection", "MelteZo")
        End Try

    End Sub

#End Region

#Region "Function GetSubSectionKeyValue"

    Private Sub GetSubSectionKeyValue(ByVal RootKey As Microsoft.Win32.RegistryKey)

        Dim lInStr As Integer
        Dim sFileData As String
        Dim sExt As String
        Dim sKeyData As String
        Dim sKeyName As String
        Dim sMainKey As String
        Dim sKeyPath As String
        Dim sFileDataPath As String

        Try

            ' Get Main Key and Path
            sMainKey = Mid(RootKey.ToString(), 1, InStr(RootKey.ToString(), "\") - 1)
            ' Splits the key's full name. For example,
            ' "HKEY_LOCAL_MACHINE\SOFTWARE\Classes\CLSID\{x}" gives sMainKey "HKEY_LOCAL_MACHINE"
            ' and, once the leading backslash is stripped, sKeyPath "SOFTWARE\Classes\CLSID\{x}".
            sKeyPath = Replace(RootKey.ToString(), sMainKey, "", 1, -1, CompareMethod.Text)

            ' remove unncessary chars
            Do While Mid$(sKeyPath, 1, 1) = "\"
                sKeyPath = Mid$(sKeyPath, 2)
                System.Windows.Forms.Application.DoEvents()
            Loop

            'get each key name
            For Each sKeyName In RootKey.GetValueNames

                'check if cancel scanning command executed
                If bCancelRegistryScanning = True Then Exit Sub

                ' Get key data
                sKeyData = GetKeyData(RootKey, sMainKey, sKeyPath, sKeyName)

                ShowScanningStatus(sKeyData)

                If sKeyData <> "" Then
                    ' The extension comes from the text after the last backslash. For example,
                    ' "C:\Windows\System32\foo.dll" gives "foo.dll", then "dll". If there is no
                    ' backslash, the whole data is used.
                    lInStr = InStrRev(sKeyData, "\", Len(sKeyData))
                End If

                If lInStr > 0 Then
                    sFileData = Mid$(sKeyData, lInStr + 1)
                    sExt = Trim$(GetExtension(sFileData))
                Else
                    sExt = Trim$(GetExtension(sKeyData))
                End If

                'Assume extension of file length <= 3 and file name contains a dot(.)
                If Len(sExt) <= 3 Then

                    'Check for ocx, ax, exe, dll file extension
                    If InStr(1, sExt, "ocx") > 0 Or InStr(1, sExt, "ax") > 0 Or InStr(1, sExt, "exe") > 0 Or InStr(1, sExt, "dll") > 0 Then

                        ' Data with % goes through GetCorectFilePath for the check, but the repair
                        ' below still receives the raw sKeyData.
                        If (InStr(1, sKeyData, "%") > 0) Then
                            sFileDataPath = Trim(GetCorectFilePath(sKeyData))
                        Else
                            sFileDataPath = Trim(sKeyData)
                        End If

                        'Check file presence in given path
                        If InStr(1, sFileDataPath, "\") > 0 Then
                            If IsFilePresentAtDestination(sFileDataPath) = False Then

                                ' repair registry entry
                                RepairRegistryError(sComSection, sMainKey, sKeyPath, sKeyName, RootKey.GetValueKind(sKeyName), sKeyData)

                            End If
                        End If
                    End If
                End If

                sKeyData = vbNullString

                System.Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString(), Err.Number, Err.Description, "GetSubSectionKeyValue", "ModComSection", "MelteZo")
        End Try

    End Sub

#End Region

End Module
