Public Class main
    Private c_dadosPercursos As ArrayList
    Private c_msg As ArrayList
    Private c_Percurso As Integer
    Private c_appath As String = Nothing
    Private c_inf As String = Nothing

    ''' <summary>
    ''' The lists are stored by reference, so later changes the caller makes to them are seen here.
    ''' </summary>
    Sub New(ByRef percurso As Integer, ByRef dados As ArrayList, ByRef mensagens As ArrayList, ByRef appPath As String)
        MyBase.New()
        c_appath = appPath
        c_Percurso = percurso
        c_dadosPercursos = dados
        c_msg = mensagens
        InitializeComponent()
    End Sub

End Class
