Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports SigProgram
Imports Xunit

Public Class MainFormTests

    <Fact>
    Public Sub StartFormIsMadeWithItsIcons()
        ' The default instance from My.Forms is built the way the program builds its start form,
        ' and both the window icon and the tray icon behind notIcon must have loaded.
        Dim frm As frmMain = SigProgram.My.MyProject.Forms.frmMain
        Assert.NotNull(frm.Icon)
        Assert.NotNull(frm.notIcon.Icon)
    End Sub

    <Fact>
    Public Sub UpdateInfoListsHardDriveTemperatureFromSmartData()
        ' Lays out the tree the WMI searcher reads,
        ' root/WMI/MSStorageDriver_ATAPISmartData/0/VendorSpecific, under a fresh random folder.
        Dim strRoot As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim strDrive As String = Path.Combine(strRoot, "root", "WMI", "MSStorageDriver_ATAPISmartData", "0")
        Directory.CreateDirectory(strDrive)
        ' 362 zero bytes with only offset 115 set, so the 41 expected for hddTemp1 can come from
        ' that byte alone.
        Dim barSmart(361) As Byte
        barSmart(115) = 41
        File.WriteAllBytes(Path.Combine(strDrive, "VendorSpecific"), barSmart)
        ' Set before UpdateInfo because the searcher reads it when it is constructed; Finally
        ' clears it so later tests find no SMART class.
        Environment.SetEnvironmentVariable("WMI_STUB_ROOT", strRoot)
        Try
            Dim frm As New frmMain
            frm.UpdateInfo()
            Dim items = frm.lvwData.Items.Cast(Of ListViewItem).ToDictionary(Function(i) i.Text, Function(i) i.SubItems(1).Text)
            Assert.Equal("41", items("hddTemp1"))
            Assert.Contains("uptime", items.Keys)
            Assert.Contains("netReceived", items.Keys)
        Finally
            Environment.SetEnvironmentVariable("WMI_STUB_ROOT", Nothing)
            Directory.Delete(strRoot, True)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateInfoGoesOnWithoutSmartData()
        ' With WMI_STUB_ROOT unset, the searcher throws ManagementException, yet the other items
        ' must still be listed.
        Dim frm As New frmMain
        frm.UpdateInfo()
        Dim strNames = frm.lvwData.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)
        Assert.Contains("netSent", strNames)
        Assert.DoesNotContain("hddTemp1", strNames)
    End Sub

    <Fact>
    Public Sub ResetLogEmptiesTheLog()
        Dim frm As New frmMain
        frm.AddLog("something happened")
        frm.mnuResetLog.PerformClick()
        Assert.Equal("", frm.txtLog.Text)
    End Sub

End Class
