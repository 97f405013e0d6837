' Stand-in for the outside DSAUpdates update library, which no registry serves.
' CheckForUpdates downloads the XML manifest at the URL it is given, in its plainest form
'   <update><version>1.0.0.0</version></update>
' and tells whether the version named there is newer than the running one.
' A failed download or an unreadable manifest throws.
Public Class clsMain

    Public Enum UpdateResults
        NoUpdates
        UpdatesAvailable
    End Enum

    Public Function CheckForUpdates(ByVal url As String, ByVal version As Version) As UpdateResults
        Dim xmlManifest As New System.Xml.XmlDocument
        Using wcManifest As New System.Net.WebClient
            xmlManifest.LoadXml(wcManifest.DownloadString(url))
        End Using
        If New Version(xmlManifest.SelectSingleNode("//version").InnerText.Trim) > version Then
            Return UpdateResults.UpdatesAvailable
        End If
        Return UpdateResults.NoUpdates
    End Function

End Class
