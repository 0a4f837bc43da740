' Reads, backs up, deletes and restores Windows registry values for a registry cleaner, and backs
' up and deletes shortcut files the same way. GetKeyData turns a value of any supported kind into
' text, and SaveToRegistry with the Write functions turns that text back into a typed value, so
' the two sides must agree on the text formats. RepairRegistryError writes a "^^^^"-joined backup
' record before anything is deleted. Hive names travel as full names such as "HKEY_LOCAL_MACHINE"
' or as the digit codes from GetMainKeyConst. Errors are logged through MakeErroLog and not
' rethrown, so callers get a fallback value instead.
Option Compare Text
Option Explicit On
Option Strict On
Imports Microsoft.Win32

Module ModRegistryScanner

    ''' <summary>
    ''' Returns True only when the subkey can be opened for writing. OpenSubKey gives Nothing for a
    ''' missing key and throws SecurityException when write access is denied, and both cases end in
    ''' False. The key is closed at once, so the check holds no handle.
    ''' </summary>
    Public Function IsKeyHasFullPermission(ByVal sRootKey As RegistryKey, ByVal sSubKeyName As String) As Boolean
        Try
            IsKeyHasFullPermission = False

            Dim WriteKey As RegistryKey

            WriteKey = sRootKey.OpenSubKey(sSubKeyName, True)

            If Not WriteKey Is Nothing Then
                IsKeyHasFullPermission = True
                WriteKey.Close()
                WriteKey = Nothing
            End If

        Catch se As System.Security.SecurityException
            IsKeyHasFullPermission = False
        Catch ex As Exception
            IsKeyHasFullPermission = False
        End Try

    End Function

    ''' <summary>
    ''' The codes are the numeric values of RegistryValueKind (String 1, ExpandString 2, Binary 3,
    ''' DWord 4, MultiString 7, QWord 11). SaveToRegistry picks its writer from these names, so any
    ''' other code yields "Unknown" and nothing is written.
    ''' </summary>
    Public Function GetKeyType(ByVal sKeyType As Integer) As String

        Try

            Select Case sKeyType

                Case 1
                    GetKeyType = "REG_SZ"

                Case 2
                    GetKeyType = "REG_EXPAND_SZ"

                Case 3
                    GetKeyType = "REG_BINARY"

                Case 4
                    GetKeyType = "REG_DWORD"

                Case 7
                    GetKeyType = "REG_MULTI_SZ"

                Case 11
                    GetKeyType = "REG_QWORD"

                Case Else
                    GetKeyType = "Unknown"

            End Select

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "GetKeyData", "ModRegistryScanner", "MelteZo")
            GetKeyType = "Unknown"
        End Try

    End Function

    ''' <summary>
    ''' With Option Compare Text the hive names match without regard to case, so "hkey_users" also
    ''' gives Registry.Users. Any name that is not listed, including an empty string, falls to
    ''' Registry.CurrentConfig.
    ''' </summary>
    Public Function GetMainKey(ByVal sMainKey As String) As RegistryKey


        Try
            Select Case sMainKey
                Case "HKEY_CLASSES_ROOT"
                    GetMainKey = Registry.ClassesRoot
                    Exit Function
                Case "HKEY_CURRENT_USER"
                    GetMainKey = Registry.CurrentUser
                    Exit Function
                Case "HKEY_LOCAL_MACHINE"
                    GetMainKey = Registry.LocalMachine
                    Exit Function
                Case "HKEY_USERS"
                    GetMainKey = Registry.Users
                    Exit Function
                Case Else
                    GetMainKey = Registry.CurrentConfig
            End Select

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "GetMainKey", "ModRegistryScanner", "MelteZo")
            GetMainKey = Registry.CurrentUser
        End Try

    End Function

    ''' <summary>
    ''' RootKey must already be the opened key that holds sKeyName. The hive and path arguments are
    ''' not read here. The text made for each kind is the same text the matching Write function
    ''' parses back, so changing one format means changing its writer too.
    ''' </summary>
    Public Function GetKeyData(ByVal RootKey As RegistryKey, ByVal sMainKey As String, ByVal sKeyPath As String, ByVal sKeyName As String) As String

        Dim iCount As Integer
        Dim sKeyType As RegistryValueKind
        Dim KeyData As String


        Try

            iCount = 0

            sKeyType = RootKey.GetValueKind(sKeyName)


            Select Case sKeyType
                Case Microsoft.Win32.RegistryValueKind.Binary

                    'If binary should be converted into two Hexa digit together

                    Dim sbKeyData As New System.Text.StringBuilder()
                    Dim bBinaryStr() As Byte
                    bBinaryStr = CType(RootKey.GetValue(sKeyName), Byte())

                    ' Each byte becomes two upper-case hex digits and a space, so bytes 10, 31 and
                    ' 255 give "0A 1F FF " before the trailing space is trimmed. WriteBinary
                    ' splits on those spaces.
                    For iCount = 0 To bBinaryStr.Length - 1
                        sbKeyData.AppendFormat("{0:X2} ", bBinaryStr(iCount))
                        Application.DoEvents()
                    Next

                    GetKeyData = Trim(sbKeyData.ToString)

                Case Microsoft.Win32.RegistryValueKind.DWord

                    ' GetValue returns the DWORD as a signed Int32, so the text is signed decimal.
                    ' WriteDword reads it back with Val.
                    GetKeyData = Trim(RootKey.GetValue(sKeyName).ToString)

                Case Microsoft.Win32.RegistryValueKind.ExpandString

                    ' DoNotExpandEnvironmentNames keeps %NAME% references as raw text, so
                    ' restoring through WriteExpand_SZ stores the same unexpanded string.
                    GetKeyData = Trim(CType(RootKey.GetValue(sKeyName, " ", Microsoft.Win32.RegistryValueOptions.DoNotExpandEnvironmentNames), String))

                Case Microsoft.Win32.RegistryValueKind.MultiString

                    Dim KeyDataArray() As String
                    KeyDataArray = CType(RootKey.GetValue(sKeyName), String())

                    ' The strings are joined with CR LF, which is the delimiter WriteMulti_SZ
                    ' splits on. For example {"a","b"} becomes "a" CR LF "b". The first element is
                    ' taken before the loop, so an empty array throws here and the catch returns
                    ' "".
                    KeyData = KeyDataArray(0)

                    For iCount = 1 To KeyDataArray.Length - 1
                        KeyData = KeyData & Chr(13) & Chr(10) & KeyDataArray(iCount)
                        Application.DoEvents()
                    Next

                    GetKeyData = Trim(KeyData)


                Case Microsoft.Win32.RegistryValueKind.QWord

                    ' A QWORD comes back as Int64, so the text is signed decimal that CLng in
                    ' WriteQword can parse.
                    GetKeyData = Trim(RootKey.GetValue(sKeyName).ToString)

                Case Microsoft.Win32.RegistryValueKind.String

                    Dim sStr As String
                    sStr = CType(RootKey.GetValue(sKeyName, vbNull, Microsoft.Win32.RegistryValueOptions.DoNotExpandEnvironmentNames), String)

                    GetKeyData = Trim(sStr)

                Case Else

                    ' Kinds with no text form here, such as None or Unknown, give an empty string.
                    GetKeyData = ""

            End Select


        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "GetKeyData", "ModRegistryScanner", "MelteZo")
            GetKeyData = ""
        End Try

    End Function

    ''' <summary>
    ''' A shortcut section takes sMainKey as the shortcut file path and sKeyPath as its target.
    ''' Every other section deletes a registry value, first writing a seven-field backup record:
    ''' section, hive code, path, name, type code, data and backup date.
    ''' </summary>
    Public Sub RepairRegistryError(ByVal sSection As String, ByVal sMainKey As String, ByVal sKeyPath As String, ByVal sKeyName As String, ByVal sKeyType As Integer, ByVal sKeyData As String)

        Dim iCounter As Long
        Dim sMainKeyConst As String

        Try

            FrmRegistryCleaner.lblScanningOptimising.Text = "Optimizing ..."

            Select Case sSection

                Case sWIndowsShorCuts

                    DeleteShourcutFile(sMainKey, sKeyPath)

                Case Else

                    ' The hive is stored as its digit code, for example "HKEY_CURRENT_USER"
                    ' becomes "2", and GetMainKeyConst with False turns it back when the record is
                    ' read.
                    sMainKeyConst = GetMainKeyConst(sMainKey, True)

                    WriteBackUpEntries(sSection & "^^^^" & sMainKeyConst & "^^^^" & sKeyPath & "^^^^" & sKeyName & "^^^^" & CStr(sKeyType) & "^^^^" & sKeyData & "^^^^" & sRegistry_BackDate)

                    ' The backup is written first, so a value is deleted only after a record of it
                    ' exists. The full path is rebuilt as "hive\path" because DeleteFromRegistry
                    ' splits off the hive itself.
                    DeleteFromRegistry(sMainKey & "\" & sKeyPath, sKeyName)

            End Select

            WaitForSomeSeconds(1)

            FrmRegistryCleaner.lblScanningOptimising.Text = "Verifying :"

            ' The repaired count lives only in the label text. It is parsed, incremented and
            ' written back, so the label must hold a number, or the conversion throws and the
            ' catch only logs it.
            iCounter = CLng(FrmRegistryCleaner.lblRegistryErrors.Text)
            iCounter = iCounter + 1
            FrmRegistryCleaner.lblRegistryErrors.Text = CStr(iCounter)

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "RepairRegistryError", "ModRegistryScanner", "MelteZo")
        End Try
    End Sub

    ''' <summary>
    ''' The file is copied into the backup folder under a numeric name before it is deleted. The
    ''' backup record keeps the original path, the backup file name and the target, so the file can
    ''' be copied back later.
    ''' </summary>
    Private Sub DeleteShourcutFile(ByVal sSourceFile As String, ByVal sTarget As String)
        Dim iDeleteCount As Integer
        Dim rndNextFileName As Random
        Dim sBackupFileName As String
        Dim sBackUpEntry As String

        Try

            rndNextFileName = New Random

            ' The separators and any spaces are stripped from the time so that only digits remain.
            ' For example "15:45:12" becomes "154512", and Random.Next(154512) then gives a start
            ' number from 0 to 154511. If anything other than digits is left, CInt throws and the
            ' catch logs it, so no copy is made.
            sBackupFileName = Replace(Date.Now.ToLongTimeString, ":", "")
            sBackupFileName = Replace(sBackupFileName, "-", "")
            sBackupFileName = Replace(sBackupFileName, "/", "")
            sBackupFileName = Replace(sBackupFileName, "\", "")
            sBackupFileName = Replace(sBackupFileName, "am", "")
            sBackupFileName = Replace(sBackupFileName, "pm", "")
            sBackupFileName = Trim(Replace(sBackupFileName, " ", ""))

            iDeleteCount = rndNextFileName.Next(CInt(sBackupFileName))

            MakeFolder(Application.StartupPath & sBackUp_Fol_GLB)

            ' A number already taken by an earlier backup is passed over, so no copy is overwritten.
            Do While Dir(Application.StartupPath & sBackUp_Fol_GLB & "\" & CStr(iDeleteCount), FileAttribute.Normal) <> ""
                iDeleteCount = iDeleteCount + 1
            Loop

            sBackupFileName = Application.StartupPath & sBackUp_Fol_GLB & "\" & CStr(iDeleteCount)

            FileSystem.FileCopy(sSourceFile, sBackupFileName)

            ' The three empty fields between the target and the date keep the record at the same
            ' seven-field layout that RepairRegistryError writes for registry values.
            sBackUpEntry = sWIndowsShorCuts & "^^^^" & sSourceFile & "^^^^" & System.IO.Path.GetFileName(sBackupFileName) & "^^^^" & sTarget & "^^^^^^^^^^^^" & sRegistry_BackDate

            WriteBackUpEntries(sBackUpEntry)

            ' The copy is made before the source is deleted, so a failed copy throws into the
            ' catch and the source stays in place.
            DeleteFileCompletely(sSourceFile, False)    'Delete with backup

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "DeleteShourcutFile", "ModRegistryScanner", "MelteZo")
        End Try
    End Sub

    Public Sub MakeFolder(ByVal sFolPath As String)

        'Check folder, files, sub-folder, exe files exits in the file system
        'if not available then create those
        Try
            ' Dir with vbDirectory returns "" when the folder does not exist. MkDir creates only
            ' the last folder, so its parent must already exist.
            If Dir(sFolPath, vbDirectory) = "" Then
                MkDir(sFolPath)
                WaitForSomeSeconds(1)
            End If
        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "MakeFolder", "ModRegistryScanner", "MelteZo")
        End Try
    End Sub

    ''' <summary>
    ''' KeyPath must begin with a hive name followed by a backslash. For example
    ''' "HKEY_CURRENT_USER\Software\X" splits into the hive "HKEY_CURRENT_USER" and the path
    ''' "Software\X". A path with no backslash makes InStr return 0, so Mid throws, and the error is
    ''' only logged.
    ''' </summary>
    Public Sub DeleteFromRegistry(ByVal KeyPath As String, ByVal KeyName As String)
        Try
            Dim MainKeyStr As String
            Dim MainKeyObj As RegistryKey
            Dim KeyPathStr As String

            MainKeyStr = Mid(KeyPath, 1, InStr(KeyPath, "\") - 1)

            MainKeyObj = GetMainKey(MainKeyStr)
            KeyPathStr = Replace(KeyPath, MainKeyStr, "")

            ' Leading backslashes left after the hive name is removed are stripped, because
            ' OpenSubKey expects a path relative to the hive.
            Do While Mid(KeyPathStr, 1, 1) = "\"
                KeyPathStr = Mid(KeyPathStr, 2)
                Application.DoEvents()
            Loop
            MainKeyObj = MainKeyObj.OpenSubKey(KeyPathStr, True)

            ' A missing subkey gives Nothing, and then nothing is changed and no error is logged.
            If Not MainKeyObj Is Nothing Then
                ' A blank name stands for the key's default value. It is emptied rather than
                ' deleted.
                If Trim(KeyName) = "" Then
                    MainKeyObj.SetValue(KeyName, "")
                Else
                    MainKeyObj.DeleteValue(KeyName)
                End If
            End If

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "DeleteFromRegistry", "ModRegistryScanner", "MelteZo")
        End Try

    End Sub

    ''' <summary>
    ''' With bRetInteger True it maps a hive name to its digit code, for example
    ''' "HKEY_LOCAL_MACHINE" to "3". With False it maps a code back to a name. Any unknown name
    ''' gives "4", and any unknown code gives "HKEY_CURRENT_CONFIG", so both directions round-trip
    ''' for the five hives.
    ''' </summary>
    Public Function GetMainKeyConst(ByVal sMainKey As String, ByVal bRetInteger As Boolean) As String
        Try
            If bRetInteger = True Then

                Select Case sMainKey

                    Case "HKEY_USERS"
                        GetMainKeyConst = "0"
                        Exit Function
                    Case "HKEY_CLASSES_ROOT"
                        GetMainKeyConst = "1"
                        Exit Function
                    Case "HKEY_CURRENT_USER"
                        GetMainKeyConst = "2"
                        Exit Function
                    Case "HKEY_LOCAL_MACHINE"
                        GetMainKeyConst = "3"
                        Exit Function
                    Case Else
                        GetMainKeyConst = "4"
                        Exit Function

                End Select
            End If

            Select Case sMainKey

                Case "0"
                    GetMainKeyConst = "HKEY_USERS"
                    Exit Function
                Case "1"
                    GetMainKeyConst = "HKEY_CLASSES_ROOT"
                    Exit Function
                Case "2"
                    GetMainKeyConst = "HKEY_CURRENT_USER"
                    Exit Function
                Case "3"
                    GetMainKeyConst = "HKEY_LOCAL_MACHINE"
                    Exit Function
                Case Else
                    GetMainKeyConst = "HKEY_CURRENT_CONFIG"
                    Exit Function
            End Select

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "GetMainKeyConst", "ModRegistryScanner", "MelteZo")
        End Try

    End Function

    ''' <summary>
    ''' sKeyType is the numeric kind code as text, such as "4" for a DWORD. Non-numeric text makes
    ''' the conversion throw, and the catch returns False. A code that GetKeyType names "Unknown"
    ''' matches no case, so the function returns False and writes nothing.
    ''' </summary>
    Public Function SaveToRegistry(ByVal RootKey As RegistryKey, ByVal sKeyPath As String, ByVal sKeyName As String, ByVal sKeyType As String, ByVal sKeyData As String) As Boolean

        Dim sKeyTypeDescrip As String

        Try

            SaveToRegistry = False

            sKeyTypeDescrip = GetKeyType(CType(sKeyType, Integer))

            Select Case sKeyTypeDescrip
                Case "REG_SZ"

                    SaveToRegistry = WriteString(RootKey, sKeyPath, sKeyName, sKeyData)
                    Exit Function

                Case "REG_EXPAND_SZ"

                    SaveToRegistry = WriteExpand_SZ(RootKey, sKeyPath, sKeyName, sKeyData)
                    Exit Function

                Case "REG_BINARY"

                    'It saves Binary key from the hex text of its bytes
                    SaveToRegistry = WriteBinary(RootKey, sKeyPath, sKeyName, sKeyData)
                    Exit Function

                Case "REG_DWORD"

                    SaveToRegistry = WriteDword(RootKey, sKeyPath, sKeyName, sKeyData)

                    Exit Function

                Case "REG_MULTI_SZ"

                    SaveToRegistry = WriteMulti_SZ(RootKey, sKeyPath, sKeyName, sKeyData)

                    Exit Function

                Case "REG_QWORD"
                    SaveToRegistry = WriteQword(RootKey, sKeyPath, sKeyName, sKeyData)

                    Exit Function

            End Select

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "SaveToRegistry", "ModRegistryScanner", "MelteZo")
            SaveToRegistry = False
        End Try

    End Function

    Public Function WriteString(ByVal Mainkey As RegistryKey, ByVal sKeyPath As String, ByVal sKeyName As String, ByVal sKeyData As String) As Boolean
        Try

            Dim RegiSubKey As RegistryKey

            ' OpenSubKey gives Nothing for a missing key, and SetValue on Nothing throws into the
            ' catch, so these writers return False instead of creating the key. The same holds for
            ' every Write function below.
            RegiSubKey = Mainkey.OpenSubKey(sKeyPath, True)

            RegiSubKey.SetValue(sKeyName, sKeyData, RegistryValueKind.String)

            RegiSubKey.Close()
            WriteString = True

        Catch ex As Exception
            WriteString = False
        End Try

    End Function

    Public Function WriteExpand_SZ(ByVal Mainkey As RegistryKey, ByVal sKeyPath As String, ByVal sKeyName As String, ByVal sKeyData As String) As Boolean
        Try
            Dim RegiSubKey As RegistryKey

            RegiSubKey = Mainkey.OpenSubKey(sKeyPath, True)

            RegiSubKey.SetValue(sKeyName, sKeyData, RegistryValueKind.ExpandString)

            RegiSubKey.Close()

            WriteExpand_SZ = True

        Catch ex As Exception
            WriteExpand_SZ = False
        End Try

    End Function

    Public Function WriteBinary(ByVal Mainkey As RegistryKey, ByVal sKeyPath As String, ByVal sKeyName As String, ByVal sKeyData As String) As Boolean
        Try

            Dim BinaryData() As Byte

            ' The data is the hex text that GetKeyData makes, such as "0A 1F FF".
            BinaryData = Array.ConvertAll(sKeyData.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries), Function(sHex) Convert.ToByte(sHex, 16))

            Dim RegiSubKey As RegistryKey

            RegiSubKey = Mainkey.OpenSubKey(sKeyPath, True)

            RegiSubKey.SetValue(sKeyName, BinaryData, RegistryValueKind.Binary)
            RegiSubKey.Close()
            WriteBinary = True

        Catch ex As Exception
            WriteBinary = False
        End Try

    End Function

    ''' <summary>
    ''' Write DWord value
    ''' </summary>
    ''' <remarks>Prefix &H in key data for Hexadecimal and &O for Octal</remarks>
    Public Function WriteDword(ByVal Mainkey As RegistryKey, ByVal sKeyPath As String, ByVal sKeyName As String, ByVal sKeyData As String) As Boolean

        Try

            Dim RegistrySubKey As RegistryKey

            RegistrySubKey = Mainkey.OpenSubKey(sKeyPath, True)

            ' Val reads the leading number from the text and returns a Double, so "123abc" writes
            ' 123. Text with no number at all writes 0 instead of failing.
            RegistrySubKey.SetValue(sKeyName, Val(sKeyData), RegistryValueKind.DWord)
            RegistrySubKey.Close()

            WriteDword = True

        Catch ex As Exception
            WriteDword = False
        End Try


    End Function

    ''' <summary>
    ''' Write String array with ENTER Key constant as delimiter
    ''' </summary>
    ''' <param name="sKeyData">Delimiter : Chr(13) & Chr(10)</param>
    ''' <returns>True | False</returns>
    Public Function WriteMulti_SZ(ByVal Mainkey As RegistryKey, ByVal sKeyPath As String, ByVal sKeyName As String, ByVal sKeyData As String) As Boolean

        Try

            Dim RegiSubKey As RegistryKey
            Dim Matrix_Strings() As String

            RegiSubKey = Mainkey.OpenSubKey(sKeyPath, True)

            ' The text is split on CR LF, so "a" CR LF "b" is stored as two strings. An empty
            ' string is stored as a single empty entry.
            Matrix_Strings = Split(sKeyData, Chr(13) & Chr(10))
            RegiSubKey.SetValue(sKeyName, Matrix_Strings, RegistryValueKind.MultiString)

            RegiSubKey.Close()

            WriteMulti_SZ = True

        Catch ex As Exception
            WriteMulti_SZ = False
        End Try

    End Function

    Public Function WriteQword(ByVal Mainkey As RegistryKey, ByVal sKeyPath As String, ByVal sKeyName As String, ByVal sKeyData As String) As Boolean
        Try
            Dim RegiSubKey As RegistryKey

            RegiSubKey = Mainkey.OpenSubKey(sKeyPath, True)

            ' CLng throws on text that is not a number, and the catch then returns False.
            RegiSubKey.SetValue(sKeyName, CLng(sKeyData), RegistryValueKind.QWord)
            RegiSubKey.Close()

            WriteQword = True

        Catch ex As Exception
            WriteQword = False
        End Try
    End Function


End Module
