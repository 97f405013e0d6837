Imports System.Collections.Generic
Imports System.Linq
Imports System.Net.NetworkInformation
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports SigProgram
Imports Xunit

''' <summary>
''' Takes the fixture so that a local server runs and the default proxy points at it while these
''' tests use the form.
''' </summary>
Public Class SettingsTests
    Implements IClassFixture(Of SigServerFixture)

    ''' <summary>
    ''' Start on startup is expected to write the value DynamicSig under this current-user key.
    ''' </summary>
    Private Const strRunKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"

    ' Opens Settings from the main window as the program does; onShown acts once the dialog is up.
    Private Shared Sub OpenSettings(ByVal frm As frmMain, ByVal onShown As Action(Of frmSettings))
        ' mnuSettings shows this default instance, so the Shown handler attaches to that same
        ' dialog; disposing it afterwards makes the next access create a fresh one.
        Dim dlg As frmSettings = SigProgram.My.MyProject.Forms.frmSettings
        Dim handler As EventHandler = Sub() onShown(dlg)
        AddHandler dlg.Shown, handler
        Try
            ' The assertions made after OpenSettings assume this click returns only once the
            ' dialog has closed.
            frm.mnuSettings.PerformClick()
        Finally
            RemoveHandler dlg.Shown, handler
            dlg.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DialogShowsTheSavedSettingsAndOkStoresThem()
        Dim settings = SigProgram.My.MySettings.Default
        Dim nics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        ' Indices, as text, of the cards that are up and have a unicast address; the combo is
        ' expected to list exactly these, each item starting with its index followed by a space
        ' and a dash.
        Dim upNics = Enumerable.Range(0, nics.Length).Where(Function(i) nics(i).OperationalStatus = OperationalStatus.Up AndAlso nics(i).GetIPProperties().UnicastAddresses.Count > 0).Select(Function(i) CStr(i)).ToList()
        settings.UpdateEvery = 600
        settings.SavePassword = True
        settings.StartOnStartup = True
        ' First throws when no card qualifies, so this test needs at least one.
        settings.NetInterface = CShort(upNics.First())
        settings.LastUpdate = modHelper.EncodeBase64("secret")
        Dim frm As frmMain = SigProgram.My.MyProject.Forms.frmMain
        frm.LoadSettings()
        Dim decShown As Decimal, bolSaveShown, bolStartupShown As Boolean
        Dim strItems As New List(Of String), strSelected As String = Nothing, strChosen As String = Nothing
        Try
            OpenSettings(frm, Sub(dlg)
                                  decShown = dlg.numUpdateEvery.Value
                                  bolSaveShown = dlg.chkSavePassword.Checked
                                  bolStartupShown = dlg.chkStartOnStartup.Checked
                                  strItems.AddRange(dlg.cboNetwork.Items.Cast(Of String))
                                  strSelected = CStr(dlg.cboNetwork.SelectedItem)
                                  dlg.numUpdateEvery.Value = 900
                                  ' Picking the last item makes the chosen card differ from the
                                  ' saved one whenever more than one card is listed.
                                  dlg.cboNetwork.SelectedIndex = dlg.cboNetwork.Items.Count - 1
                                  strChosen = CStr(dlg.cboNetwork.SelectedItem)
                                  dlg.cmdOK.PerformClick()
                              End Sub)
            Assert.Equal(600D, decShown)
            Assert.True(bolSaveShown)
            Assert.True(bolStartupShown)
            ' Both sides are sorted, so only which indices the combo holds matters, not their
            ' order.
            Assert.Equal(upNics.OrderBy(Function(n) n), strItems.Select(Function(i) i.Split(" "c)(0)).OrderBy(Function(n) n))
            Assert.StartsWith(upNics.First() & " - ", strSelected)

            Assert.Equal(900S, settings.UpdateEvery)
            Assert.Equal(CShort(strChosen.Split(" "c)(0)), settings.NetInterface)
            Assert.True(settings.SavePassword)
            ' OK must leave the saved password untouched.
            Assert.Equal(modHelper.EncodeBase64("secret"), settings.LastUpdate)
            Assert.EndsWith("SigProgram.exe", CStr(Registry.CurrentUser.OpenSubKey(strRunKey).GetValue("DynamicSig")))
            Assert.Contains("Settings saved", frm.txtLog.Text)
        Finally
            settings.UpdateEvery = 300
            settings.SavePassword = False
            settings.StartOnStartup = False
            settings.NetInterface = 0
            settings.LastUpdate = ""
            ' With False, DeleteValue does not throw when the value is absent.
            Registry.CurrentUser.CreateSubKey(strRunKey).DeleteValue("DynamicSig", False)
        End Try
    End Sub

    ' The saved card here is one that is not up, so the dialog selects none.
    <Fact>
    Public Sub OkWithNoNetworkCardChosenKeepsTheSavedOne()
        Dim nics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        ' First throws if every card is up, so this test needs a card that is down, whose index
        ' the dialog does not list.
        Dim shrDown As Short = CShort(Enumerable.Range(0, nics.Length).First(Function(i) nics(i).OperationalStatus <> OperationalStatus.Up))
        SigProgram.My.MySettings.Default.NetInterface = shrDown
        Dim frm As frmMain = SigProgram.My.MyProject.Forms.frmMain
        Try
            ' OK is pressed with no card selected; the saved index must survive rather than be
            ' replaced.
            OpenSettings(frm, Sub(dlg) dlg.cmdOK.PerformClick())
            Assert.Equal(shrDown, SigProgram.My.MySettings.Default.NetInterface)
            Assert.Contains("Settings saved", frm.txtLog.Text)
        Finally
            SigProgram.My.MySettings.Default.NetInterface = 0
        End Try
    End Sub

    <Fact>
    Public Sub IntervalUnderFourMinutesIsWarnedButOpeningIsNot()
        Dim intWarnings, intOnOpen As Integer
        ' Closes each message box that shows, counting them.
        Dim tmrCloser As New Timer With {.Interval = 100}
        ' The timer ticks on the UI thread inside the dialog's modal loop and any message box's
        ' own loop, so it can close boxes that would otherwise wait for a user.
        AddHandler tmrCloser.Tick, Sub()
                                       ' ToList copies the forms first, since closing one changes
                                       ' Application.OpenForms during the loop.
                                       For Each frmBox As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If frmBox.GetType.Name = "MessageBoxForm" Then
                                               intWarnings += 1
                                               frmBox.Close()
                                           End If
                                       Next
                                   End Sub
        tmrCloser.Start()
        OpenSettings(SigProgram.My.MyProject.Forms.frmMain, Sub(dlg)
                                                                ' Taken at Shown, so any box raised while the dialog
                                                                ' loaded the saved value has already been counted.
                                                                intOnOpen = intWarnings
                                                                dlg.numUpdateEvery.Value = 120
                                                                ' Cancel must not warn again, so the one expected
                                                                ' box comes from the value change.
                                                                dlg.cmdCancel.PerformClick()
                                                            End Sub)
        tmrCloser.Stop()
        Assert.Equal(0, intOnOpen)
        Assert.Equal(1, intWarnings)
    End Sub

    <Fact>
    Public Sub TimezoneCountsHalfHourOffsetsInSixtieths()
        Dim strOldTz As String = Environment.GetEnvironmentVariable("TZ")
        ' Asia/Kolkata is UTC+5:30; ClearCachedData drops the cached local time zone so the new TZ
        ' takes effect.
        Environment.SetEnvironmentVariable("TZ", "Asia/Kolkata")
        Globalization.CultureInfo.CurrentCulture.ClearCachedData()
        Try
            Dim frm As New frmMain
            frm.UpdateInfo()
            ' The 30 minutes count as 30/60 = 0.5, giving 5.5; CStr formats it in the current
            ' culture, which is how the form's text is expected to read.
            Assert.Equal(CStr(5.5), frm.lvwData.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "timezone").SubItems(1).Text)
        Finally
            ' Restoring Nothing removes TZ if it was unset before.
            Environment.SetEnvironmentVariable("TZ", strOldTz)
            Globalization.CultureInfo.CurrentCulture.ClearCachedData()
        End Try
    End Sub

End Class
