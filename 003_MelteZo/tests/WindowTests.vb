Public Class WindowTests
    Inherits CleanerTests

    Private Shared ReadOnly SectionPictures As Func(Of FrmRegistryCleaner, PictureBox()) = Function(f) {f.PicRegistryIntregity, f.PicActiveX, f.PicComSection, f.PicSoftwaresInstalled, f.PicHelpFiles, f.PicSharedFiles, f.PicStartUpPrograms, f.PicUninstalledSoftwares, f.PicFontFiles, f.PicInvalidShorcuts}
    Private Shared ReadOnly SectionLabels As Func(Of FrmRegistryCleaner, Label()) = Function(f) {f.lblRegistryIntregity, f.lblActiveX, f.lblComSection, f.lblSoftwaresInstalled, f.lblHelpFiles, f.lblSharedFiles, f.lblStartUpPrograms, f.lblUninstalledSoftwares, f.lblFontFiles, f.lblInvalidShorcuts}

    <Fact>
    Public Sub J7_StartZeroShowsAllSectionsSelected()
        Scenario("0", NameOf(SectionListShown))
    End Sub

    Public Shared Sub SectionListShown(ByVal frm As FrmRegistryCleaner)
        Assert.True(frm.PnlSections.Visible)
        Assert.False(frm.PnlRestore.Visible Or frm.PnlScanning.Visible)
        Assert.All(SectionPictures(frm), Sub(p) Assert.Equal("1", p.Tag.ToString()))
        Assert.All(SectionLabels(frm), Sub(l) Assert.Equal("1", l.Tag.ToString()))
        Assert.True(frm.BtnOptimize.Enabled And frm.btnCancel.Enabled And frm.BtnRestoreCenter.Enabled)
    End Sub

    Private Sub WriteBackups(ByVal ParamArray sDates As String())
        File.WriteAllLines(Path.Combine(sFolder, "torrinor_pcerrors.ini"), Array.ConvertAll(sDates, Function(d) Convert.ToBase64String(Encoding.ASCII.GetBytes("675^^^^2^^^^software\x^^^^v^^^^1^^^^c:\a.exe^^^^" & d))))
    End Sub

    <Fact>
    Public Sub J8_StartOneListsEachBackupDateOnce()
        WriteBackups("Monday", "Tuesday", "Monday", "Friday")
        Scenario("1", NameOf(RestoreListShown))
    End Sub

    Public Shared Sub RestoreListShown(ByVal frm As FrmRegistryCleaner)
        Assert.True(frm.PnlRestore.Visible)
        Assert.False(frm.PnlSections.Visible)
        Assert.Equal({"Monday", "Tuesday", "Friday"}, frm.cmbRestoreDateRegistry.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub J14_RestoreCenterButtonListsDatesOrNoneWithoutBackups()
        Scenario("0", NameOf(RestoreCenterClicked))
    End Sub

    Public Shared Sub RestoreCenterClicked(ByVal frm As FrmRegistryCleaner)
        Click(frm.BtnRestoreCenter)
        Assert.True(frm.PnlRestore.Visible)
        Assert.Empty(frm.cmbRestoreDateRegistry.Items)
        ModActiveX.WriteBackUpEntries("29^^^^a.lnk^^^^1^^^^c:\a.exe^^^^^^^^^^^^Sunday")
        Click(frm.BtnRestoreCenter)
        Assert.Equal({"Sunday"}, frm.cmbRestoreDateRegistry.Items.Cast(Of String)())
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("3")>
    Public Sub J10_OtherStartEndsAtOnce(ByVal sCommand As String)
        Dim result = Run("MelteZo.exe", sCommand)
        Assert.Equal(0, result.Item1)
    End Sub

    <Fact>
    Public Sub J11_PictureOrLabelClickFlipsSection()
        Scenario("0", NameOf(SectionsToggled))
    End Sub

    Public Shared Sub SectionsToggled(ByVal frm As FrmRegistryCleaner)
        For i As Integer = 0 To 9
            Dim pic As PictureBox = SectionPictures(frm)(i), lbl As Label = SectionLabels(frm)(i)
            Click(pic)
            Assert.Equal("00", pic.Tag.ToString() & lbl.Tag.ToString())
            Assert.Equal(Global.MelteZo.My.Resources.tools_06.Size, pic.BackgroundImage.Size)
            Click(lbl)
            Assert.Equal("11", pic.Tag.ToString() & lbl.Tag.ToString())
            Assert.Equal(Global.MelteZo.My.Resources.tools_03.Size, pic.BackgroundImage.Size)
        Next
    End Sub

    <Fact>
    Public Sub J16_OptimizeReturnsFromRestorePanelToSections()
        Scenario("1", NameOf(BackToSections))
    End Sub

    Public Shared Sub BackToSections(ByVal frm As FrmRegistryCleaner)
        Click(frm.BtnOptimize)
        Assert.True(frm.PnlSections.Visible)
        Assert.False(frm.PnlRestore.Visible)
    End Sub

    <Fact>
    Public Sub J17_MinimiseAndCloseButtons()
        Dim sOutput As String = Run("MelteZo.Tests.exe", "0", "WindowTests." & NameOf(MinimisedThenClosed)).Item2
        Assert.Contains("close refused", sOutput)
        Assert.DoesNotContain("still open", sOutput)
    End Sub

    Public Shared Sub MinimisedThenClosed(ByVal frm As FrmRegistryCleaner)
        Click(frm.Button1)
        Assert.Equal(FormWindowState.Minimized, frm.WindowState)
        frm.PnlScanning.Visible = True
        Click(frm.Button2)
        frm.PnlScanning.Visible = False
        frm.Button3.Enabled = False
        Click(frm.Button2)
        frm.Button3.Enabled = True
        Console.WriteLine("close refused")
        Click(frm.Button2)
        Console.WriteLine("still open")
    End Sub

    <Fact>
    Public Sub J18_HitTestOnFormAnswersCaption()
        Scenario("0", NameOf(HitTestAnswered))
    End Sub

    Public Shared Sub HitTestAnswered(ByVal frm As FrmRegistryCleaner)
        Dim pt As Point = frm.PointToScreen(New Point(frm.ClientSize.Width \ 2, frm.ClientSize.Height \ 2))
        Dim args As Object() = {Message.Create(frm.Handle, &H84, IntPtr.Zero, New IntPtr((pt.Y << 16) Or pt.X))}
        GetType(FrmRegistryCleaner).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, args)
        Assert.Equal(New IntPtr(2), CType(args(0), Message).Result)
    End Sub
End Class
