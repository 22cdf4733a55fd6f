' Looks on each drive reported by OpenNETCF for a folder named VARD and keeps the first match as
' the data root. Nome_SDCard returns that path ending in a backslash, or Nothing if no drive has
' the folder. ObterPasta stores the result in Directoria, or shows a warning and leaves Directoria
' as Nothing.
Imports System.IO
Imports System.Xml
Imports OpenNETCF

Public Class LocalizarPercursos

    Dim fs As FileStream
    Dim xd As XmlDocument
    Private c_Directoria As String
    Private c_AppPath As String
    Public ReadOnly Property Directoria() As String
        Get
            Return c_Directoria
        End Get
    End Property
    Public Sub New(ByRef m_appPath As String)
        c_AppPath = m_appPath
    End Sub

    Public Sub ObterPasta()
        Dim pasta As String
        pasta = Nome_SDCard()
        If Not pasta = Nothing Then
            c_Directoria = pasta
        Else
            MsgBox("The folder ""VARD"" doesn't exist on device or storage card", MsgBoxStyle.Information, "WARNING")
        End If
    End Sub

    Public Function Nome_SDCard() As String
        Dim drives As OpenNETCF.IO.DriveInfo() = OpenNETCF.IO.DriveInfo.GetDrives
        Dim i As Integer
        Dim temp As String
        For i = 0 To drives.Length - 1
            temp = drives(i).ToString
            ' Both forms are tried so a drive name with or without a trailing backslash still
            ' yields a well-formed path.
            If System.IO.Directory.Exists(temp & "\VARD\") Then
                Return drives(i).ToString & "\VARD\"
            ElseIf System.IO.Directory.Exists(temp & "VARD\") Then
                Return drives(i).ToString & "VARD\"
            End If
        Next
        Return Nothing
    End Function

End Class
