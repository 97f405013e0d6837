' Shows a settings dialog that loads the update interval, the startup and save-password options
' and a list of usable network interfaces, then closes with an OK or Cancel DialogResult. While
' the load handler fills the controls, bolStarting is held True so the change handlers skip their
' prompts. They warn or ask for confirmation only once the user edits the values.
Imports System.Net.NetworkInformation

Public Class frmSettings

    ''' <summary>
    ''' True only while the load handler runs, so that setting the initial control values does not
    ''' pop up warnings.
    ''' </summary>
    Private bolStarting As Boolean ' to know when we are starting up

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' on load, populate our fields from settings
        bolStarting = True
        Me.numUpdateEvery.Value = frmMain.srtUpdateEvery
        Me.chkStartOnStartup.Checked = My.Settings.StartOnStartup
        Me.chkSavePassword.Checked = My.Settings.SavePassword

        ' see which Network Interfaces we have
        Dim tNics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        Dim iLoop As Int16
        For iLoop = tNics.GetLowerBound(0) To tNics.GetUpperBound(0)
            Dim tNic As NetworkInterface = tNics(iLoop)
            ' Only interfaces that are up and have at least one unicast address are listed. Each
            ' item starts with the interface's position in the full array, and that position, not
            ' the combo item index, is compared with the NetInterface setting.
            If tNic.OperationalStatus = OperationalStatus.Up AndAlso tNic.GetIPProperties().UnicastAddresses.Count > 0 Then
                ' see if it has an address for us to select from
                Dim iItem As Integer = Me.cboNetwork.Items.Add(iLoop & " - " & tNic.GetIPProperties().UnicastAddresses(0).Address.ToString() & " - " & tNic.Name & " - " & tNic.Description)
                ' iLoop and iItem can differ because skipped interfaces leave gaps, so array index
                ' 3 may be combo item 1.
                If iLoop = My.Settings.NetInterface Then
                    Me.cboNetwork.SelectedIndex = iItem
                End If
            End If
            tNic = Nothing
        Next

        bolStarting = False

    End Sub

    Private Sub numUpdateEvery_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numUpdateEvery.ValueChanged
        ' dont update every less than four minutes
        If bolStarting = False And Me.numUpdateEvery.Value < 240 Then
            MsgBox("You can not update more often than every 4 minutes")
        End If
    End Sub

    Private Sub chkSavePassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSavePassword.CheckedChanged

        If bolStarting = False And Me.chkSavePassword.Checked = True Then
            ' see if they are sure
            If MsgBox("Warning: Allowing this program to save your password may be a security risk! Are you sure you want to save your password?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Password") = MsgBoxResult.No Then
                ' Unchecking here raises CheckedChanged again, but with Checked False the prompt
                ' is not repeated.
                Me.chkSavePassword.Checked = False
            End If
        End If

    End Sub
End Class
