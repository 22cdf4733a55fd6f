Public Class ContentTestes

    ''' <summary>
    ''' xUnit builds a new class instance for each test, so each test gets its own parent form.
    ''' </summary>
    Private ReadOnly pai As New Form

    ''' <summary>Opens Content as main does, on the sample's three pages of its first point.</summary>
    Private Function Abrir() As Content
        Dim paginas As New ArrayList
        For i As Integer = 1 To 3
            Dim pagina As Dados.Pagina
            ' The fields are set without New, so Pagina is a value type, and each Add stores a
            ' boxed copy.
            pagina.id = i
            pagina.imagem = "castelo" & i & ".png"
            pagina.som = "castelo" & i & ".wav"
            pagina.texto = "texto " & i
            paginas.Add(pagina)
        Next
        ' The parent is shown first so that VoltaAoMapa can see Content hide it and bring it back.
        pai.Show()
        ' The page folder ends in a slash, so file names are appended directly, giving paths like
        ' .../centro/pt/castelo1.wav as NarraCadaPaginaERepete expects.
        Dim conteudo As New Content(pai, AppDomain.CurrentDomain.BaseDirectory, paginas, Amostra.Pasta & "/centro/pt/", "Castelo", Mensagens())
        conteudo.Show()
        Return conteudo
    End Function

    Private Function Ligada(ByVal conteudo As Content, ByVal seta As String) As Boolean
        ' An arrow counts as active when its top-left pixel is the orange used for highlights.
        Return CType(CType(conteudo.Controls(seta), PictureBox).Image, Bitmap).GetPixel(0, 0).ToArgb() = Laranja
    End Function

    <Fact>
    Public Sub FolheiaAsPaginasDeUmPonto()
        Dim conteudo As Content = Abrir()
        Dim paginas As Control = conteudo.Controls("lblPaginas")
        Assert.Equal("Castelo", conteudo.Controls("lblTitulo").Text)
        Assert.Equal("texto 1", conteudo.Controls.Find("lblTexto", True)(0).Text)
        Assert.Equal(New Size(120, 80), CType(conteudo.Controls("PictureBox1"), PictureBox).Image.Size)
        Assert.Equal("1/3", paginas.Text)
        Assert.False(Ligada(conteudo, "pctAnterior"))
        ' On the first page the back arrow is inactive, so clicking it leaves the counter at 1/3.
        Disparar(conteudo.Controls("pctAnterior"), "OnClick", EventArgs.Empty)
        Assert.Equal("1/3", paginas.Text)
        Disparar(conteudo.Controls("pctSeguinte"), "OnClick", EventArgs.Empty)
        Assert.Equal("2/3", paginas.Text)
        Assert.True(Ligada(conteudo, "pctAnterior") And Ligada(conteudo, "pctSeguinte"))
        Disparar(conteudo.Controls("pctSeguinte"), "OnClick", EventArgs.Empty)
        ' The second of these clicks lands on the last page and changes nothing, so the counter
        ' stays 3/3.
        Disparar(conteudo.Controls("pctSeguinte"), "OnClick", EventArgs.Empty)
        Assert.Equal("3/3", paginas.Text)
        Assert.Equal("texto 3", conteudo.Controls.Find("lblTexto", True)(0).Text)
        Assert.False(Ligada(conteudo, "pctSeguinte"))
        Disparar(conteudo.Controls("pctAnterior"), "OnClick", EventArgs.Empty)
        Assert.Equal("2/3", paginas.Text)
        conteudo.Menu.MenuItems(0).PerformClick()
    End Sub

    <Fact>
    Public Sub NarraCadaPaginaERepete()
        Dim conteudo As Content = Nothing
        Dim som As String = Amostra.Pasta & "/centro/pt/castelo"
        ' Erros points file descriptor 2 at a temporary file while the lambda runs. conteudo is
        ' assigned inside the lambda so it can be used afterwards.
        Dim saida As String = Erros(Sub()
                                        conteudo = Abrir()
                                        Disparar(conteudo.Controls("pctRefresh"), "OnClick", EventArgs.Empty)
                                        Disparar(conteudo.Controls("pctSeguinte"), "OnClick", EventArgs.Empty)
                                        conteudo.Menu.MenuItems(0).PerformClick()
                                    End Sub)
        ' Opening plays page 1. Refresh stops it and plays it again. Next stops page 1 and plays
        ' page 2. The Mapa item stops page 2. Line breaks become bars so the whole trace compares
        ' as one string.
        Assert.Equal(String.Format("fmodce: open {0}1.wav|fmodce: play {0}1.wav|fmodce: stop {0}1.wav|fmodce: open {0}1.wav|fmodce: play {0}1.wav|" &
                                   "fmodce: stop {0}1.wav|fmodce: open {0}2.wav|fmodce: play {0}2.wav|fmodce: stop {0}2.wav|", som),
                     saida.Replace(vbLf, "|"))
        ' The path handed to the sound library stays where it is until the library has opened it. The
        ' address is kept boxed, as Mono's collector would pin what the stack points at.
        Dim caminho As Object = GetType(Content).GetMethod("fmod_getStream", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(conteudo, {som & "3.wav"})
        ' A collection followed by 100000 small allocations churns the heap, so a buffer that had
        ' moved or been reused would no longer read back as the path.
        GC.Collect()
        For i As Integer = 1 To 100000
            Dim lixo As New String("x"c, 40)
        Next
        Assert.Equal(som & "3.wav", Runtime.InteropServices.Marshal.PtrToStringAnsi(caminho))
    End Sub

    <Fact>
    Public Sub SobeEDesceOVolumeEntreOsLimites()
        Dim conteudo As Content = Abrir()
        Dim volume As Integer
        Dim menu As Menu = conteudo.Menu.MenuItems(1)
        ' The callbacks are called with a null handle. Setting 0 first and then pressing down
        ' shows that the volume does not go below 0.
        Content.volume_alterado(IntPtr.Zero, 0)
        menu.MenuItems(1).PerformClick()
        Content.volume_actual(IntPtr.Zero, volume)
        Assert.Equal(0, volume)
        ' Each step is &H3333 per channel, so five presses take 0 to &HFFFF; the sixth is held at
        ' the limit.
        For i As Integer = 1 To 6
            menu.MenuItems(0).PerformClick()
        Next
        ' The low word holds the left channel and the high word the right, each full at &HFFFF.
        Content.volume_actual(IntPtr.Zero, volume)
        Assert.Equal(&HFFFFFFFF, volume)
        menu.MenuItems(1).PerformClick()
        Content.volume_actual(IntPtr.Zero, volume)
        ' One step down from full gives &HFFFF minus &H3333, which is &HCCCC in each channel.
        Assert.Equal(&HCCCCCCCC, volume)
        ' This sets the volume as if it had been changed elsewhere: &HEA60 (60000) per channel.
        ' One step up would give 73107, which is held at &HFFFF.
        Content.volume_alterado(IntPtr.Zero, &HEA60EA60)
        menu.MenuItems(0).PerformClick()
        Content.volume_actual(IntPtr.Zero, volume)
        Assert.Equal(&HFFFFFFFF, volume)
        conteudo.Menu.MenuItems(0).PerformClick()
    End Sub

    <Fact>
    Public Sub VoltaAoMapa()
        Dim conteudo As Content = Abrir()
        ' Opening Content hides its parent.
        Assert.False(pai.Visible)
        Assert.Equal("Mapa", conteudo.Menu.MenuItems(0).Text)
        conteudo.Menu.MenuItems(0).PerformClick()
        Assert.True(pai.Visible)
        Assert.True(conteudo.IsDisposed)
    End Sub
End Class
