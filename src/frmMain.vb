Imports DSAUpdates.clsMain
Imports System.Management
Imports System.Net
Imports System.Net.NetworkInformation
Imports Microsoft.Win32

Public Class frmMain

    ''' <summary>
    ''' Names the submitted form fields: the bare "password" field is added first, then one field
    ''' per list view row.
    ''' </summary>
    Dim strUsername, strPassword As String
    ''' <summary>
    ''' Seconds left until the next automatic update. tmrUpdate_Tick counts it down, and every
    ''' manual or automatic update resets it to srtUpdateEvery.
    ''' </summary>
    Dim srtNextUpdate As Short
    Public srtUpdateEvery As Short
    ''' <summary>
    ''' Makes the missing-password prompt in SendData appear at most once per run.
    ''' </summary>
    Dim bolPasswordNoticeShown As Boolean
    Const strSigServer As String = "http://www.signature-service.example/updateSig.php"

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' A Windows shutdown closes without asking, so the confirmation box cannot hold up logoff.
        If e.CloseReason <> CloseReason.WindowsShutDown Then
            If MsgBox("Are you sure you want to exit the Dynamic-Sig.com client? Your signature won't be updated while the client isn't open", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Dynamic-Sig.com Client") = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim updEngine As New DSAUpdates.clsMain

            ' If the update library reports available updates, End stops the process at once, and
            ' none of the startup steps below run. Any exception from the library is only
            ' reported, and startup continues.
            If updEngine.CheckForUpdates("http://updates.vendor.example/dynamicsig.xml", My.Application.Info.Version) = UpdateResults.UpdatesAvailable Then End
        Catch ex As Exception
            MsgBox("Error initialising Updates library!")
        End Try
        ' LoadSettings must run first, so the username and password boxes and the interval are
        ' filled before UpdateInfo reads txtUsername and SendData checks txtPassword.
        LoadSettings()
        Me.Text += " Version " & My.Application.Info.Version.ToString
        AddLog("Dynamic-Sig.com Client Started")
        UpdateInfo()
        SendData()
    End Sub

    'Collects system information
    Public Sub UpdateInfo()
        ' The list view is rebuilt from scratch on each call because SendData turns every row into
        ' a form field, so stale rows would be sent again.
        lvwData.Items.Clear()

        'User data
        AddItem("username", txtUsername.Text)

        'Timezone...
        Dim timeZoneCorrection As TimeSpan = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now)
        ' Converts the offset to fractional hours. For +5:30 this gives 5 + 30/60 = 5.5, and for
        ' -3:30 both parts are negative, giving -3.5.
        AddItem("timezone", timeZoneCorrection.Hours + (timeZoneCorrection.Minutes / 60))

        'Resources/system information
        AddItem("uptime", GetUptime())
        AddItem("totalram", My.Computer.Info.TotalPhysicalMemory)
        AddItem("availram", My.Computer.Info.AvailablePhysicalMemory)

        'Network info
        Dim netInterfaces() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces

        ' My.Settings.NetInterface is an index into the array order returned by
        ' GetAllNetworkInterfaces. The byte counts are running totals for that interface, not
        ' per-interval amounts.
        AddItem("netReceived", netInterfaces(My.Settings.NetInterface).GetIPv4Statistics.BytesReceived)
        AddItem("netSent", netInterfaces(My.Settings.NetInterface).GetIPv4Statistics.BytesSent)

        ' Now Playing...
        Dim niNowPlaying As Microsoft.Win32.RegistryKey
        Try
            ' The key is opened read-only. If it is absent, OpenSubKey returns Nothing and the
            ' first GetValue throws, so the catch below skips all three media rows.
            niNowPlaying = Registry.CurrentUser.OpenSubKey("Software\Microsoft\MediaPlayer\CurrentMetadata", False)
            AddItem("mediaTitle", niNowPlaying.GetValue("Title", ""))
            AddItem("mediaArtist", niNowPlaying.GetValue("Author", ""))
            AddItem("mediaDuration", niNowPlaying.GetValue("durationString", ""))
            niNowPlaying.Close()
        Catch ex As Exception
            ' WMP isn't installed or its registry key doesn't exist
        End Try

        'Plugins
        ' Get hard drive temps
        Dim mosHDTemps As New ManagementObjectSearcher("root\WMI", "SELECT * FROM MSStorageDriver_ATAPISmartData")
        Dim mobHD As ManagementObject
        Dim barRawSmartData As Byte()
        Dim shrHD As Short
        Try
            ' Each returned drive is numbered from 1 in enumeration order, giving rows hddTemp1,
            ' hddTemp2 and so on. Only ManagementException is caught here.
            For Each mobHD In mosHDTemps.Get()
                shrHD += 1
                barRawSmartData = mobHD("VendorSpecific")
                ' Sends the byte at index 115 of the VendorSpecific array as it is, with no
                ' scaling.
                AddItem("hddTemp" & shrHD, barRawSmartData.GetValue(115))
            Next
        Catch ex As ManagementException
            ' No SMART data: the WMI class is missing here or needs rights the user lacks
        End Try


    End Sub

    'Add item to listview
    Public Sub AddItem(ByVal strVariable As String, ByVal strValue As String)
        ' The row text is the field name and the first subitem is the value, which SendData reads
        ' as SubItems(1).
        Dim newItem As New ListViewItem
        newItem.Text = strVariable
        newItem.SubItems.Add(strValue)
        lvwData.Items.Add(newItem)
    End Sub

    'Sends the data to the server
    Public Sub SendData()

        ' With an empty password nothing is sent at all, not even the system data.
        If txtPassword.Text = "" Then
            If bolPasswordNoticeShown = False Then
                MsgBox("Please type your Dynamic-Sig.com username and password into the respective boxes. Once done, press the 'Update Now' button.", MsgBoxStyle.Information)
                bolPasswordNoticeShown = True
            End If
            Exit Sub
        End If

        Dim bufPostData As Byte(), lviVariable As ListViewItem
        ' The password is Base64-encoded twice, then URL-encoded. Every field is followed by "&",
        ' so the body looks like "password=…&username=bob&timezone=1&".
        Dim strPostData As String = "password=" & WebUtility.UrlEncode(EncodeBase64(EncodeBase64(txtPassword.Text))) & "&"

        ' Building post data

        Dim hwrSignature As HttpWebRequest
        Try
            hwrSignature = CType(WebRequest.Create(strSigServer), System.Net.HttpWebRequest)
        Catch ex As Exception
            AddLog("Could not connect to Signature Server! Error: " & ex.Message)
            Exit Sub
        End Try

        For Each lviVariable In lvwData.Items
            ' Only the values are URL-encoded. Names are sent as typed in UpdateInfo, so new field
            ' names must stay URL-safe.
            strPostData &= lviVariable.Text & "=" & WebUtility.UrlEncode(lviVariable.SubItems(1).Text) & "&"
        Next

        ' Build POST data
        bufPostData = System.Text.Encoding.UTF8.GetBytes(strPostData)
        hwrSignature.Credentials = CredentialCache.DefaultCredentials
        hwrSignature.UserAgent = "Brirofen SigProgram " & My.Application.Info.Version.ToString
        hwrSignature.Method = "POST"
        hwrSignature.ContentType = "application/x-www-form-urlencoded"
        ' ContentLength comes from the UTF-8 byte count, not the string length, because non-ASCII
        ' characters take several bytes.
        hwrSignature.ContentLength = bufPostData.Length

        Dim wsSignature As System.IO.Stream

        Dim strResponse As String

        Dim hwrResponse As HttpWebResponse
        Dim strmResponse As IO.Stream
        Dim srdrReader As IO.StreamReader

        ' OK, everything is ready. Send the request!
        Try
            ' The body must be fully written and the stream closed before GetResponse is called.
            wsSignature = hwrSignature.GetRequestStream()
            wsSignature.Write(bufPostData, 0, bufPostData.Length)
            wsSignature.Close()

            'Get server response
            hwrResponse = CType(hwrSignature.GetResponse, System.Net.HttpWebResponse)
            strmResponse = hwrResponse.GetResponseStream
            srdrReader = New System.IO.StreamReader(strmResponse, System.Text.Encoding.UTF8)
            strResponse = srdrReader.ReadToEnd
            hwrResponse.Close()
            ' The numeric status and the whole response body are logged. For HttpWebRequest, error
            ' status codes throw a WebException from GetResponse and end up in the catch instead.
            AddLog("(" & CType(hwrResponse.StatusCode, Integer) & ") " & strResponse)
        Catch ex As Exception
            AddLog("ERROR while updating! Error: " & ex.Message)
        End Try
    End Sub


    Public Sub AddLog(ByVal strText As String)
        ' Each entry is prefixed with the local time, and each ends with a newline.
        txtLog.AppendText(My.Computer.Clock.LocalTime & ": " & strText & vbNewLine)
    End Sub

    Private Sub tmrUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdate.Tick
        srtNextUpdate -= 1
        ' Shows minutes and seconds. For example, 305 becomes 304 after the decrement, and 304 \
        ' 60 = 5 with 304 Mod 60 = 4 gives "5:04".
        mnuNextUpdate.Text = "Next update in " & String.Format("{0:0}:{1:00}", (srtNextUpdate \ 60), srtNextUpdate Mod 60)
        If srtNextUpdate = 0 Then
            ' Reaching zero runs the same path as the menu item, which resets the counter.
            ' DBNull.Value is passed only to fill the sender argument.
            mnuUpdateNow_Click(DBNull.Value, System.EventArgs.Empty)
        End If
    End Sub

    Private Sub mnuUpdateNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdateNow.Click
        ' The countdown is reset before the work starts, so the next interval is full even if
        ' sending fails.
        srtNextUpdate = srtUpdateEvery
        UpdateInfo()
        SendData()
    End Sub

    Private Sub mnuResetLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetLog.Click
        txtLog.Text = ""
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' When minimized, the window leaves the taskbar and only the tray icon remains. Restoring
        ' the window reverses this.
        If Me.WindowState = FormWindowState.Minimized Then
            notIcon.Visible = True
            Me.ShowInTaskbar = False
        Else
            Me.ShowInTaskbar = True
            notIcon.Visible = False
        End If
    End Sub

    Private Sub notIcon_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles notIcon.MouseDown
        Me.WindowState = FormWindowState.Normal
        Me.BringToFront()
    End Sub

    Private Sub mnuSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings.Click
        ' Uses the default instance of frmSettings. It is closed afterwards whether or not OK was
        ' pressed.
        If frmSettings.ShowDialog = Windows.Forms.DialogResult.OK Then
            My.Settings.UpdateEvery = CType(frmSettings.numUpdateEvery.Value, Short)

            ' Saving password...
            If frmSettings.chkSavePassword.Checked Then
                My.Settings.SavePassword = True
                ' LastUpdate holds the Base64 form of the password, which LoadSettings decodes.
                My.Settings.LastUpdate = EncodeBase64(txtPassword.Text)
            Else
                My.Settings.SavePassword = False
                My.Settings.LastUpdate = ""
            End If

            ' The chosen entry starts with its interface index. For example, "2 Ethernet" is split
            ' on the space, and "2" is stored as the Short 2.
            If frmSettings.cboNetwork.SelectedItem IsNot Nothing Then My.Settings.NetInterface = CType(frmSettings.cboNetwork.SelectedItem.ToString.Split(" "c)(0), Short)

            'Start on startup
            If frmSettings.chkStartOnStartup.Checked = True Then
                My.Settings.StartOnStartup = True
                ' The entry goes in the per-user Run key and points to SigProgram.exe in the
                ' application folder. DeleteValue with False does not throw if the value is
                ' already gone.
                Dim rkRun As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
                With rkRun
                    .SetValue("DynamicSig", My.Application.Info.DirectoryPath & "\SigProgram.exe")
                    .Close()
                End With
            Else
                My.Settings.StartOnStartup = False
                Dim rkRun As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
                With rkRun
                    .DeleteValue("DynamicSig", False)
                    .Close()
                End With
            End If

            AddLog("Settings saved")
            ' Reloading applies the new interval and restarts the countdown, then an update is
            ' sent straight away.
            LoadSettings()
            UpdateInfo()
            SendData()
        End If
        frmSettings.Close()
    End Sub

    Public Sub LoadSettings()
        txtUsername.Text = My.Settings.Username
        srtUpdateEvery = My.Settings.UpdateEvery
        If srtUpdateEvery = 0 Then srtUpdateEvery = 300
        ' Any interval under 300 becomes 300, including 0 or a negative value. For example, 120
        ' becomes 300.
        If srtUpdateEvery < 300 Then srtUpdateEvery = 300
        srtNextUpdate = srtUpdateEvery

        ' The password box is filled only when saving is on. Otherwise it keeps whatever text it
        ' already holds.
        If My.Settings.SavePassword = True Then
            txtPassword.Text = DecodeBase64(My.Settings.LastUpdate)
        End If
    End Sub

    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        ' Enter acts like "Update Now": it resets the countdown, gathers the data and sends it.
        If e.KeyCode = Keys.Enter Then
            srtNextUpdate = srtUpdateEvery
            UpdateInfo()
            SendData()
        End If
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        ' Keeps the stored password in step with each edit, but only while saving is enabled.
        If My.Settings.SavePassword = True Then
            My.Settings.LastUpdate = EncodeBase64(txtPassword.Text)
        End If
    End Sub

    Private Sub txtUsername_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUsername.KeyDown
        ' Enter in the username box triggers the same immediate update as in the password box.
        If e.KeyCode = Keys.Enter Then
            srtNextUpdate = srtUpdateEvery
            UpdateInfo()
            SendData()
        End If
    End Sub

    Private Sub txtUsername_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUsername.TextChanged
        ' The username is written to settings on every change, whatever the save-password option
        ' says.
        My.Settings.Username() = txtUsername.Text
    End Sub
End Class
