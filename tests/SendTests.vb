Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Windows.Forms
Imports SigProgram
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts the stand-in signature server on a free port and points this process's proxy at it.
Public Class SigServerFixture
    ''' <summary>
    ''' The server serves files from this folder and writes alice.values into it; one fixture
    ''' instance is shared by every test in a class that takes it.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' alice:secret is the only account, so the password secret passes and any other gets 403.
        File.WriteAllText(Path.Combine(Folder, "accounts.txt"), "alice:secret" & vbLf)
        ' Port 0 lets the system pick a free port; the listener is stopped at once so the server
        ' can bind that port.
        Dim tcpFree As New Sockets.TcpListener(IPAddress.Loopback, 0)
        tcpFree.Start()
        Dim intPort As Integer = CType(tcpFree.LocalEndpoint, IPEndPoint).Port
        tcpFree.Stop()
        ' Main never returns, so it runs on a background thread that does not keep the test
        ' process alive, and the sleep gives HttpListener time to start.
        Dim thrServer As New Threading.Thread(Sub() SigServer.modSigServer.Main({intPort.ToString, Folder}))
        thrServer.IsBackground = True
        thrServer.Start()
        Threading.Thread.Sleep(500)
        ' The server routes by path alone, so a request sent through the default proxy reaches it
        ' whatever host it names.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & intPort)
    End Sub
End Class

Public Class SendTests
    Implements IClassFixture(Of SigServerFixture)

    Private ReadOnly server As SigServerFixture

    Public Sub New(ByVal fixture As SigServerFixture)
        server = fixture
    End Sub

    Private Function NewClient(ByVal strPassword As String) As frmMain
        Dim frm As New frmMain
        frm.txtUsername.Text = "alice"
        frm.txtPassword.Text = strPassword
        Return frm
    End Function

    ' The media title holds the form's own separators, which must reach the server as they are.
    <Fact>
    Public Sub UpdateNowSendsTheListToTheServer()
        Const strMediaKey As String = "Software\Microsoft\MediaPlayer\CurrentMetadata"
        ' The server splits the body on & and the first =, and UrlDecode turns + into a space, so
        ' sent unencoded this title would arrive as Tom plus a stray pair named Jerry with value 1
        ' 1.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strMediaKey).SetValue("Title", "Tom & Jerry = 1+1")
        Try
            Dim frm As frmMain = NewClient("secret")
            frm.mnuUpdateNow.PerformClick()
            Assert.Contains("(200) Signature updated for alice", frm.txtLog.Text)
            Dim strSent = frm.lvwData.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "=" & i.SubItems(1).Text)
            Assert.Contains("mediaTitle=Tom & Jerry = 1+1", strSent)
            ' The server stores every pair but the password in arrival order, so this equality
            ' means the form sends exactly its listed items, in list order.
            Assert.Equal(strSent, File.ReadAllLines(Path.Combine(server.Folder, "alice.values")))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(strMediaKey, False)
        End Try
    End Sub

    <Fact>
    Public Sub WrongPasswordLogsTheServersRefusal()
        Dim frm As frmMain = NewClient("guess")
        frm.mnuUpdateNow.PerformClick()
        Assert.Contains("ERROR while updating!", frm.txtLog.Text)
        Assert.Contains("403", frm.txtLog.Text)
    End Sub

    <Fact>
    Public Sub SavedPasswordIsRestoredAndSent()
        ' txtPassword stays empty, so the request can only succeed if LoadSettings restores the
        ' password from LastUpdate.
        SigProgram.My.MySettings.Default.SavePassword = True
        SigProgram.My.MySettings.Default.LastUpdate = modHelper.EncodeBase64("secret")
        Try
            Dim frm As frmMain = NewClient("")
            frm.LoadSettings()
            frm.mnuUpdateNow.PerformClick()
            Assert.Contains("(200) ", frm.txtLog.Text)
        Finally
            ' MySettings.Default is shared by every test in the process, so the values are put
            ' back.
            SigProgram.My.MySettings.Default.SavePassword = False
            SigProgram.My.MySettings.Default.LastUpdate = ""
        End Try
    End Sub

End Class
