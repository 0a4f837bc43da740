' Walks every subkey under HKEY_LOCAL_MACHINE\SOFTWARE\Classes\CLSID read-only and shows each path
' as scanning status, without checking values or repairing anything. ScanRegistryIntegrity opens
' the root into the shared sKeyFullPath and hands it to GetRegistryIntegritySubkeys, which
' recurses depth-first and closes each child after its subtree.
Option Compare Text

Module ModRegistryIntegrity

#Region "Function ScanRegistryIntegrity"

    Public Sub ScanRegistryIntegrity()

        Try

            'Initialise root key path
            ObjRegPath = GetMainKey("HKEY_LOCAL_MACHINE")

            'non privilidge user can able to read these keys

            'read subkey
            sKeyFullPath = ObjRegPath.OpenSubKey("SOFTWARE\Classes\CLSID")

            ' A missing CLSID key skips the walk but still clears both shared fields below.
            If sKeyFullPath Is Nothing Then GoTo ExitSub

            GetRegistryIntegritySubkeys(sKeyFullPath)
            sKeyFullPath.Close()

ExitSub:
            ObjRegPath = Nothing
            sKeyFullPath = Nothing

        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString(), Err.Number, Err.Description, "ScanRegistryIntegrity", "ModRegistryIntegrity", "MelteZo")
        End Try

    End Sub

#End Region

#Region "Function GetRegistryIntegritySubkeys"

    Private Sub GetRegistryIntegritySubkeys(ByVal sRootKey As Microsoft.Win32.RegistryKey)

        Dim sSectionKeyName As String
        Dim ObjSection As Microsoft.Win32.RegistryKey

        Try

            For Each sSectionKeyName In sRootKey.GetSubKeyNames

                ' Exit Sub leaves only this level; each outer level then sees the same flag on its
                ' next subkey and exits in turn.
                If bCancelRegistryScanning = True Then Exit Sub

                'get subkey path
                ObjSection = sRootKey.OpenSubKey(sSectionKeyName)

                If Not ObjSection Is Nothing Then

                    ' Trims the long prefix so the status shows only the part below CLSID, e.g.
                    ' "...\CLSID\{x}\InprocServer32" shows as "..........\{x}\InprocServer32".
                    ShowScanningStatus(Replace(ObjSection.ToString, "HKEY_LOCAL_MACHINE\SOFTWARE\Classes\CLSID\", "..........\", 1, -1, CompareMethod.Text))

                    'Check for SubKeys
                    If ObjSection.SubKeyCount > 0 Then GetRegistryIntegritySubkeys(ObjSection)
                    ObjSection.Close()
                End If

                System.Windows.Forms.Application.DoEvents()

            Next

        Catch ex As Exception
            ' An error ends only this level's loop; the caller's loop goes on with its next
            ' sibling.
            MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString(), Err.Number, Err.Description, "GetRegistryIntegritySubkeys", "ModRegistryIntegrity", "MelteZo")
        End Try

    End Sub

#End Region

End Module
