Option Compare Text

Friend Module ModImproperUninstalled

#Region "Function ScanUninstall"

    Public Sub ScanUninstall()

        Try

            'Initialise root key path
            ObjRegPath = GetMainKey("HKEY_LOCAL_MACHINE")

            'check if key has full permission
            If IsKeyHasFullPermission(ObjRegPath, "") = True Then

                'read subkey
                sKeyFullPath = ObjRegPath.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall", True)

                ' A missing Uninstall key skips the scan but still clears the shared fields.
                If sKeyFullPath Is Nothing Then GoTo ExitSub

                GetUninstallSubkeys(sKeyFullPath)
                sKeyFullPath.Close()
            End If

ExitSub:
            ObjRegPath = Nothing
            sKeyFullPath = Nothing

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString(), Err.Number, Err.Description, "ScanUninstall", "ModImproperUninstalled", "MelteZo")
        End Try

    End Sub

#End Region

#Region "Function GetUninstallSubkeys"

    ''' <summary>
    ''' Recurses into every subkey that has children. Cancel is checked for each subkey so it
    ''' unwinds all levels, and an exception ends only the current level's loop.
    ''' </summary>
    Private Sub GetUninstallSubkeys(ByVal sRootKey As Microsoft.Win32.RegistryKey)

        Dim sSectionKeyName As String
        Dim ObjSection As Microsoft.Win32.RegistryKey

        Try

            For Each sSectionKeyName In sRootKey.GetSubKeyNames

                If bCancelRegistryScanning = True Then Exit Sub

                ' Subkeys without full permission are skipped along with their children.
                If IsKeyHasFullPermission(sRootKey, sSectionKeyName) = True Then

                    'get subkey path
                    ObjSection = sRootKey.OpenSubKey(sSectionKeyName, True)

                    If ObjSection Is Nothing Then GoTo NextSubKey

                    'See if Key has a value
                    GetUninstallKeyValue(ObjSection)

                    'Check for SubKeys
                    If ObjSection.SubKeyCount > 0 Then GetUninstallSubkeys(ObjSection)
                    ObjSection.Close()
                End If
NextSubKey:
                System.Windows.Forms.Application.DoEvents()

            Next

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString(), Err.Number, Err.Description, "GetUninstallSubkeys", "ModImproperUninstalled", "MelteZo")
        End Try

    End Sub

#End Region

#Region "Function GetUninstallKeyValue"

    Private Sub GetUninstallKeyValue(ByVal RootKey As Microsoft.Win32.RegistryKey)

        Dim sKeyData As String
        Dim sKeyName As String
        Dim sMainKey As String
        Dim sKeyPath As String
        Dim sKeyType As String

        Try

            ' Get Main Key and Path
            sMainKey = Mid(RootKey.ToString(), 1, InStr(RootKey.ToString(), "\") - 1)
            sKeyPath = Replace(RootKey.ToString(), sMainKey, "", 1, -1, CompareMethod.Text)

            ' remove unncessary chars
            Do While Mid$(sKeyPath, 1, 1) = "\"
                sKeyPath = Mid$(sKeyPath, 2)
                System.Windows.Forms.Application.DoEvents()
            Loop

            'get each key name
            For Each sKeyName In RootKey.GetValueNames

                ' Unlike Exit Sub elsewhere, Exit For still runs the reset below before returning.
                If bCancelRegistryScanning = True Then Exit For

                ' Value names are compared after Trim and UCase, so any case or padding matches.
                ' All other values are ignored.
                Select Case Trim(UCase(sKeyName))

                    'scan uninstall string and uninstall path
                    Case "UNINSTALLSTRING", "UNINSTALLPATH"

                        ' Get key data
                        sKeyData = GetKeyData(RootKey, sMainKey, sKeyPath, sKeyName)

                        ' Get key type
                        sKeyType = GetKeyType(RootKey.GetValueKind(sKeyName))

                        CheckUninstall(sKeyData, sKeyName, RootKey, sMainKey, sKeyPath, sKeyType)

                    Case "QUIETUNINSTALLSTRING"
                        'scan Quiet uninstall string

                        ' Get key data
                        sKeyData = GetKeyData(RootKey, sMainKey, sKeyPath, sKeyName)

                        ' Get key type
                        sKeyType = GetKeyType(RootKey.GetValueKind(sKeyName))

                        ' Check Quiet uninstall Path Existence
                        CheckUninstall(sKeyData, sKeyName, RootKey, sMainKey, sKeyPath, sKeyType)

                    Case "INSTALLSOURCE", "MODIFYPATH", "DISPLAYICON"
                        'Scan InstallSource, ModifyPath key, DisplayIcon

                        ' Get key data
                        sKeyData = GetKeyData(RootKey, sMainKey, sKeyPath, sKeyName)

                        ' Get key type
                        sKeyType = GetKeyType(RootKey.GetValueKind(sKeyName))

                        'check file Existence
                        CheckUninstall(sKeyData, sKeyName, RootKey, sMainKey, sKeyPath, sKeyType)

                End Select

                System.Windows.Forms.Application.DoEvents()

            Next

            sKeyData = vbNullString

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString(), Err.Number, Err.Description, "GetUninstallKeyValue", "ModImproperUninstalled", "MelteZo")
        End Try

    End Sub

#End Region

#Region "Function CheckUninstall"

    ''' <summary>
    ''' Checks the file named by one uninstall value. Data that does not begin with a drive root
    ''' from GetLogicalDrives, such as a quoted path, is never checked or repaired. The prefix test
    ''' is case-insensitive under Option Compare Text.
    ''' </summary>
    Private Sub CheckUninstall(ByVal sKeyData As String, ByVal sKeyName As String, ByVal RootKey As Microsoft.Win32.RegistryKey, ByVal sMainKey As String, ByVal sKeyPath As String, ByVal sKeyType As String)

        Dim sFilePath As String
        Dim sDrive As String

        Try

            If Trim(sKeyData) = "" Then Exit Sub

            ' Get file path
            'check key data has special path
            If InStr(1, sKeyData, "%") > 0 Then
                sFilePath = Trim(GetCorectFilePath(sKeyData))
            Else
                sFilePath = Trim(sKeyData)
            End If

            ' remove unncessary "\"
            Do While Right(sFilePath, 1) = "\"
                ' Trailing backslashes are dropped so that a folder like "C:\App\" is tested as
                ' "C:\App".
                sFilePath = Mid(sFilePath, 1, Len(sFilePath) - 1)
                System.Windows.Forms.Application.DoEvents()
            Loop


            'File presence Check
            ShowScanningStatus(sFilePath)

            'check file path for each drive
            For Each sDrive In System.IO.Directory.GetLogicalDrives

                ' Check sFilePath  has specified drive
                If Mid(sFilePath, 1, 3) = sDrive Then
                    ' Get correct FileName
                    sFilePath = GetCorrectFileData(sFilePath)

                    ' Check file presence in given path
                    If IsFilePresentAtDestination(sFilePath) = False Then

                        'repair registry entry
                        RepairRegistryError(sUninstallSection, sMainKey, sKeyPath, sKeyName, RootKey.GetValueKind(sKeyName), sKeyData)
                    End If

                    ' Drive roots are distinct, so once one drive matches, no other drive can.
                    Exit For
                End If
                System.Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString(), Err.Number, Err.Description, "CheckUninstall", "ModImproperUninstalled", "MelteZo")
        End Try

    End Sub

#End Region

#Region "Function GetCorrectFileData"

    ''' <summary>
    ''' Strips arguments from a command line by dropping the text from the last comma after the last
    ''' backslash, then from the last "/", then from the first " -" that starts an argument. For
    ''' example, "C:\App\setup.exe /x,0" gives "C:\App\setup.exe", "C:\App\app.exe,0" gives
    ''' "C:\App\app.exe", and "C:\Foo, Inc\un.exe -f"C:\x.isu"" gives "C:\Foo, Inc\un.exe".
    ''' </summary>
    Private Function GetCorrectFileData(ByVal sFileName As String) As String

        Dim lPos As Integer
        Dim sFile As String

        Try

            lPos = InStrRev(sFileName, ",", Len(sFileName))

            If lPos > InStrRev(sFileName, "\", Len(sFileName)) Then
                sFile = Mid$(sFileName, 1, lPos - 1)
            Else
                sFile = sFileName
            End If

            lPos = InStrRev(sFile, "/", Len(sFile))

            If lPos > 0 Then
                sFile = Mid$(sFile, 1, lPos - 1)
            End If

            lPos = System.Text.RegularExpressions.Regex.Match(sFile, " -\S").Index

            If lPos > 0 Then
                sFile = Mid$(sFile, 1, lPos)
            End If

            GetCorrectFileData = Trim(sFile)

        Catch ex As Exception
            ' On error, an empty string is returned after logging.
            GetCorrectFileData = ""
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString(), Err.Number, Err.Description, "GetCorrectFileData", "ModImproperUninstalled", "MelteZo")
        End Try

    End Function

#End Region

End Module
