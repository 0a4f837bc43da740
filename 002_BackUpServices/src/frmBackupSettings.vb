Option Compare Text
Imports System.IO
Imports Ionic.Zip
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text

Public Class FrmBackupSettings

    Enum FILE_Type
        [Directory] = 0
        File = 1
    End Enum

    Dim sFilesToBack As New Collection
    Public sErrorLogFileName As String = "\ErrorLogFile.txt"
    Public sTORRINOR_BACKUP_FILE As String = Application.StartupPath & "\backup.ini"
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            '
            TmrBackup.Enabled = False
            '
            Me.Size = New Size(0, 0)
            Me.Hide()

            '
            GetFilesTobackUp()


            TmrBackup.Enabled = True
        Catch ex As Exception
            Me.MakeErroLog(DateTime.Now.ToLongDateString() & " - " & DateTime.Now.ToLongTimeString(), Err.Number, Err.Description, "Form1_Load", "FrmBackupSettings", "BackUpServices")

        End Try

    End Sub

    Private Sub GetFilesTobackUp()

        Dim hFileNum As Integer
        Try

            sFilesToBack.Clear()
            '
            hFileNum = FreeFile()
            '
            If Dir(sTORRINOR_BACKUP_FILE) <> "" Then
                '
                FileOpen(hFileNum, sTORRINOR_BACKUP_FILE, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                '
                Do While Not EOF(hFileNum)
                    '
                    sFilesToBack.Add(DecryptData(LineInput(hFileNum)))
                Loop
                '
            End If
        Catch ex As Exception
            Me.MakeErroLog(DateTime.Now.ToLongDateString() & " - " & DateTime.Now.ToLongTimeString(), Err.Number, Err.Description, "GetFilesTobackUp", "FrmBackupSettings", "BackUpServices")
            '
        End Try
        '
        FileClose(hFileNum)
        '
    End Sub

    Private Sub TmrBackup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrBackup.Tick
        Try
            '

            TmrBackup.Enabled = False
            '
            If GetSetting(Application.ProductName, Application.ProductName, "backupservices", "0") = "1" Then
                If GetSetting(Application.ProductName, Application.ProductName, "RdBtnBackup_Local", "True") = "True" Then
                    '
                    BackUpPlan_Local()
                Else
                    '
                    BackUpPlan_Server()
                    '
                End If
            Else
                End
            End If
        Catch ex As Exception
            Me.MakeErroLog(DateTime.Now.ToLongDateString() & " - " & DateTime.Now.ToLongTimeString(), Err.Number, Err.Description, "TmrBackup_Tick", "FrmBackupSettings", "BackUpServices")

        End Try
        TmrBackup.Enabled = True

    End Sub
    Private Sub BackUpPlan_Local()

        Dim lCount As Integer
        Dim arrTemp() As String
        Dim sPreviousDateTime, sCurrentDate As String
        Dim bFileModified As Boolean
        Dim sExternalDevice As String
        Try
            sCurrentDate = Nothing
            sPreviousDateTime = Nothing
            bFileModified = False
            sExternalDevice = GetSetting(Application.ProductName, Application.ProductName, "txtBackup_ExternalStorage", Application.StartupPath & "\" & Application.ProductName)
            If Dir(sExternalDevice, vbDirectory) = "" Then
                MkDir(sExternalDevice)
            End If

            For lCount = 1 To sFilesToBack.Count
                '
                arrTemp = Split(sFilesToBack(lCount).ToString(), "^^^^")
                '
                sPreviousDateTime = arrTemp(2)
                If CDbl(arrTemp(0)) = FILE_Type.File Then
                    '
                    sCurrentDate = GetLastWriteTime(arrTemp(1), True)
                    '
                    If sPreviousDateTime <> sCurrentDate Then
                        bFileModified = True
                    End If
                Else
                    '
                    bFileModified = IsFolderToBeBackup(arrTemp(1))
                    '
                End If
                '
                If Dir(sExternalDevice & "\" & Path.GetFileName(arrTemp(1)) & ".zip", vbNormal) = "" Then
                    bFileModified = True
                End If
                '
                If bFileModified = True AndAlso IsFilePresent(arrTemp(1)) = True Then
                    '
                    Using zip1 As ZipFile = New ZipFile
                        zip1.Password = GetSetting(Application.ProductName, Application.ProductName, "txtPassword1", "")
                        If CDbl(arrTemp(0)) = FILE_Type.File Then
                            zip1.AddFile(arrTemp(1), "")
                        Else
                            zip1.AddDirectory(arrTemp(1))
                        End If
                        Try
                            zip1.Save(sExternalDevice & "\" & Path.GetFileName(arrTemp(1)) & ".zip")
                            sFilesToBack.Remove(lCount)
                            sFilesToBack.Add(arrTemp(0) & "^^^^" & arrTemp(1) & "^^^^" & sCurrentDate) 'BACKUP INI
                            UpdateEntry(CInt(arrTemp(0)), arrTemp(1), sCurrentDate)
                        Catch exx As Exception

                        End Try
                    End Using
                End If
            Next
            sCurrentDate = Nothing
            sPreviousDateTime = Nothing
        Catch ex As Exception
            Me.MakeErroLog(DateTime.Now.ToLongDateString() & " - " & DateTime.Now.ToLongTimeString(), Err.Number, Err.Description, "BackUpPlan_Local", "FrmBackupSettings", "BackUpServices")

        End Try

    End Sub
    Private Sub BackUpPlan_Server()

        Dim lCount As Integer
        Dim arrTemp() As String
        Dim sPreviousDateTime, sCurrentDate As String
        Dim bFileModified As Boolean

        Try
            sCurrentDate = Nothing
            sPreviousDateTime = Nothing
            bFileModified = False
            If Trim(GetSetting(Application.ProductName, Application.ProductName, "txtBackup_OnlineFTPAddress", "")) = "" Then
                Return
            End If
            ' check & create the directory if not present
            Try
                Dim request As FtpWebRequest = CType(WebRequest.Create(GetSetting(Application.ProductName, Application.ProductName, "txtBackup_OnlineFTPAddress", "")), FtpWebRequest)
                request.Method = "MKD"
                request.Credentials = New NetworkCredential(GetSetting(Application.ProductName, Application.ProductName, "txtBackup_OnlineFTPUser", ""), GetSetting(Application.ProductName, Application.ProductName, "txtBackup_OnlineFTPas", ""))
                request.GetResponse()
            Catch exFTPCreate As Exception

            End Try
            '
            For lCount = 1 To sFilesToBack.Count
                '
                arrTemp = Split(sFilesToBack(lCount).ToString(), "^^^^")
                '
                sPreviousDateTime = arrTemp(2)
                '

                If CDbl(arrTemp(0)) = FILE_Type.File Then
                    '
                    sCurrentDate = GetLastWriteTime(arrTemp(1), True)
                    '
                    If sPreviousDateTime <> sCurrentDate Then
                        bFileModified = True
                    End If
                Else
                    '
                    bFileModified = IsFolderToBeBackup(arrTemp(1))
                    '
                End If
                '
                If bFileModified = True AndAlso IsFilePresent(arrTemp(1)) = True Then
                    '
                    Using zip1 As ZipFile = New ZipFile
                        '
                        zip1.Password = GetSetting(Application.ProductName, Application.ProductName, "txtBackup_FilePassword1", "")
                        '
                        If CDbl(arrTemp(0)) = FILE_Type.File Then
                            zip1.AddFile(arrTemp(1), "")
                        Else
                            zip1.AddDirectory(arrTemp(1))
                        End If
                        Try
                            Dim sTempFile As String = Environ("temp") & "\" & Path.GetFileName(arrTemp(1)) & ".zip"
                            DeleteFileCompletely(sTempFile, True) 'Delete the file if it already is there
                            zip1.Save(sTempFile)
                            If UploadFileToServer(sTempFile) = True Then
                                sFilesToBack.Remove(lCount)
                                sFilesToBack.Add(arrTemp(0) & "^^^^" & arrTemp(1) & "^^^^" & sCurrentDate) 'BACKUP INI
                                UpdateEntry(CInt(arrTemp(0)), arrTemp(1), sCurrentDate)
                                '
                                DeleteFileCompletely(sTempFile, True)
                            End If
                        Catch exx As Exception

                        End Try
                    End Using
                End If
            Next
            sCurrentDate = Nothing
            sPreviousDateTime = Nothing
        Catch ex As Exception
            Me.MakeErroLog(DateTime.Now.ToLongDateString() & " - " & DateTime.Now.ToLongTimeString(), Err.Number, Err.Description, "BackUpPlan_Server", "FrmBackupSettings", "BackUpServices")

        End Try

    End Sub
    Public Function UploadFileToServer(ByVal sFilePath As String) As Boolean
        Dim bStatus As Boolean
        Try
            Dim hFTPRequest As FtpWebRequest = Nothing
            '
            Dim hFTPStream As System.IO.Stream = Nothing
            '
            Try
                Dim strBuffer() As Byte
                Dim sFTPPath As String = GetSetting(Application.ProductName, Application.ProductName, "txtBackup_OnlineFTPAddress", "") & "/" & System.IO.Path.GetFileName(sFilePath)
                bStatus = True
                '
                hFTPRequest = CType(WebRequest.Create(sFTPPath), FtpWebRequest)
                '
                hFTPRequest.Credentials = New Net.NetworkCredential(GetSetting(Application.ProductName, Application.ProductName, "txtBackup_OnlineFTPUser", ""), GetSetting(Application.ProductName, Application.ProductName, "txtBackup_OnlineFTPas", ""))
                hFTPRequest.Method = Net.WebRequestMethods.Ftp.UploadFile
                '
                strBuffer = IO.File.ReadAllBytes(sFilePath)
                '
                hFTPStream = hFTPRequest.GetRequestStream
                hFTPStream.Write(strBuffer, 0, strBuffer.Length)
            Catch exx As Exception
                bStatus = False
            End Try
            hFTPStream.Close()
            hFTPStream.Dispose()
        Catch ex As Exception
            Me.MakeErroLog(DateTime.Now.ToLongDateString() & " - " & DateTime.Now.ToLongTimeString(), Err.Number, Err.Description, "UploadFileToServer", "FrmBackupSettings", "BackUpServices")
        End Try
        Return bStatus
    End Function
    Private Sub UpdateEntry(ByVal sFileType As Integer, ByVal sPath As String, ByVal sNewDate As String)
        Dim hFileNum As Integer
        Dim lCount As Integer
        Try
            DeleteFileCompletely(sTORRINOR_BACKUP_FILE, True)
            '
            For lCount = 1 To sFilesToBack.Count
                '
                hFileNum = FreeFile()
                '
                FileOpen(hFileNum, sTORRINOR_BACKUP_FILE, OpenMode.Append)
                PrintLine(hFileNum, EncryptData(sFilesToBack(lCount).ToString()))
                '
                FileClose(hFileNum)
                Application.DoEvents()
            Next
            '
        Catch ex As Exception
            Me.MakeErroLog(DateTime.Now.ToLongDateString() & " - " & DateTime.Now.ToLongTimeString(), Err.Number, Err.Description, "UpdateEntry", "FrmBackupSettings", "BackUpServices")
        End Try
        FileClose(hFileNum)
        '
    End Sub
    Private Function GetLastWriteTime(ByVal sPath As String, ByVal bFile As Boolean) As String
        Try
            '
            Select Case bFile
                Case True
                    GetLastWriteTime = File.GetLastWriteTime(sPath).ToString
                Case False
                    GetLastWriteTime = Directory.GetCreationTime(sPath).ToString
            End Select
            '
        Catch ex As Exception
            '
        End Try
        '
    End Function
    Private Function IsFolderToBeBackup(ByVal sSelPath As String) As Boolean

        Static arrPreviousFiles() As System.IO.FileInfo
        Dim arrFiles() As System.IO.FileInfo
        Dim lCount As Long
        Dim lSubCount As Long
        Dim hDir As System.IO.DirectoryInfo
        Try

            lCount = 0
            lSubCount = 0
            hDir = New System.IO.DirectoryInfo(sSelPath)
            arrFiles = hDir.GetFiles("*.*")
            '
            System.Array.Sort(arrFiles, New clsCompareFileInfo)
            '
            If arrPreviousFiles Is Nothing Then
                arrPreviousFiles = arrFiles
                Return False
            End If
            '
            If arrFiles.Length <> arrPreviousFiles.Length Then
                arrPreviousFiles = arrFiles
                Return True
            End If
            '
            For Each file As System.IO.FileInfo In arrFiles
                '
                lCount = lCount + 1
                lSubCount = 0
                '
                For Each temp As System.IO.FileInfo In arrPreviousFiles
                    '
                    lSubCount = lSubCount + 1
                    '
                    If lCount = lSubCount Then
                        '
                        If file.FullName <> temp.FullName Then
                            arrPreviousFiles = arrFiles
                            Return True
                        Else
                            Exit For
                        End If
                    End If
                    '
                    System.Windows.Forms.Application.DoEvents()
                Next
                '
                System.Windows.Forms.Application.DoEvents()
            Next
            '
            arrPreviousFiles = arrFiles
        Catch ex As Exception
            Me.MakeErroLog(DateTime.Now.ToLongDateString() & " - " & DateTime.Now.ToLongTimeString(), Err.Number, Err.Description, "IsFolderToBeBackup", "FrmBackupSettings", "BackUpServices")

        End Try
        '
    End Function
    Private Sub WaitForSomeSeconds(ByVal lSecondWait As Integer)
        Dim Dif As Long
        Dim CurrentTime As String
        Try
            '
            CurrentTime = DateTime.Now.TimeOfDay.ToString
            Do
                Dif = DateDiff("s", CurrentTime, DateTime.Now.TimeOfDay.ToString)
                If Dif >= lSecondWait Then
                    Exit Do
                End If
                System.Windows.Forms.Application.DoEvents()
            Loop
            '
        Catch ex As Exception
            '
        End Try
        '
    End Sub
    Private Function IsFilePresent(ByVal sFileFolPath As String) As Boolean
        Try
            IsFilePresent = True
            '
            If Dir(sFileFolPath, vbNormal) = "" AndAlso Dir(sFileFolPath, vbDirectory) = "" Then
                IsFilePresent = False
            End If

        Catch ex As Exception
            Me.MakeErroLog(DateTime.Now.ToLongDateString() & " - " & DateTime.Now.ToLongTimeString(), Err.Number, Err.Description, "IsFilePresent", "FrmBackupSettings", "BackUpServices")

        End Try
    End Function
    Public Sub DeleteFileCompletely(ByVal sFilePath As String, ByVal bWait As Boolean)
        '
        Try
            ' Delete the file using System.IO
            If Dir(sFilePath, vbNormal) <> "" Then
                '
                IO.File.Delete(sFilePath)
                '
                If bWait Then WaitForSomeSeconds(1)
                '
            End If


            ' check whether the file is still there, if yes kill it
            If Dir(sFilePath, vbNormal) <> "" Then
                Kill(sFilePath)
                If bWait Then WaitForSomeSeconds(1)
                '
            End If
        Catch ex As Exception
            '
        End Try
        '
    End Sub
    Public Function EncryptData(ByVal sData As String) As String
        Try
            Dim sBuffer As Byte()
            sBuffer = System.Text.Encoding.ASCII.GetBytes(sData)
            '
            EncryptData = Convert.ToBase64String(sBuffer)
            '
        Catch ex As Exception
            Return sData
        End Try
    End Function
    Public Function DecryptData(ByVal sData As String) As String
        Try
            '
            Dim sBuffer As Byte()


            sBuffer = Convert.FromBase64String(sData)
            '
            DecryptData = System.Text.Encoding.ASCII.GetString(sBuffer)
            '
        Catch ex As Exception
            Return sData
        End Try
    End Function
    Public Sub MakeErroLog(ByVal sLongDateTime As String, ByVal sErrorNumber As Integer, ByVal sErrDesc As String, ByVal sProcedure As String, ByVal sModName As String, ByVal sProductName As String)
        '
        On Error Resume Next
        '
        Dim hFileNum As Integer = FreeFile()
        FileOpen(hFileNum, Application.StartupPath & sErrorLogFileName, OpenMode.Append)
        PrintLine(hFileNum, sLongDateTime & " - " & sErrorNumber & " - " & sErrDesc & " - " & sProcedure & " - " & sModName & " - " & sProductName)
        FileClose(hFileNum)
    End Sub
End Class
