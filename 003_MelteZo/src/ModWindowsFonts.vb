' Checks the font lists under Windows\CurrentVersion\Fonts and Windows NT\CurrentVersion\Fonts in
' HKEY_LOCAL_MACHINE and reports, under sWindowsFonts, each entry whose font file
' IsFilePresentAtDestination cannot find. ScanWindowFonts opens each key in turn through the
' shared ObjRegPath and sKeyFullPath and passes it to GetWindowFontsKeyValue with the Windows
' folder.
Option Compare Text
Option Explicit On
Option Strict On

Imports Microsoft.Win32

Module ModWindowsFonts
    Private sWinDir As String
    Private sFontFileName As String

    Public Sub ScanWindowFonts()

        Try

            ' Read once and used for both keys; a bare file name in a font value is resolved
            ' inside its Fonts folder.
            sWinDir = Trim$(GetSpecialFolder(SPECIAL_FOLDER.WINDOWS))

            sKeyFullPath = Nothing
            ObjRegPath = GetMainKey("HKEY_LOCAL_MACHINE")
            If IsKeyHasFullPermission(ObjRegPath, "") = True Then
                sKeyFullPath = ObjRegPath.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Fonts", True)
                If sKeyFullPath IsNot Nothing Then
                    GetWindowFontsKeyValue(sKeyFullPath, sWinDir)
                    sKeyFullPath.Close()
                End If
            End If
            sKeyFullPath = Nothing

            ' The hive root is fetched again, so the Windows NT list is scanned even if the first
            ' key was missing or denied.
            ObjRegPath = GetMainKey("HKEY_LOCAL_MACHINE")
            If IsKeyHasFullPermission(ObjRegPath, "") = True Then
                sKeyFullPath = ObjRegPath.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\Fonts", True)
                If sKeyFullPath IsNot Nothing Then
                    GetWindowFontsKeyValue(sKeyFullPath, sWinDir)
                    sKeyFullPath.Close()
                End If
            End If
            ObjRegPath = Nothing
            sKeyFullPath = Nothing
        Catch ex As Exception
            MakeErroLog(DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToLongTimeString, Err.Number, Err.Description, "ScanWindowFonts", "ScanWindowFonts", "MelteZo")
        End Try

    End Sub

    ''' <summary>
    ''' The parameter sWinDir hides the module field of the same name, so the caller's value is the
    ''' one used.
    ''' </summary>
    Public Sub GetWindowFontsKeyValue(ByVal RootKey As RegistryKey, ByVal sWinDir As String)

        Dim sKeyData As String
        Dim sKeyValue As String
        Dim sKey As String
        Dim sRootKeyName As String

        Try
            sFontFileName = Nothing
            sRootKeyName = Mid$(RootKey.ToString, 1, InStr(RootKey.ToString, "\", CompareMethod.Text) - 1)
            sKey = Replace(RootKey.ToString, sRootKeyName, "")
            Do While Mid$(sKey, 1, 1) = "\"
                sKey = Mid$(sKey, 2)
                Windows.Forms.Application.DoEvents()
            Loop
            For Each sKeyValue In RootKey.GetValueNames
                If bCancelRegistryScanning = True Then Exit Sub
                sKeyData = GetKeyData(RootKey, sRootKeyName, sKey, sKeyValue)
                ' Data with no backslash is taken as a file in the Fonts folder: with sWinDir
                ' C:\Windows, arial.ttf becomes C:\Windows\Fonts\arial.ttf; data with a backslash
                ' is used as a full path, with no % expansion.
                If InStr(1, sKeyData, "\", CompareMethod.Text) <= 0 Then
                    sFontFileName = sWinDir & "\Fonts\" & sKeyData
                Else
                    sFontFileName = sKeyData
                End If
                ShowScanningStatus(sFontFileName)
                If IsFilePresentAtDestination(sFontFileName) = False Then
                    RepairRegistryError(sWindowsFonts, sRootKeyName, sKey, sKeyValue, RootKey.GetValueKind(sKeyValue), sKeyData)
                End If
                Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            MakeErroLog(DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToLongTimeString, Err.Number, Err.Description, "GetWindowFontsKeyValue", "ScanWindowFonts", "MelteZo")
        End Try

    End Sub

End Module
