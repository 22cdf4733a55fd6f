''' <summary>
''' Runs the start screen. Load finds the VARD folder, reads the route catalogue through Percursos
''' and fills the language list, and choosing a language fills the route list. Picking a route reads
''' its pontos.xml into c_dadosPercursos, a list of Ponto values shared by map drawing and tap
''' testing, and draws the map through Mapa. A tap inside a point's radius updates the visit flags,
''' redraws the map and opens a Content window for that point's pages. The route folder in c_inf is
''' passed along so the page files resolve against it.
''' </summary>
Public Class main
    Private c_dadosPercursos As ArrayList
    Private c_msg As ArrayList
    Private c_Percurso As Integer
    Private c_appath As String = Nothing
    Private c_inf As String = Nothing
    Private c_pasta As String = Nothing
    Private c_percursos As Percursos
    Private c_mapa As Mapa

    ''' <summary>
    ''' The start: reads the messages, one a line, from mensagens.txt beside the program.
    ''' </summary>
    Shared Sub Main()
        Dim appPath As String = Application.StartupPath
        ' ReadAllLines throws if mensagens.txt is missing. Items 0, 1 and 14 are used as labels
        ' here and in Content.
        Dim mensagens As New ArrayList(IO.File.ReadAllLines(IO.Path.Combine(appPath, "mensagens.txt")))
        Application.Run(New main(0, New ArrayList, mensagens, appPath))
    End Sub

    Sub New(ByRef percurso As Integer, ByRef dados As ArrayList, ByRef mensagens As ArrayList, ByRef appPath As String)
        MyBase.New()
        c_appath = appPath
        c_Percurso = percurso
        c_dadosPercursos = dados
        c_msg = mensagens
        InitializeComponent()
    End Sub

    Private Sub main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim localizar As New LocalizarPercursos(c_appath)
        lblLingua.Text = c_msg(0)
        lblPercurso.Text = c_msg(1)
        c_mapa = New Mapa(c_msg)
        localizar.ObterPasta()
        c_pasta = localizar.Directoria
        c_percursos = New Percursos(c_pasta)
        c_percursos.Ler()
        cboLingua.Items.AddRange(c_percursos.Lingua().ToArray())
        ' Selecting index 0 raises SelectedIndexChanged, which fills the route list, so the
        ' catalogue must hold at least one language.
        cboLingua.SelectedIndex = 0
    End Sub

    Private Sub cboLingua_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLingua.SelectedIndexChanged
        cboPercurso.Items.Clear()
        cboPercurso.Items.AddRange(c_percursos.Percurso(CStr(cboLingua.SelectedItem)).ToArray())
        ' This selects the prompt, so no route loads until the user picks one.
        cboPercurso.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Reads the chosen route's points and pages from pontos.xml in its folder and draws its map.
    ''' </summary>
    Private Sub cboPercurso_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPercurso.SelectedIndexChanged
        Dim xd As New Xml.XmlDocument
        Dim ponto As Dados.Ponto
        Dim pagina As Dados.Pagina

        ' Index 0 is the "Escolha/Select" prompt.
        If cboPercurso.SelectedIndex < 1 Then Return
        c_Percurso = cboPercurso.SelectedIndex
        ' Bitmap does not map backslashes, so the route folder takes this system's separator.
        c_inf = (c_pasta & c_percursos.Directoria(CStr(cboLingua.SelectedItem), CStr(cboPercurso.SelectedItem))).Replace("\"c, IO.Path.DirectorySeparatorChar)
        ' The list passed in from Main is reused, and clearing it keeps a previous route's points
        ' from remaining.
        c_dadosPercursos.Clear()
        xd.XmlResolver = Nothing
        xd.Load(c_inf & "pontos.xml")
        For Each no As Xml.XmlElement In xd.DocumentElement.SelectNodes("ponto")
            ponto = New Dados.Ponto
            ponto.id = CInt(no.GetAttribute("id"))
            ponto.nome = no.GetAttribute("nome")
            ' Val gives 0 for a missing or unreadable coordinate, while CInt on id and raio
            ' throws.
            ponto.posx = Val(no.GetAttribute("x"))
            ponto.posy = Val(no.GetAttribute("y"))
            ponto.raio = CInt(no.GetAttribute("raio"))
            ponto.visitado = "N"
            ponto.paginas = New ArrayList
            For Each np As Xml.XmlElement In no.SelectNodes("pagina")
                pagina = New Dados.Pagina
                pagina.id = CInt(np.GetAttribute("id"))
                pagina.imagem = np.GetAttribute("imagem")
                pagina.som = np.GetAttribute("som")
                pagina.texto = np.InnerText
                ponto.paginas.Add(pagina)
            Next
            c_dadosPercursos.Add(ponto)
        Next
        Desenhar_Mapa()
    End Sub

    Private Sub Desenhar_Mapa()
        Dim info_mapa As New ArrayList
        For Each ponto As Dados.Ponto In c_dadosPercursos
            ' Each point adds five entries in this fixed order, so three points give a flat list
            ' of fifteen.
            info_mapa.AddRange(New Object() {ponto.id, ponto.nome, ponto.posx, ponto.posy, ponto.visitado})
        Next
        ' ApresentarMapa disposes the bitmap it handed out before, so the PictureBox lets go of it first.
        pctMapa.Image = Nothing
        c_mapa.ApresentarMapa(c_inf & c_percursos.LinkMapa(), info_mapa)
        pctMapa.Image = c_mapa.Imagem
    End Sub

    ''' <summary>
    ''' A tap within a point's radius makes it the current point ("A"), the one that was current
    ''' visited ("Y"), and opens its pages.
    ''' </summary>
    Private Sub pctMapa_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pctMapa.MouseUp
        Dim ponto As Dados.Ponto
        Dim outro As Dados.Ponto
        Dim i As Integer
        Dim j As Integer
        For i = 0 To c_dadosPercursos.Count - 1
            ponto = c_dadosPercursos(i)
            ' Circle test with the boundary included. A point at (100, 50) with radius 10 is hit
            ' by a tap at (106, 58), since 36 + 64 = 100.
            If (e.X - ponto.posx) ^ 2 + (e.Y - ponto.posy) ^ 2 <= ponto.raio ^ 2 Then
                For j = 0 To c_dadosPercursos.Count - 1
                    outro = c_dadosPercursos(j)
                    ' Demoting before promoting lets a tap on the current point end as "A" again.
                    If outro.visitado = "A" Then outro.visitado = "Y"
                    If j = i Then outro.visitado = "A"
                    ' Ponto is a structure, so outro is a copy and must be stored back for the
                    ' change to stay.
                    c_dadosPercursos(j) = outro
                Next
                Desenhar_Mapa()
                Dim conteudo As New Content(Me, c_appath, ponto.paginas, c_inf, ponto.nome, c_msg)
                conteudo.Show()
                ' Where radii overlap, the first point in list order wins.
                Return
            End If
        Next
    End Sub

End Class
