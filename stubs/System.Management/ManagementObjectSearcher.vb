' Stand-in for WMI's System.Management, a Windows service this machine lacks.
' It answers "SELECT * FROM Class" in a scope from a folder tree: the folder named by the
' environment variable WMI_STUB_ROOT holds <scope>/<Class>/<instance>/<Property> files, each
' file's bytes being that property's value. A class with no folder throws ManagementException,
' as WMI does for a class that the machine lacks.
Namespace System.Management

    Public Class ManagementObjectSearcher
        Private ReadOnly strClassFolder As String

        Public Sub New(ByVal scope As String, ByVal queryString As String)
            Dim strClass As String = queryString.Substring(queryString.ToUpperInvariant.LastIndexOf(" FROM ") + 6).Trim
            Dim strRoot As String = Environment.GetEnvironmentVariable("WMI_STUB_ROOT")
            If strRoot <> "" Then strClassFolder = IO.Path.Combine(strRoot, scope.Replace("\", "/"), strClass)
        End Sub

        Public Function [Get]() As ManagementObject()
            If strClassFolder Is Nothing OrElse Not IO.Directory.Exists(strClassFolder) Then
                Throw New ManagementException("Invalid class")
            End If
            Dim strInstances As String() = IO.Directory.GetDirectories(strClassFolder)
            Array.Sort(strInstances, StringComparer.Ordinal)
            Return Array.ConvertAll(strInstances, Function(strInstance) New ManagementObject(strInstance))
        End Function
    End Class

    Public Class ManagementException
        Inherits SystemException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ManagementObject
        Private ReadOnly strFolder As String

        Friend Sub New(ByVal folder As String)
            strFolder = folder
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return IO.File.ReadAllBytes(IO.Path.Combine(strFolder, propertyName))
            End Get
        End Property
    End Class

End Namespace
