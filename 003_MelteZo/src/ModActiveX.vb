' Walks the CLSID branch of HKEY_CLASSES_ROOT depth-first and reads every value under it. When a
' value's data points at a file with an ocx, ax, exe or dll extension, it expands any %token% in
' the path and looks for the file on disk. A file that cannot be found is passed to
' RepairRegistryError under the ActiveX section code. The walk shows progress on
' FrmRegistryCleaner through ShowScanningStatus and stops early when the shared flag
' bCancelRegistryScanning is set. Errors are appended to ErrorLogFile.txt by MakeErroLog. Option
' Compare Text makes InStr and = ignore case, so "OCX" matches "ocx".
Option Compare Text
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.IO

Module ModActiveX

    '''''''''key name for Root Key

    Public Const s_HK_USERS As String = "HKEY_USERS"
    ''' <summary>
    ''' Root key names are kept as text and turned into a RegistryKey by GetMainKey; ScanActiveX
    ''' uses only the classes root.
    ''' </summary>
    Public Const s_HK_CLASSES_ROOT As String = "HKEY_CLASSES_ROOT"
    Public Const s_HK_CURRENT_USER As String = "HKEY_CURRENT_USER"
    Public Const s_HK_LOCAL_MACHINE As String = "HKEY_LOCAL_MACHINE"
    Public Const s_HK_CURRENT_CONFIG As String = "HKEY_CURRENT_CONFIG"

    ''''''''''''''''''''''


    Public Const Reg_Path_Active_X As String = "CLSID"
    Public Const Reg_Path_Sub_Section As String = "SOFTWARE\Classes\CLSID"
    Public Const Reg_Path_Help1 As String = "SOFTWARE\Microsoft\Windows\Help"
    Public Const Reg_Path_Registry_Integrity As String = "SOFTWARE\Classes\CLSID"
    Public Const Reg_Path_Help2 As String = "SOFTWARE\Microsoft\Windows\HTML Help"
    Public Const Reg_Path_Shared_Tools1 As String = "SOFTWARE\Microsoft\Shared Tools"
    Public Const Reg_Path_Font1 As String = "Software\Microsoft\Windows\CurrentVersion\Fonts"
    Public Const Reg_Path_Startup1 As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Public Const Reg_Path_Font2 As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Fonts"
    Public Const Reg_Path_App_Paths As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths"
    Public Const Reg_Path_Uninstall As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
    Public Const Reg_Path_Shared_Tools2 As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\SharedDlls"
    ''' <summary>
    ''' Section codes tag which scan reported an entry; ScanActiveX's walk passes sActiveX_Sec to
    ''' RepairRegistryError. They are labels to compare against, not numbers to compute with.
    ''' </summary>
    Public Const sRegistryInterigity_Sec As String = "0003"
    Public Const sActiveX_Sec As String = "100395"
    Public Const sComSection As String = "2301"
    Public Const sSoftwareInstalled As String = "30032"
    Public Const sHelpFiles As String = "443250"
    Public Const sProgramShradFiles As String = "845"
    Public Const sWindowsStartUp As String = "675"
    Public Const sUninstallSection As String = "37"
    Public Const sWindowsFonts As String = "34568"
    Public Const sWIndowsShorCuts As String = "29"


    ''' <summary>
    ''' ScanActiveX fills ObjRegPath and sKeyFullPath for the length of one scan and sets both back
    ''' to Nothing when it ends.
    ''' </summary>
    Public ObjRegPath As RegistryKey 'variable to open a specific main as key
    Public sSubKeyPath As RegistryKey 'variable to open a sub key
    Public sKeyFullPath As RegistryKey 'variable to open a sub key
    Public RegistryObject As RegistryKey  'variable to dim for reading 
    ''' <summary>
    ''' Checked before each subkey and each value. The loops call Application.DoEvents, so a form
    ''' event can set this flag during a scan and make the walk return at the next check.
    ''' </summary>
    Public bCancelRegistryScanning As Boolean
    Public sRegistry_BackDate As String
    ''' <summary>
    ''' The backup folder and log file sit beside the executable; the folder is named relative to
    ''' it, and its callers put Application.StartupPath in front.
    ''' </summary>
    Public sBackUp_Fol_GLB As String = "\torrinor_pcerrors"
    ''' <summary>
    ''' The full path is built once, when the module is first used, and each line added by
    ''' WriteBackUpEntries is stored Base64-encoded.
    ''' </summary>
    Public sBackUp_File_GLB As String = Application.StartupPath & "\torrinor_pcerrors.ini"
    ''' <summary>
    ''' A bare name with no backslash is taken to be in System32, e.g. "shell32.dll" becomes
    ''' "c:\windows\system32\shell32.dll" (lowercase because GetSpecialFolder lowercases). Quotes
    ''' are removed before the labels and icon are set, and any failure only blanks the file-name
    ''' label.
    ''' </summary>
    Public Sub ShowScanningStatus(ByVal sFile As String)
        Try
            Dim sFilePath As String
            If InStr(sFile, "\") <= 0 Then
                sFilePath = GetSpecialFolder(SPECIAL_FOLDER.SYSTEM32) & "\" & sFile
            Else
                sFilePath = sFile
            End If
            sFilePath = Replace(sFilePath, Chr(34), "")
            FrmRegistryCleaner.lblRegistryScannerSttaus.Text = sFilePath
            FrmRegistryCleaner.lblFileNameOnly.Text = System.IO.Path.GetFileName(sFilePath)
            FrmRegistryCleaner.PicIsOptReqIcons.BackgroundImage = GetIcon(sFilePath)
        Catch ex As Exception
            FrmRegistryCleaner.lblFileNameOnly.Text = ""
        End Try
    End Sub
    ''' <summary>
    ''' Opens the file in append mode on each call, so entries build up across scans and runs.
    ''' FreeFile picks a file number not in use, and the file is closed after each single line.
    ''' </summary>
    Public Sub WriteBackUpEntries(ByVal sLine As String)
        Dim iFNo As Integer
        Try
            iFNo = FreeFile()
            FileOpen(iFNo, sBackUp_File_GLB, OpenMode.Append)
            PrintLine(iFNo, EncryptData(sLine))
            FileClose(iFNo)
        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString() & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "WriteBackUpEntries", "ModActiveX", "MelteZo")
        End Try
    End Sub
    ''' <summary>
    ''' ASCII encoding turns each character outside ASCII into "?", so "ab" gives the bytes 97 and
    ''' 98 and then "YWI=". If encoding throws, the input comes back unchanged.
    ''' </summary>
    Public Function EncryptData(ByVal sData As String) As String
        Dim asciiData() As Byte
        Try
            ' Convert plain text into a byte array.
            asciiData = System.Text.Encoding.ASCII.GetBytes(sData)
            ' Encode into Base-64 using the Convert object
            Return Convert.ToBase64String(asciiData)
        Catch ex As Exception
            Return sData
        End Try
    End Function
    ''' <summary>
    ''' Text that is not valid Base64 makes FromBase64String throw, so such a line is returned as it
    ''' was.
    ''' </summary>
    Public Function DecryptData(ByVal sData As String) As String
        Dim asciiData() As Byte
        Try
            ' Decode the Base-64 text into a byte array.
            asciiData = Convert.FromBase64String(sData)
            ' Convert the byte array back into plain text
            Return System.Text.Encoding.ASCII.GetString(asciiData)
        Catch ex As Exception
            Return sData
        End Try
    End Function
    ''' <summary>
    ''' An empty path gives Nothing. An existing file gives its associated icon as a bitmap. A path
    ''' Dir cannot find, or any exception, gives the tool image from the resources.
    ''' </summary>
    Public Function GetIcon(ByVal sFilePath As String) As Image

        Try
            GetIcon = Nothing
            sFilePath = Replace(sFilePath, Chr(34), "")
            If sFilePath = "" Then
                Exit Function
            End If
            If Dir(sFilePath, FileAttribute.Normal) <> "" Then
                GetIcon = Drawing.Icon.ExtractAssociatedIcon(sFilePath).ToBitmap()
            Else
                GetIcon = My.Resources.tool
            End If
            Return GetIcon
        Catch ex As Exception
            GetIcon = My.Resources.tool
        End Try
    End Function
    ''' <summary>
    ''' This is a busy wait that pumps messages, so form events, including a cancel, run during the
    ''' pause. A zero or negative count returns at the first check.
    ''' </summary>
    Public Sub WaitForSomeSeconds(ByVal lSecondWait As Integer)
        Dim TotalSec As Long
        Dim lDateTime As Date
        Try
            lDateTime = Date.Now

            Do

                ' Elapsed seconds are measured from the date and time at the start, so a wait
                ' across midnight ends too, and DoEvents keeps the form running while waiting.
                TotalSec = DateDiff("s", lDateTime, Date.Now)
                If TotalSec >= lSecondWait Then
                    Exit Do
                End If
                Application.DoEvents()
            Loop
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' File.Delete is tried first. If Dir still finds the file, Kill is tried as a second attempt.
    ''' With bWait set, each attempt is followed by a one-second pause. Exceptions are swallowed, so
    ''' the caller gets no sign of a failed delete.
    ''' </summary>
    Public Sub DeleteFileCompletely(ByVal sFilePath As String, ByVal bWait As Boolean)
        Try


            If Dir(sFilePath, FileAttribute.Normal) <> "" Then
                File.Delete(sFilePath)
                If bWait Then WaitForSomeSeconds(1)
            End If
            If Dir(sFilePath, FileAttribute.Normal) <> "" Then
                Kill(sFilePath)
                If bWait Then WaitForSomeSeconds(1)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the text after the last dot, with quotes removed and cut at the first space. For
    ''' example, "c:\a\foo.dll /s" gives "dll". Only spaces end the extension, so "foo.dll,1" gives
    ''' "dll,1". Input that is blank or has no dot gives "".
    ''' </summary>
    Public Function GetExtension(ByVal sFile As String) As String
        Try

            Dim i As Integer
            Dim p As Integer
            Dim s As String
            Dim sTmp As String
            Dim STMP1 As String

            STMP1 = ""
            GetExtension = ""
            If Trim(sFile) = "" Then
                Exit Function
            End If

            p = InStrRev(sFile, ".", Len(sFile), CompareMethod.Text)

            If p > 0 Then

                ' s runs up to and including the dot, so Mid from Len(s)+1 starts at the first
                ' character after it.
                s = Mid(sFile, 1, p)

                STMP1 = Mid(sFile, Len(s) + 1)
                sTmp = ""
                STMP1 = Replace(STMP1, Chr(34), "")
                ' Characters are copied one at a time until Trim reduces one to "", which marks
                ' the first space after the dot.
                For i = 1 To Len(STMP1)
                    If Trim(Mid(STMP1, i, 1)) = "" Then
                        Exit For
                    End If
                    sTmp = sTmp & Mid(STMP1, i, 1)
                Next i
                GetExtension = Trim(sTmp)
            End If
        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString() & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "GetExtension", "ModActiveX", "MelteZo")
            GetExtension = ""
        End Try
    End Function
    ''' <summary>
    ''' Opens CLSID with write access and recurses through it only when IsKeyHasFullPermission
    ''' allows the root. OpenSubKey returns Nothing for a missing key, and the walk is then skipped.
    ''' </summary>
    Public Sub ScanActiveX()
        Try

            'get the main key from the string say "HKEY_CLASSES_ROOT"
            ObjRegPath = GetMainKey(s_HK_CLASSES_ROOT)

            'check permision
            If IsKeyHasFullPermission(ObjRegPath, "") Then
                sKeyFullPath = ObjRegPath.OpenSubKey(Reg_Path_Active_X, True)
                If Not sKeyFullPath Is Nothing Then
                    'read the key values now
                    GetActiveXSubkeys(sKeyFullPath)
                    sKeyFullPath.Close()
                End If
            End If
            ' Clears the shared module-level keys once the scan ends. The root is one of the
            ' predefined Registry keys, which are never closed.
            ObjRegPath = Nothing
            sKeyFullPath = Nothing
        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString() & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "ScanActiveX", "ModActiveX", "MelteZo")
        End Try
    End Sub
    ''' <summary>
    ''' Works depth-first. A key's own values are checked before its children, and each opened
    ''' subkey is closed after its children return. Each level has its own Catch, so an error ends
    ''' the loop at that level only. The parent level then closes the key and goes on with its
    ''' siblings.
    ''' </summary>
    Private Sub GetActiveXSubkeys(ByVal sRootKey As RegistryKey)
        'get  the  active x sub key from the root key
        Dim Subs As String
        Dim ObjSubKey As RegistryKey
        Try
            For Each Subs In sRootKey.GetSubKeyNames
                If bCancelRegistryScanning Then Exit Sub
                If (IsKeyHasFullPermission(sRootKey, Subs)) Then
                    ObjSubKey = sRootKey.OpenSubKey(Subs, True)
                    If Not ObjSubKey Is Nothing Then
                        'read the key values
                        GetActiveXKeyValue(ObjSubKey)
                        If (ObjSubKey.SubKeyCount > 0) Then
                            GetActiveXSubkeys(ObjSubKey)
                        End If
                        ObjSubKey.Close()
                    End If
                End If
                Application.DoEvents()
            Next
        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString() & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "GetActiveXSubKeys", "ModActiveX", "MelteZo")
        End Try
    End Sub
    ''' <summary>
    ''' Only the first token found, in the order listed here, is replaced. For example,
    ''' "%SystemRoot%\system32\foo.dll" becomes "c:\windows\system32\foo.dll". Quotes are removed
    ''' first, and an exception returns "".
    ''' </summary>
    Public Function GetCorectFilePath(ByVal sNameORValue As String) As String
        Dim sDestpath As String
        Try

            sNameORValue = Replace(sNameORValue, Chr(34), "")
            If InStr(1, sNameORValue, "%CommonProgramFiles%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.COMMON_PROGRAM_FILES)
                sNameORValue = Replace(sNameORValue, "%CommonProgramFiles%", sDestpath)
            ElseIf InStr(1, sNameORValue, "%ProgramFiles%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.PROGRAM_FILES)
                sNameORValue = Replace(sNameORValue, "%ProgramFiles%", sDestpath)
            ElseIf InStr(1, sNameORValue, "%desktop%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.DESKTOP)
                sNameORValue = Replace(sNameORValue, "%desktop%", sDestpath)
            ElseIf InStr(1, sNameORValue, "%FAVORITESDIR%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.FAVORITES)
                sNameORValue = Replace(sNameORValue, "%FAVORITESDIR%", sDestpath)
            ElseIf InStr(1, sNameORValue, "%recent%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.RECENT)
                sNameORValue = Replace(sNameORValue, "%recent%", sDestpath)
            ElseIf InStr(1, sNameORValue, "%system%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.SYSTEM)
                sNameORValue = Replace(sNameORValue, "%system%", sDestpath)
            ElseIf InStr(1, sNameORValue, "%SystemDirectory%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.SYSTEM32)
                sNameORValue = Replace(sNameORValue, "%SystemDirectory%", sDestpath)

            ElseIf InStr(1, sNameORValue, "%SystemRoot%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.WINDOWS)
                sNameORValue = Replace(sNameORValue, "%SystemRoot%", sDestpath)
            ElseIf InStr(1, sNameORValue, "%windir%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.WINDOWS)
                sNameORValue = Replace(sNameORValue, "%windir%", sDestpath)
            ElseIf InStr(1, sNameORValue, "%HomeDrive%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.WINDOWS)
                ' The token is replaced by the drive, e.g. "c:", and the rest of the path is kept.
                sNameORValue = Replace(sNameORValue, "%HomeDrive%", Mid(sDestpath, 1, 2))
            ElseIf InStr(1, sNameORValue, "%SystemDrive%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.WINDOWS)
                sNameORValue = Replace(sNameORValue, "%SystemDrive%", Mid(sDestpath, 1, 2))
            ElseIf InStr(1, sNameORValue, "%RootDrive%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.WINDOWS)
                sNameORValue = Replace(sNameORValue, "%RootDrive%", Mid(sDestpath, 1, 2))
            ElseIf InStr(1, sNameORValue, "%USERPROFILE%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.DESKTOP)
                sDestpath = Replace(sDestpath, "\Desktop", "")
                sNameORValue = Replace(sNameORValue, "%USERPROFILE%", sDestpath)

            ElseIf InStr(1, sNameORValue, "%TEMPLATESDIR%") > 0 Then
                sDestpath = GetSpecialFolder(SPECIAL_FOLDER.DESKTOP)
                sDestpath = Replace(sDestpath, "\Desktop", "\Templates")
                sNameORValue = Replace(sNameORValue, "%TEMPLATESDIR%", sDestpath)
            End If
            Return sNameORValue
        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString() & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "GetCorrectFilePath", "ModActiveX", "MelteZo")
            GetCorectFilePath = ""
        End Try
    End Function
    ''' <summary>
    ''' Each value selects one case in GetSpecialFolder. PROGRAMS maps to the Start menu Programs
    ''' folder, and ROOT_DRIVE is never chosen by GetCorectFilePath.
    ''' </summary>
    Public Enum SPECIAL_FOLDER
        COMMON_PROGRAM_FILES = 0
        PROGRAM_FILES = 1
        PROGRAMS = 2
        SYSTEM32 = 3
        WINDOWS = 4
        SYSTEM = 5
        ROOT_DRIVE = 6
        RECENT = 7
        FAVORITES = 8
        DESKTOP = 9
    End Enum

    '--------------------------------------------------------------------------------------
    'FUNCTION            : GetSpecialFolder
    'DESCRIPTION         : Takes as a parameter a SPECIAL_FOLDER enumvariable and returns
    '                    : the appropriate folder as a string
    'PARAMETERS          :     mFolder - the special folder to get
    'RETURNS             : the windows folder
    '--------------------------------------------------------------------------------------
    Public Function GetSpecialFolder(ByVal mfolder As SPECIAL_FOLDER) As String

        ' Every result is trimmed and lowercased, and a value with no matching case gives "".
        ' Callers add "\" and a file name themselves.
        Dim sFolderPath As String
        Try
            sFolderPath = ""
            Select Case mfolder
                Case SPECIAL_FOLDER.COMMON_PROGRAM_FILES
                    sFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles)
                Case SPECIAL_FOLDER.PROGRAM_FILES
                    sFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
                Case SPECIAL_FOLDER.PROGRAMS
                    sFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.Programs)
                Case SPECIAL_FOLDER.SYSTEM
                    sFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.System)
                    ' Every "32" is removed from the System path, so "C:\Windows\System32" gives
                    ' "c:\windows\system".
                    sFolderPath = Replace(sFolderPath, "32", "")
                Case SPECIAL_FOLDER.SYSTEM32
                    sFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.System)
                Case SPECIAL_FOLDER.WINDOWS
                    sFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.System)
                    ' The path is uppercased before "\SYSTEM32" is removed, so the match does not
                    ' depend on case. "C:\Windows\System32" gives "c:\windows".
                    sFolderPath = Replace(Trim(UCase(sFolderPath)), UCase("\System32"), "")
                Case SPECIAL_FOLDER.ROOT_DRIVE
                    sFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.System)
                    sFolderPath = Replace(Trim(UCase(sFolderPath)), UCase("\System32"), "")
                    ' Removing "WINDOWS" from the Windows folder leaves the drive root, e.g.
                    ' "C:\WINDOWS" gives "c:\".
                    sFolderPath = Replace(Trim(UCase(sFolderPath)), UCase("Windows"), "")
                Case SPECIAL_FOLDER.RECENT
                    sFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.Recent)
                Case SPECIAL_FOLDER.DESKTOP
                    sFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                Case SPECIAL_FOLDER.FAVORITES
                    sFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.Favorites)
            End Select
            Return Trim(LCase(sFolderPath))
        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString() & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "GetSpecialFolder", "ModActiveX", "MelteZo")
            GetSpecialFolder = ""
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the file is found at its own path or, by name alone, in System32, the
    ''' Windows folder, Programs, System, Common Program Files or Program Files, searched in that
    ''' order. It returns False only when every one of these misses.
    ''' </summary>
    Public Function IsFilePresentAtDestination(ByVal sKeyData As String) As Boolean
        ' Static keeps the variable alive between calls, but the first step clears it, so nothing
        ' carries over from one call to the next.
        Static sFile As String
        Dim iIndex As Integer
        Dim sExt As String
        Try
            sFile = vbNullString
            iIndex = InStrRev(sKeyData, ".")
            If iIndex > 0 Then
                ' A backslash after the last dot means that dot belongs to a folder name, so the
                ' whole string is used as the path.
                If InStr(iIndex, sKeyData, "\") > 0 Then
                    sFile = sKeyData
                Else
                    sExt = GetExtension(sKeyData)
                    ' The string is cut right after the extension, dropping any arguments. For
                    ' "c:\x\foo.dll /s", with the dot at 9 and extension "dll", Mid(1, 12) gives
                    ' "c:\x\foo.dll".
                    sFile = Trim(Mid(sKeyData, 1, iIndex + Len(sExt)))
                End If
            Else
                sFile = sKeyData
            End If
            IsFilePresentAtDestination = True
            If CheckTheFile(sFile) Then
                Exit Function
            End If
            ' Keeps only the part after the last backslash, so the name can be looked for in each
            ' system folder.
            iIndex = InStrRev(sFile, "\", Len(sFile))
            sFile = Mid(sFile, iIndex + 1)
            If Not CheckTheFile(GetSpecialFolder(SPECIAL_FOLDER.SYSTEM32) & "\" & sFile) Then
                If Not CheckTheFile(GetSpecialFolder(SPECIAL_FOLDER.WINDOWS) & "\" & sFile) Then
                    If Not CheckTheFile(GetSpecialFolder(SPECIAL_FOLDER.PROGRAMS) & "\" & sFile) Then
                        If Not CheckTheFile(GetSpecialFolder(SPECIAL_FOLDER.SYSTEM) & "\" & sFile) Then
                            If Not CheckTheFile(GetSpecialFolder(SPECIAL_FOLDER.COMMON_PROGRAM_FILES) & "\" & sFile) Then
                                If Not CheckTheFile(GetSpecialFolder(SPECIAL_FOLDER.PROGRAM_FILES) & "\" & sFile) Then
                                    IsFilePresentAtDestination = False
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString() & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "IsFilePresentAtDestination", "ModActiveX", "MelteZo")
        End Try
    End Function
    ''' <summary>
    ''' Quotes and "@" are removed first, and any path containing "|" counts as present. The file
    ''' counts as present when Dir finds it with any of the listed attributes. The result is set to
    ''' True first, so an exception in Dir leaves the file counted as present.
    ''' </summary>
    Private Function CheckTheFile(ByVal sFile As String) As Boolean
        'check every file compnent for destination
        Try
            CheckTheFile = True
            sFile = Replace(sFile, Chr(34), "")
            sFile = Trim(Replace(sFile, "@", ""))
            If InStr(sFile, "|") > 0 Then
                CheckTheFile = True
                Exit Function
            End If
            If (Dir(sFile, FileAttribute.Directory) = "") Then
                If (Dir(sFile, FileAttribute.Normal) = "") Then
                    If (Dir(sFile, FileAttribute.Archive) = "") Then
                        If (Dir(sFile, FileAttribute.Hidden) = "") Then
                            If (Dir(sFile, FileAttribute.Normal) = "") Then
                                If (Dir(sFile, FileAttribute.ReadOnly) = "") Then
                                    If (Dir(sFile, FileAttribute.System) = "") Then
                                        CheckTheFile = False
                                        Exit Function
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString() & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "CheckTheFile", "ModActiveX", "MelteZo")
        End Try
    End Function
    Private Sub GetActiveXKeyValue(ByVal RootKey As RegistryKey)
        Dim iIndex As Integer
        Dim sFile As String
        Dim Value As String
        Dim sKeyData As String
        Dim MainKey As String, SUbKey As String
        Try
            ' RegistryKey.ToString gives the full name, e.g.
            ' "HKEY_CLASSES_ROOT\CLSID\{...}\InprocServer32". MainKey is the text before the first
            ' backslash, and SUbKey is the rest with its leading backslashes removed.
            MainKey = Mid(RootKey.ToString, 1, InStr(RootKey.ToString, "\") - 1)
            SUbKey = Replace(RootKey.ToString, MainKey, "")
            Do While Mid(SUbKey, 1, 1) = "\"
                SUbKey = Mid(SUbKey, 2)
                Application.DoEvents()
            Loop

            For Each Value In RootKey.GetValueNames
                If bCancelRegistryScanning Then Exit Sub
                ' For each value, the data is fetched and shown. Its extension is then taken from
                ' the part after the last backslash.
                sKeyData = GetKeyData(RootKey, MainKey, SUbKey, Value)
                ShowScanningStatus(sKeyData)
                If Not sKeyData = "" Then iIndex = InStrRev(sKeyData, "\", Len(sKeyData))
                If iIndex > 0 Then
                    sFile = Mid(sKeyData, iIndex + 1)
                    sFile = Trim(GetExtension(sFile))
                Else
                    sFile = Trim(GetExtension(sKeyData))
                End If
                ' Accepts an extension of at most three characters that contains ocx, ax, exe or
                ' dll. The check is case-insensitive, so "DLL" passes and "dll,1" does not.
                If Len(sFile) <= 3 Then
                    If InStr(1, sFile, "ocx") > 0 Or InStr(1, sFile, "ax") > 0 Or InStr(1, sFile, "exe") > 0 Or InStr(1, sFile, "dll") > 0 Then
                        Dim sTmp As String

                        If InStr(1, sKeyData, "%") > 0 Then
                            sTmp = Trim(GetCorectFilePath(sKeyData))
                        Else
                            sTmp = Trim(sKeyData)
                        End If
                        ShowScanningStatus(sTmp)
                        ' Only data that holds a folder path is checked, so a bare file name is
                        ' never reported. The value's original, unexpanded data is what goes to
                        ' RepairRegistryError, together with its value kind.
                        If InStr(1, sTmp, "\") > 0 Then
                            If Not IsFilePresentAtDestination(sTmp) Then
                                RepairRegistryError(sActiveX_Sec, MainKey, SUbKey, Value, RootKey.GetValueKind(Value), sKeyData)
                            End If
                        End If
                    End If
                End If
                sKeyData = vbNullString
                Application.DoEvents()
            Next
        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString() & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "GetActiveXKeyValue", "ModActiveX", "MelteZo")
        End Try
    End Sub
    ''' <summary>
    ''' On Error Resume Next keeps a logging failure from raising a new error inside the caller's
    ''' Catch. Each call appends one line of the form "date - number - description - procedure -
    ''' module - product".
    ''' </summary>
    Public Sub MakeErroLog(ByVal sLongDateTime As String, ByVal sErrorNumber As Integer, ByVal sErrDesc As String, ByVal sProcedure As String, ByVal sModName As String, ByVal sProductName As String)
        On Error Resume Next
        Dim iFNo As Integer = FreeFile()
        FileOpen(iFNo, Application.StartupPath & "\ErrorLogFile.txt", OpenMode.Append)
        PrintLine(iFNo, sLongDateTime & " - " & sErrorNumber & " - " & sErrDesc & " - " & sProcedure & " - " & sModName & " - " & sProductName)
        FileClose(iFNo)
    End Sub
End Module
