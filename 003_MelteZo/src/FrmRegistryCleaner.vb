' Lets the user pick registry and file sections to scan, run those scans, and restore entries
' saved in an encrypted backup file. Each section has a picture and a label whose Tags hold "1"
' (selected) or 0, and each toggle writes both Tags so they stay in step; StartScanning reads only
' the picture Tags. The command-line argument chosen at load decides which panel shows, or whether
' a fixed set of sections is scanned without showing the window. Restoring reads the backup file
' line by line, restores the lines for one chosen date, then rewrites the file without them and
' reloads the date list. Option Compare Text makes every string comparison here ignore case,
' including section names, dates and backup lines.
Option Compare Text
Imports Microsoft.Win32

Public Class FrmRegistryCleaner
    ''' <summary>
    ''' Rectangle handed to the hit-test handler on every hit-test message; this class only passes
    ''' it on.
    ''' </summary>
    Dim RCTransparentVerticalBar As Rectangle

    ''' <summary>
    ''' Hit-test messages (&amp;H84) are answered entirely by ModMoveForm so the borderless window
    ''' can be dragged; the base procedure is skipped for them, and every other message goes to it
    ''' unchanged.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = &H84 Then
            ModMoveForm.FakeCaptionForCaptionlessWindow(Me, m, RCTransparentVerticalBar)
            Exit Sub
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Shared handler for all ten section pictures; the clicked picture's Name picks the section,
    ''' and its own Tag decides the new state.
    ''' </summary>
    Private Sub PicRegistrySections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicActiveX.Click, PicComSection.Click, PicFontFiles.Click, PicHelpFiles.Click, PicInvalidShorcuts.Click, PicRegistryIntregity.Click, PicSharedFiles.Click, PicSoftwaresInstalled.Click, PicStartUpPrograms.Click, PicUninstalledSoftwares.Click
        Dim sPANEL As System.Windows.Forms.PictureBox
        Try
            sPANEL = sender
            ' Case-insensitive because of Option Compare Text, so a name differing only in case
            ' still matches its branch.
            Select Case sPANEL.Name
                Case "PicRegistryIntregity"
                    ' Tag reads "1" after ResetRegistryCleanerTags stores the Integer 1, so
                    ' ToString gives "1" and the click unselects. Any other value, 0 included,
                    ' makes the click select. A Tag left as Nothing throws here and the click is
                    ' logged instead of toggled.
                    If PicRegistryIntregity.Tag.ToString = "1" Then
                        ' The label Tag is written along with the picture Tag because the label
                        ' handler tests the label Tag; if the two drifted apart, clicking the
                        ' label and clicking the picture would disagree.
                        lblRegistryIntregity.Tag = 0
                        PicRegistryIntregity.Tag = 0
                        ' tools_06 is shown for an unselected section, tools_03 for a selected
                        ' one; every branch below follows the same pairing.
                        PicRegistryIntregity.BackgroundImage = My.Resources.tools_06
                    Else
                        lblRegistryIntregity.Tag = 1
                        PicRegistryIntregity.Tag = 1
                        PicRegistryIntregity.BackgroundImage = My.Resources.tools_03
                    End If
                Case "PicActiveX"
                    If PicActiveX.Tag.ToString = "1" Then
                        lblActiveX.Tag = 0
                        PicActiveX.Tag = 0
                        PicActiveX.BackgroundImage = My.Resources.tools_06
                    Else
                        lblActiveX.Tag = 1
                        PicActiveX.Tag = 1
                        PicActiveX.BackgroundImage = My.Resources.tools_03
                    End If
                Case "PicComSection"
                    If PicComSection.Tag.ToString = "1" Then
                        lblComSection.Tag = 0
                        PicComSection.Tag = 0
                        PicComSection.BackgroundImage = My.Resources.tools_06
                    Else
                        lblComSection.Tag = 1
                        PicComSection.Tag = 1
                        PicComSection.BackgroundImage = My.Resources.tools_03
                    End If
                Case "PicSoftwaresInstalled"
                    If PicSoftwaresInstalled.Tag.ToString = "1" Then
                        lblSoftwaresInstalled.Tag = 0
                        PicSoftwaresInstalled.Tag = 0
                        PicSoftwaresInstalled.BackgroundImage = My.Resources.tools_06
                    Else
                        lblSoftwaresInstalled.Tag = 1
                        PicSoftwaresInstalled.Tag = 1
                        PicSoftwaresInstalled.BackgroundImage = My.Resources.tools_03
                    End If
                Case "PicHelpFiles"
                    If PicHelpFiles.Tag.ToString = "1" Then
                        lblHelpFiles.Tag = 0
                        PicHelpFiles.Tag = 0
                        PicHelpFiles.BackgroundImage = My.Resources.tools_06
                    Else
                        lblHelpFiles.Tag = 1
                        PicHelpFiles.Tag = 1
                        PicHelpFiles.BackgroundImage = My.Resources.tools_03
                    End If
                Case "PicSharedFiles"
                    If PicSharedFiles.Tag.ToString = "1" Then
                        lblSharedFiles.Tag = 0
                        PicSharedFiles.Tag = 0
                        PicSharedFiles.BackgroundImage = My.Resources.tools_06
                    Else
                        lblSharedFiles.Tag = 1
                        PicSharedFiles.Tag = 1
                        PicSharedFiles.BackgroundImage = My.Resources.tools_03
                    End If
                Case "PicStartUpPrograms"
                    If PicStartUpPrograms.Tag.ToString = "1" Then
                        lblStartUpPrograms.Tag = 0
                        PicStartUpPrograms.Tag = 0
                        PicStartUpPrograms.BackgroundImage = My.Resources.tools_06
                    Else
                        lblStartUpPrograms.Tag = 1
                        PicStartUpPrograms.Tag = 1
                        PicStartUpPrograms.BackgroundImage = My.Resources.tools_03
                    End If
                Case "PicUninstalledSoftwares"
                    If PicUninstalledSoftwares.Tag.ToString = "1" Then
                        lblUninstalledSoftwares.Tag = 0
                        PicUninstalledSoftwares.Tag = 0
                        PicUninstalledSoftwares.BackgroundImage = My.Resources.tools_06
                    Else
                        lblUninstalledSoftwares.Tag = 1
                        PicUninstalledSoftwares.Tag = 1
                        PicUninstalledSoftwares.BackgroundImage = My.Resources.tools_03
                    End If
                Case "PicFontFiles"
                    If PicFontFiles.Tag.ToString = "1" Then
                        lblFontFiles.Tag = 0
                        PicFontFiles.Tag = 0
                        PicFontFiles.BackgroundImage = My.Resources.tools_06
                    Else
                        lblFontFiles.Tag = 1
                        PicFontFiles.Tag = 1
                        PicFontFiles.BackgroundImage = My.Resources.tools_03
                    End If
                Case "PicInvalidShorcuts"
                    If PicInvalidShorcuts.Tag.ToString = "1" Then
                        lblInvalidShorcuts.Tag = 0
                        PicInvalidShorcuts.Tag = 0
                        PicInvalidShorcuts.BackgroundImage = My.Resources.tools_06
                    Else
                        lblInvalidShorcuts.Tag = 1
                        PicInvalidShorcuts.Tag = 1
                        PicInvalidShorcuts.BackgroundImage = My.Resources.tools_03
                    End If

            End Select
        Catch ex As Exception
            ' Errors are logged with the time, error number, description and the procedure and
            ' form names; every handler in this class logs the same way.
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "PicRegistrySections_Click", "FrmRegistryCleaner", "MelteZo")
        End Try
    End Sub
    ''' <summary>
    ''' Marks all ten sections as selected, setting both Tags to 1 and showing the selected image.
    ''' Load calls it before any other Tag change so that each start begins from the same state.
    ''' </summary>
    Sub ResetRegistryCleanerTags()
        Try
            lblRegistryIntregity.Tag = 1
            PicRegistryIntregity.Tag = 1
            PicRegistryIntregity.BackgroundImage = My.Resources.tools_03

            lblActiveX.Tag = 1
            PicActiveX.Tag = 1
            PicActiveX.BackgroundImage = My.Resources.tools_03

            lblComSection.Tag = 1
            PicComSection.Tag = 1
            PicComSection.BackgroundImage = My.Resources.tools_03

            lblSoftwaresInstalled.Tag = 1
            PicSoftwaresInstalled.Tag = 1
            PicSoftwaresInstalled.BackgroundImage = My.Resources.tools_03

            lblHelpFiles.Tag = 1
            PicHelpFiles.Tag = 1
            PicHelpFiles.BackgroundImage = My.Resources.tools_03

            lblSharedFiles.Tag = 1
            PicSharedFiles.Tag = 1
            PicSharedFiles.BackgroundImage = My.Resources.tools_03

            lblStartUpPrograms.Tag = 1
            PicStartUpPrograms.Tag = 1
            PicStartUpPrograms.BackgroundImage = My.Resources.tools_03

            lblUninstalledSoftwares.Tag = 1
            PicUninstalledSoftwares.Tag = 1
            PicUninstalledSoftwares.BackgroundImage = My.Resources.tools_03

            lblFontFiles.Tag = 1
            PicFontFiles.Tag = 1
            PicFontFiles.BackgroundImage = My.Resources.tools_03

            lblInvalidShorcuts.Tag = 1
            PicInvalidShorcuts.Tag = 1
            PicInvalidShorcuts.BackgroundImage = My.Resources.tools_03

        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "ResetRegistryCleanerTags", "FrmRegistryCleaner", "MelteZo")
        End Try
    End Sub
    ''' <summary>
    ''' Command() returns the program's command-line arguments, and the whole string must equal "0",
    ''' "1" or "2". Any other value, an empty one included, ends the process at once, as does any
    ''' error during load.
    ''' </summary>
    Private Sub FrmRegistryCleaner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Select Case Command()
                ' Shows the section list with every section selected and the buttons enabled.
                Case "0" 'full scan now check all the sections
                    ResetRegistryCleanerTags()
                    PnlRestore.Visible = False
                    PnlSections.Visible = True
                    PnlScanning.Visible = False
                    BtnOptimize.Enabled = True
                    btnCancel.Enabled = True
                    BtnRestoreCenter.Enabled = True
                ' Same setup as "0", then ShowBackups switches to the restore panel and fills the
                ' date list.
                Case "1" 'show restore settings
                    ResetRegistryCleanerTags()
                    PnlRestore.Visible = False
                    PnlSections.Visible = True
                    PnlScanning.Visible = False
                    BtnOptimize.Enabled = True
                    btnCancel.Enabled = True
                    BtnRestoreCenter.Enabled = True
                    ShowBackups()
                ' Hides the window, resets all ten sections to selected, then clears four of them.
                ' StartScanning then runs only the other six: application paths, help files,
                ' shared tools, startup programs, uninstall entries and fonts.
                Case "2" 'scan only common errors
                    Me.Hide()
                    ResetRegistryCleanerTags()
                    lblRegistryIntregity.Tag = 0
                    PicRegistryIntregity.Tag = 0
                    lblActiveX.Tag = 0
                    PicActiveX.Tag = 0
                    lblComSection.Tag = 0
                    PicComSection.Tag = 0
                    lblInvalidShorcuts.Tag = 0
                    PicInvalidShorcuts.Tag = 0
                    StartScanning()
                    End
                    Me.Close()
                Case Else
                    End
            End Select

        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "FrmRegistryCleaner_Load", "FrmRegistryCleaner", "MelteZo")
            End
        End Try
    End Sub

    ''' <summary>
    ''' Label counterpart of PicRegistrySections_Click. It tests the label's Tag instead of the
    ''' picture's, but writes both Tags and the same images, so either control gives the same
    ''' toggle.
    ''' </summary>
    Private Sub LabelsRegistrySections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblActiveX.Click, lblComSection.Click, lblFontFiles.Click, lblHelpFiles.Click, lblInvalidShorcuts.Click, lblRegistryIntregity.Click, lblSharedFiles.Click, lblSoftwaresInstalled.Click, lblStartUpPrograms.Click, lblUninstalledSoftwares.Click
        Dim lblREGISTRY As System.Windows.Forms.Label
        Try
            lblREGISTRY = sender
            Select Case lblREGISTRY.Name
                Case "lblRegistryIntregity", "lblRegistryIntregityDesc"
                    If lblRegistryIntregity.Tag.ToString = "1" Then
                        lblRegistryIntregity.Tag = 0
                        PicRegistryIntregity.Tag = 0
                        PicRegistryIntregity.BackgroundImage = My.Resources.tools_06
                    Else
                        lblRegistryIntregity.Tag = 1
                        PicRegistryIntregity.Tag = 1
                        PicRegistryIntregity.BackgroundImage = My.Resources.tools_03
                    End If
                Case "lblActiveX", "lblActiveXDesc"
                    If lblActiveX.Tag.ToString = "1" Then
                        lblActiveX.Tag = 0
                        PicActiveX.Tag = 0
                        PicActiveX.BackgroundImage = My.Resources.tools_06
                    Else
                        lblActiveX.Tag = 1
                        PicActiveX.Tag = 1
                        PicActiveX.BackgroundImage = My.Resources.tools_03
                    End If
                Case "lblComSection", "lblComSectionDesc"
                    If lblComSection.Tag.ToString = "1" Then
                        lblComSection.Tag = 0
                        PicComSection.Tag = 0
                        PicComSection.BackgroundImage = My.Resources.tools_06
                    Else
                        lblComSection.Tag = 1
                        PicComSection.Tag = 1
                        PicComSection.BackgroundImage = My.Resources.tools_03
                    End If
                Case "lblSoftwaresInstalled", "lblSoftwaresInstalledDesc"
                    If lblSoftwaresInstalled.Tag.ToString = "1" Then
                        lblSoftwaresInstalled.Tag = 0
                        PicSoftwaresInstalled.Tag = 0
                        PicSoftwaresInstalled.BackgroundImage = My.Resources.tools_06
                    Else
                        lblSoftwaresInstalled.Tag = 1
                        PicSoftwaresInstalled.Tag = 1
                        PicSoftwaresInstalled.BackgroundImage = My.Resources.tools_03
                    End If
                Case "lblHelpFiles", "lblHelpFilesDesc"
                    If lblHelpFiles.Tag.ToString = "1" Then
                        lblHelpFiles.Tag = 0
                        PicHelpFiles.Tag = 0
                        PicHelpFiles.BackgroundImage = My.Resources.tools_06
                    Else
                        lblHelpFiles.Tag = 1
                        PicHelpFiles.Tag = 1
                        PicHelpFiles.BackgroundImage = My.Resources.tools_03
                    End If
                Case "lblSharedFiles", "lblSharedFilesDesc"
                    If lblSharedFiles.Tag.ToString = "1" Then
                        lblSharedFiles.Tag = 0
                        PicSharedFiles.Tag = 0
                        PicSharedFiles.BackgroundImage = My.Resources.tools_06
                    Else
                        lblSharedFiles.Tag = 1
                        PicSharedFiles.Tag = 1
                        PicSharedFiles.BackgroundImage = My.Resources.tools_03
                    End If
                Case "lblStartUpPrograms", "lblStartUpProgramsDesc"
                    If lblStartUpPrograms.Tag.ToString = "1" Then
                        lblStartUpPrograms.Tag = 0
                        PicStartUpPrograms.Tag = 0
                        PicStartUpPrograms.BackgroundImage = My.Resources.tools_06
                    Else
                        lblStartUpPrograms.Tag = 1
                        PicStartUpPrograms.Tag = 1
                        PicStartUpPrograms.BackgroundImage = My.Resources.tools_03
                    End If
                Case "lblUninstalledSoftwares", "lblUninstalledSoftwaresDesc"
                    If lblUninstalledSoftwares.Tag.ToString = "1" Then
                        lblUninstalledSoftwares.Tag = 0
                        PicUninstalledSoftwares.Tag = 0
                        PicUninstalledSoftwares.BackgroundImage = My.Resources.tools_06
                    Else
                        lblUninstalledSoftwares.Tag = 1
                        PicUninstalledSoftwares.Tag = 1
                        PicUninstalledSoftwares.BackgroundImage = My.Resources.tools_03
                    End If
                Case "lblFontFiles", "lblFontFilesDesc"
                    If lblFontFiles.Tag.ToString = "1" Then
                        lblFontFiles.Tag = 0
                        PicFontFiles.Tag = 0
                        PicFontFiles.BackgroundImage = My.Resources.tools_06
                    Else
                        lblFontFiles.Tag = 1
                        PicFontFiles.Tag = 1
                        PicFontFiles.BackgroundImage = My.Resources.tools_03
                    End If
                Case "lblInvalidShorcuts", "lblInvalidShorcutsDesc"
                    If lblInvalidShorcuts.Tag.ToString = "1" Then
                        lblInvalidShorcuts.Tag = 0
                        PicInvalidShorcuts.Tag = 0
                        PicInvalidShorcuts.BackgroundImage = My.Resources.tools_06
                    Else
                        lblInvalidShorcuts.Tag = 1
                        PicInvalidShorcuts.Tag = 1
                        PicInvalidShorcuts.BackgroundImage = My.Resources.tools_03
                    End If

            End Select
        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "LabelsRegistrySections_Click", "FrmRegistryCleaner", "MelteZo")
        End Try
    End Sub
    ''' <summary>
    ''' Runs the scan routine of each section whose picture Tag is "1", always in this order. One
    ''' Try covers them all, so an error in any scan skips the scans after it.
    ''' </summary>
    Public Sub StartScanning()
        Try
            ' Set before any scan routine runs, giving every scan in this pass the same timestamp
            ' text.
            ModActiveX.sRegistry_BackDate = Date.Now.ToLongDateString & "  at " & Date.Now.ToLongTimeString
            If PicRegistryIntregity.Tag.ToString = "1" Then ScanRegistryIntegrity()
            If PicActiveX.Tag.ToString = "1" Then ScanActiveX()
            If PicComSection.Tag.ToString = "1" Then ScanSubSectionControl()
            If PicSoftwaresInstalled.Tag.ToString = "1" Then ScanApplicationPaths()
            If PicHelpFiles.Tag.ToString = "1" Then ScanHelpFiles()
            If PicSharedFiles.Tag.ToString = "1" Then ScanSharedTools()
            If PicStartUpPrograms.Tag.ToString = "1" Then ScanStartPrograms()
            If PicUninstalledSoftwares.Tag.ToString = "1" Then ScanUninstall()
            If PicFontFiles.Tag.ToString = "1" Then ScanWindowFonts()
            ' The shortcut section has no single routine; it scans three special folders one after
            ' another: programs, recent and desktop.
            If PicInvalidShorcuts.Tag.ToString = "1" Then
                ScanFolder(ModActiveX.GetSpecialFolder(ModActiveX.SPECIAL_FOLDER.PROGRAMS))
                ScanFolder(ModActiveX.GetSpecialFolder(ModActiveX.SPECIAL_FOLDER.RECENT))
                ScanFolder(ModActiveX.GetSpecialFolder(ModActiveX.SPECIAL_FOLDER.DESKTOP))
            End If
        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "StartScanning", "FrmRegistryCleaner", "MelteZo")
        End Try

    End Sub
    ''' <summary>
    ''' Switches to the scanning panel, runs StartScanning on the UI thread and only returns to the
    ''' section list after it ends.
    ''' </summary>
    Private Sub btnRepairNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRepairNow.Click
        Try
            ' The error counter and status labels are cleared first so the panel starts empty for
            ' this pass.
            lblRegistryErrors.Text = "0"
            PnlScanning.Visible = True
            PnlRestore.Visible = False
            PnlSections.Visible = False
            btnCancel.Enabled = True
            ' Clears any cancel request left from an earlier pass; btnCancel_Click is the only
            ' place in this class that sets it.
            bCancelRegistryScanning = False
            BtnOptimize.Enabled = False
            BtnRestoreCenter.Enabled = False
            lblRegistryScannerSttaus.Text = ""
            lblFileNameOnly.Text = ""
            lblScanningOptimising.Text = "Verifying :"
            ' Button2 is disabled while the scan runs, and Button2_Click also refuses to close
            ' while the scanning panel is visible.
            Button2.Enabled = False
            StartScanning()
            Button2.Enabled = True
            PnlScanning.Visible = False
            PnlRestore.Visible = False
            PnlSections.Visible = True
            btnCancel.Enabled = True
            BtnOptimize.Enabled = True
            BtnRestoreCenter.Enabled = True
            lblRegistryScannerSttaus.Text = ""
            lblFileNameOnly.Text = ""
            lblScanningOptimising.Text = "Verifying :"
        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "btnRepairNow_Click", "FrmRegistryCleaner", "MelteZo")
        End Try
    End Sub
    ''' <summary>
    ''' Disables itself so a cancel is only asked once, then sets the shared flag that
    ''' btnRepairNow_Click clears before each scan.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            btnCancel.Enabled = False
            bCancelRegistryScanning = True
        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "btnCancel_Click", "FrmRegistryCleaner", "MelteZo")
        End Try
    End Sub
    Private Sub BtnRestoreCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRestoreCenter.Click
        Try
            ShowBackups()
        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "BtnRestoreCenter_Click", "FrmRegistryCleaner", "MelteZo")
        End Try
    End Sub
    ''' <summary>
    ''' Switches to the restore panel and fills the date list with each distinct date found in the
    ''' backup file, in file order.
    ''' </summary>
    Private Sub ShowBackups()
        Dim hFile As Integer
        Dim sArray() As String
        Dim sLine As String
        Try

            PnlRestore.Visible = True
            PnlScanning.Visible = False
            PnlSections.Visible = False

            ' The progress picture and label are only shown while Button3_Click restores entries.
            PictureBox2.Visible = False
            Label2.Visible = False

            ' Cleared before the file check, so with no backup file the list is empty and the
            ' method returns without changing the cursor.
            cmbRestoreDateRegistry.Items.Clear()
            If Dir(sBackUp_File_GLB, FileAttribute.Normal) = "" Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            hFile = FreeFile()
            FileOpen(hFile, sBackUp_File_GLB, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            Do While Not EOF(hFile)
                ' Each line is decrypted on its own, and a line that decrypts to Nothing is
                ' skipped.
                sLine = DecryptData(LineInput(hFile))
                If Not sLine Is Nothing Then
                    ' Fields are separated by "^^^^", and field 6 holds the date text shown in the
                    ' list. A line with fewer than seven fields throws, the rest of the file is
                    ' not read, and the dates already added stay listed.
                    sArray = Split(sLine, "^^^^")
                    ' Keeps one list entry per date; for lines dated D1, D1, D2 the list ends with
                    ' D1 and D2.
                    If IsDatePresentInCombox(sArray(6)) = False Then
                        cmbRestoreDateRegistry.Items.Add(sArray(6))
                    End If
                End If
                ' Lets the window repaint and respond while a long file is read.
                Windows.Forms.Application.DoEvents()
            Loop


        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "ShowBackups", "FrmRegistryCleaner", "MelteZo")
        End Try
        ' Closing and the cursor reset come after the Try so they also run when reading the file
        ' fails partway.
        FileClose(hFile)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Linear search of the date list; it returns False for an empty list. Because of Option
    ''' Compare Text, dates differing only in case count as the same date.
    ''' </summary>
    Private Function IsDatePresentInCombox(ByVal sDate As String) As Boolean
        Dim I As Integer
        Try
            IsDatePresentInCombox = False
            For I = 0 To cmbRestoreDateRegistry.Items.Count - 1
                If cmbRestoreDateRegistry.Items(I).ToString = sDate Then
                    IsDatePresentInCombox = True
                    Exit Function
                End If
            Next
        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "IsDatePresentInCombox", "FrmRegistryCleaner", "MelteZo")
        End Try
    End Function
    ''' <summary>
    ''' Restores every backup line whose date matches the selected date, then removes just those
    ''' lines from the backup file. The early Exit Sub for a missing file comes before any control
    ''' is disabled, so the window is never left locked by it.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim hFile As Integer
        Dim sArray() As String
        Dim colTemp As Collection
        Dim sLine As String
        Try
            colTemp = New Collection
            If Dir(sBackUp_File_GLB, FileAttribute.Normal) = "" Then Exit Sub

            'DISABLE BUTTON
            Button2.Enabled = False
            BtnOptimize.Visible = False
            PictureBox2.Visible = True
            Label2.Visible = True
            BtnOptimize.Enabled = False
            BtnRestoreCenter.Enabled = False
            cmbRestoreDateRegistry.Enabled = False
            Button3.Enabled = False
            colTemp.Clear()
            Me.Cursor = Cursors.WaitCursor

            hFile = FreeFile()
            FileOpen(hFile, sBackUp_File_GLB, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            Do While Not EOF(hFile)
                sLine = DecryptData(LineInput(hFile))
                If Not sLine Is Nothing Then
                    sArray = Split(sLine, "^^^^")
                    ' Only lines whose date field equals the chosen entry are restored, and only
                    ' those restored are collected for removal. With no date chosen, Text is empty
                    ' and no line matches.
                    If sArray(6) = cmbRestoreDateRegistry.Text Then
                        ' colTemp keeps the decrypted text, which ReMakeRegistryRepairFile
                        ' compares against each line of the file.
                        If RestoreErrors(sLine) Then colTemp.Add(sLine)
                    End If
                End If
                Windows.Forms.Application.DoEvents()
            Loop
            ' The file must be closed here because ReMakeRegistryRepairFile reopens, deletes and
            ' rewrites the same file.
            FileClose(hFile)
            ReMakeRegistryRepairFile(colTemp)
            ' Shown whenever the loop ends without an error, even when no entry matched or none
            ' could be restored.
            MsgBox("Selected Dates Errors were restored.", MsgBoxStyle.Information, Application.ProductName)
            colTemp = Nothing
        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "Button3_Click", "FrmRegistryCleaner", "MelteZo")
        End Try
        ' These lines sit after the Try so the file is closed and the window unlocked even when a
        ' line fails to parse.
        FileClose(hFile)

        'ENABLE BUTTON
        Me.Cursor = Cursors.Default
        PictureBox2.Visible = False
        Label2.Visible = False

        BtnOptimize.Enabled = True
        BtnRestoreCenter.Enabled = True
        cmbRestoreDateRegistry.Enabled = True
        Button3.Enabled = True
        BtnOptimize.Visible = True
        Button2.Enabled = True
    End Sub
    ''' <summary>
    ''' Rewrites the backup file without the lines in sCollection, then reloads the date list. With
    ''' an empty collection it exits at once, leaving the file alone and not reloading the list.
    ''' </summary>
    Private Sub ReMakeRegistryRepairFile(ByVal sCollection As Collection)
        Dim hFile As Integer
        Dim sLine, sTemp As String
        Try
            If sCollection.Count <= 0 Then Exit Sub
            sTemp = ""
            hFile = FreeFile()
            FileOpen(hFile, sBackUp_File_GLB, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            ' Lines kept are encrypted again and joined with CRLF. For lines A, B, C where A and C
            ' were restored, only the encrypted B remains.
            Do While Not EOF(hFile)
                sLine = DecryptData(LineInput(hFile))
                If Not sLine Is Nothing Then

                    ' Matching is on the whole decrypted text, so every copy of a restored line is
                    ' removed, not only the first.
                    If IsItemPresentIsCollection(sCollection, sLine) = False Then
                        If Trim(sTemp) = "" Then sTemp = EncryptData(sLine) Else sTemp = sTemp & vbCrLf & EncryptData(sLine)
                    End If
                End If
                Windows.Forms.Application.DoEvents()
            Loop
            FileClose(hFile)
            ' The old file is deleted before writing; if every line was restored, no new file is
            ' created and ShowBackups finds no file and leaves the list empty.
            DeleteFileCompletely(sBackUp_File_GLB, True)
            If Not Trim(sTemp) = "" Then
                hFile = FreeFile()
                FileOpen(hFile, sBackUp_File_GLB, OpenMode.Output)
                ' PrintLine writes the joined text in one call and ends it with a line break, so
                ' each kept entry ends up on its own line.
                PrintLine(hFile, sTemp)
                FileClose(hFile)
            End If
        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "ReMakeErrorFixFile", "FrmRegistryCleaner", "MelteZo")
        End Try
        FileClose(hFile)
        ' Runs after the Try as well, so the date list is refreshed even when the rewrite fails.
        ShowBackups()
    End Sub
    ''' <summary>
    ''' Collections are 1-based, hence the loop from 1 to Count. The text comparison ignores case
    ''' under Option Compare Text, and an empty collection returns False.
    ''' </summary>
    Private Function IsItemPresentIsCollection(ByVal sCollection As Collection, ByVal sText As String) As Boolean
        Dim I As Integer
        Try
            IsItemPresentIsCollection = False
            For I = 1 To sCollection.Count
                If sCollection(I).ToString = sText Then
                    IsItemPresentIsCollection = True
                    Exit Function
                End If
                Windows.Forms.Application.DoEvents()
            Next
        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "IsItemPresentIsCollection", "FrmRegistryCleaner", "MelteZo")
        End Try
    End Function
    ''' <summary>
    ''' Restores one backup line and reports whether it succeeded. Any error is logged and the
    ''' function keeps its default of False, so Button3_Click leaves that line in the file.
    ''' </summary>
    Private Function RestoreErrors(ByVal sLine As String) As Boolean
        Dim sArray() As String
        Dim pRegKey As RegistryKey
        Dim sTempKey As String
        Dim sTemp As String

        Try
            sArray = Split(sLine, "^^^^")

            ' A first field of "29" marks a file backup. Field 2 is the name of the saved copy in
            ' the backup folder under the startup path, and field 1 is where it is copied back to.
            ' The copy runs before the delete, so if FileCopy throws, the saved copy is kept.
            ' The result tells whether the entry was restored; a failure returns False.
            If sArray(0) = sWIndowsShorCuts Then
                FileCopy(System.Windows.Forms.Application.StartupPath & sBackUp_Fol_GLB & "\" & sArray(2), sArray(1))
                DeleteFileCompletely(System.Windows.Forms.Application.StartupPath & sBackUp_Fol_GLB & "\" & sArray(2), False)
                RestoreErrors = True
            Else
                ' For a registry entry, field 1 is turned into a root key constant and then into a
                ' key object, while field 2 is the subkey path.
                sTempKey = ModRegistryScanner.GetMainKeyConst(sArray(1), False)
                sTemp = sArray(2)

                pRegKey = ModRegistryScanner.GetMainKey(sTempKey)
                ' Leading backslashes are removed so the path is relative to the root key;
                ' "\\Software\X" becomes "Software\X".
                Do While Mid$(sTemp, 1, 1) = "\"
                    sTemp = Mid$(sTemp, 2)
                    Windows.Forms.Application.DoEvents()
                Loop
                ' Fields 3 to 5 go straight to SaveToRegistry, and its Boolean result becomes the
                ' result of this function.
                RestoreErrors = ModRegistryScanner.SaveToRegistry(pRegKey, sTemp, sArray(3), sArray(4), sArray(5))
            End If
        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "RestoreErrors", "FrmRegistryCleaner", "MelteZo")
        End Try
    End Function
    ''' <summary>
    ''' Only switches back to the section list; no scan starts until btnRepairNow is clicked.
    ''' </summary>
    Private Sub BtnOptimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOptimize.Click
        Try
            PnlRestore.Visible = False
            PnlScanning.Visible = False
            PnlSections.Visible = True
        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "BtnOptimize_Click", "FrmRegistryCleaner", "MelteZo")
        End Try
    End Sub

    ''' <summary>
    ''' Minimizes the window; any error here is ignored.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Me.WindowState = FormWindowState.Minimized
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Closing is refused while a scan runs (scanning panel visible) or while a restore runs
    ''' (Button3 disabled).
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            If PnlScanning.Visible = True Then
                Exit Sub
            End If
            If Button3.Enabled = False Then Exit Sub
            ' After the form is closed, End stops the whole process.
            Me.Close()
            End
        Catch ex As Exception
            ModActiveX.MakeErroLog(Date.Now.ToLongDateString & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "Button2_Click", "FrmRegistryCleaner", "MelteZo")
        End Try
    End Sub
End Class
