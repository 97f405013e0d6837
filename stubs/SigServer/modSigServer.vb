' Stand-in for the signature server (www.signature-service.example) and the update site
' (updates.vendor.example), which cannot be had here. It renders no signature image.
' Usage: SigServer PORT FOLDER. Requests reach it through the http_proxy setting.
'   GET /name            serves FOLDER/name (dynamicsig.xml is the update manifest).
'   POST /updateSig.php  checks username and password against FOLDER/accounts.txt (one
'                        "username:password" a line) and stores the values received in
'                        FOLDER/<username>.values, the latest replacing the one before.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Text

Public Module modSigServer

    Public Sub Main(ByVal args As String())
        Dim hlsServer As New HttpListener
        hlsServer.Prefixes.Add("http://+:" & args(0) & "/")
        hlsServer.Start()
        Console.WriteLine("SigServer listening on port " & args(0) & ", folder " & args(1))
        Do
            Dim ctx As HttpListenerContext = hlsServer.GetContext()
            Dim intStatus As Integer = 200
            Dim strFile As String = Path.Combine(args(1), Path.GetFileName(ctx.Request.Url.AbsolutePath))
            Dim bufReply As Byte()
            If ctx.Request.HttpMethod = "GET" AndAlso File.Exists(strFile) Then
                bufReply = File.ReadAllBytes(strFile)
            Else
                bufReply = Encoding.UTF8.GetBytes(HandleRequest(ctx.Request, args(1), intStatus))
            End If
            Console.WriteLine(ctx.Request.HttpMethod & " " & ctx.Request.Url.ToString & " -> " & intStatus)
            ctx.Response.StatusCode = intStatus
            ctx.Response.ContentLength64 = bufReply.Length
            ctx.Response.OutputStream.Write(bufReply, 0, bufReply.Length)
            ctx.Response.Close()
        Loop
    End Sub

    ' Takes the client's post and returns the reply text; anything else is not found.
    Private Function HandleRequest(ByVal req As HttpListenerRequest, ByVal strFolder As String, ByRef intStatus As Integer) As String
        If req.HttpMethod <> "POST" OrElse req.Url.AbsolutePath <> "/updateSig.php" Then
            intStatus = 404
            Return "Not found"
        End If

        ' The body is "password=...&variable=value&...", values URL-encoded.
        Dim strBody As String
        Using srBody As New StreamReader(req.InputStream, Encoding.UTF8)
            strBody = srBody.ReadToEnd
        End Using
        Dim values As New Dictionary(Of String, String)
        Dim lstStored As New List(Of String)
        For Each strPair As String In strBody.Split("&"c)
            Dim intEquals As Integer = strPair.IndexOf("="c)
            If intEquals < 1 Then Continue For
            Dim strName As String = strPair.Substring(0, intEquals)
            values(strName) = WebUtility.UrlDecode(strPair.Substring(intEquals + 1))
            If strName <> "password" Then lstStored.Add(strName & "=" & values(strName))
        Next

        Dim strUsername As String = Nothing
        If Not values.TryGetValue("username", strUsername) OrElse strUsername = "" Then
            intStatus = 400
            Return "No username given"
        End If
        Dim strAccount As String = Nothing
        For Each strLine As String In File.ReadAllLines(Path.Combine(strFolder, "accounts.txt"))
            If strLine.StartsWith(strUsername & ":") Then strAccount = strLine.Substring(strUsername.Length + 1)
        Next
        If strAccount Is Nothing Then
            intStatus = 403
            Return "Unknown user " & strUsername
        End If
        ' The client sends the Base64 of the Base64 of the password.
        Dim strPassword As String = Nothing
        Try
            strPassword = Encoding.UTF8.GetString(Convert.FromBase64String(Encoding.UTF8.GetString(Convert.FromBase64String(values("password")))))
        Catch ex As Exception
        End Try
        If strPassword <> strAccount Then
            intStatus = 403
            Return "Wrong password for " & strUsername
        End If

        File.WriteAllLines(Path.Combine(strFolder, strUsername & ".values"), lstStored)
        Return "Signature updated for " & strUsername & ": " & lstStored.Count & " values stored"
    End Function

End Module
