Option Compare Text

Friend Module ModHelpFilesOfSoftwares

#Region "Function ScanHelpFiles"

    Public Sub ScanHelpFiles()

        Try

            'Initialise root key path
            ObjRegPath = GetMainKey("HKEY_LOCAL_MACHINE")

            'Scan help file of windows soft
            If IsKeyHasFullPermission(ObjRegPath, "") = True Then
                'read subkey
                sKeyFullPath = ObjRegPath.OpenSubKey("SOFTWARE\Microsoft\Windows\Help", True)

                If Not sKeyFullPath Is Nothing Then
                    GetHelpFilesKeyValue(sKeyFullPath)
                    sKeyFullPath.Close()
                End If
            End If

            'Free Key object
            sKeyFullPath = Nothing

            'Scan HTML help file of windows soft
            ObjRegPath = GetMainKey("HKEY_LOCAL_MACHINE")

            'check if key has full permission
            If IsKeyHasFullPermission(ObjRegPath, "") = True Then

                'read subkey
                sKeyFullPath = ObjRegPath.OpenSubKey("SOFTWARE\Microsoft\Windows\HTML Help", True)

                If Not sKeyFullPath Is Nothing Then
                    GetHelpFilesKeyValue(sKeyFullPath)
                    sKeyFullPath.Close()
                End If
            End If
            sKeyFullPath = Nothing

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString(), Err.Number, Err.Description, "ScanHelpFiles", "ModHelpFilesOfSoftwares", "MelteZo")
        End Try

    End Sub

#End Region

#Region "Function GetHelpFilesKeyValue"

    ''' <summary>
    ''' Checks each value of RootKey as a help file entry. Cancel or an exception stops the rest of
    ''' this key's values.
    ''' </summary>
    Public Sub GetHelpFilesKeyValue(ByVal RootKey As Microsoft.Win32.RegistryKey)

        Dim sKeyData As String
        Dim sKeyName As String
        Dim sMainKey As String
        Dim sKeyPath As String
        Dim sFullFilePath As String
        Dim sRootDrive As String 'c:\,D:\ or any drive
        Dim sFileName As String

        ' The root drive is read once per key and is used only for the drive filter below.
        Try

            ' Get root drive
            sRootDrive = Trim(GetSpecialFolder(SPECIAL_FOLDER.ROOT_DRIVE))

            ' Get Main Key and Path
            sMainKey = Mid(RootKey.ToString(), 1, InStr(RootKey.ToString(), "\") - 1)
            sKeyPath = Replace(RootKey.ToString(), sMainKey, "", 1, -1, CompareMethod.Text)

            ' remove unncessary chars
            Do While Mid$(sKeyPath, 1, 1) = "\"
                sKeyPath = Mid$(sKeyPath, 2)
                System.Windows.Forms.Application.DoEvents()
            Loop

            'Read current key values
            For Each sKeyName In RootKey.GetValueNames

                'check if cancel scanning button hit
                If bCancelRegistryScanning = True Then Exit Sub

                'get key data(file name)
                sKeyData = GetKeyData(RootKey, sMainKey, sKeyPath, sKeyName)

                'correct file path
                'Check if Data Corresponding to the Key Value is not null
                If sKeyData <> "" Then

                    ' Get file name
                    If Mid(sKeyData, Len(sKeyData)) = "\" Then
                        ' The value name is the help file name and the data is its folder. For
                        ' example, data "C:\Help" and name "app.chm" give "C:\Help\app.chm".
                        sFileName = sKeyData & sKeyName
                    Else
                        sFileName = sKeyData & "\" & sKeyName
                    End If

                    ' Get full file path
                    If (InStr(1, sFileName, "%") > 0) Then
                        sFullFilePath = Trim(GetCorectFilePath(sFileName))
                    Else
                        sFullFilePath = Trim(sFileName)
                    End If

                    ShowScanningStatus(sFullFilePath)

                    'Check if full file path is on the root drive
                    If InStr(1, sFullFilePath, sRootDrive) > 0 Then

                        ' RepairRegistryError gets the original data, not the expanded path.
                        If IsFilePresentAtDestination(sFullFilePath) = False Then

                            ' repair registry entry
                            RepairRegistryError(sHelpFiles, sMainKey, sKeyPath, sKeyName, RootKey.GetValueKind(sKeyName), sKeyData)

                        End If
                    End If
                End If

                System.Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString(), Err.Number, Err.Description, "GetHelpFilesKeyValue", "ModHelpFilesOfSoftwares", "MelteZo")
        End Try

    End Sub

#End Region

End Module
