''' <summary>
''' Provides helpers that format the system uptime as text and convert strings to and from Base64
''' through their UTF-8 bytes.
''' </summary>
Module modHelper
    Public Function GetUptime() As String
        ' Masking with &HFFFFFFFF reads the signed tick count as unsigned, so a wrapped value of
        ' -1 becomes 4294967295 ms (about 49 days) instead of a negative span.
        Dim ts As TimeSpan = TimeSpan.FromMilliseconds(CLng(Environment.TickCount) And &HFFFFFFFFL)
        Dim strUptime As String = ts.Days & " days, " & ts.Hours & " hours, " & ts.Minutes & " minutes, " & ts.Seconds & " seconds"
        Return strUptime

    End Function
    Function EncodeBase64(ByVal strInput As String) As String
        ' encode password with base64
        Dim encode As Byte() = System.Text.Encoding.UTF8.GetBytes(strInput)
        Return Convert.ToBase64String(encode)

    End Function
    Function DecodeBase64(ByVal strInput As String) As String
        ' decode password from base64
        ' Input that is not valid Base64 throws FormatException.
        Dim decode As Byte() = Convert.FromBase64String(strInput)
        Return System.Text.Encoding.UTF8.GetString(decode)

    End Function
End Module
