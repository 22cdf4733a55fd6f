' Stand-in for OpenNETCF.IO.DriveInfo from OpenNETCF.dll, which no registry serves. It hands on to
' System.IO.DriveInfo, and ToString gives the drive's root path.
Namespace IO
    Public Class DriveInfo
        Private ReadOnly c_raiz As String

        Private Sub New(ByVal raiz As String)
            c_raiz = raiz
        End Sub

        Public Shared Function GetDrives() As DriveInfo()
            Return Array.ConvertAll(System.IO.DriveInfo.GetDrives(), Function(d) New DriveInfo(d.RootDirectory.FullName))
        End Function

        Public Overrides Function ToString() As String
            Return c_raiz
        End Function
    End Class
End Namespace
