''' <summary>
''' Tests for the main map form and for Mapa, which draws the map. Abrir builds main as startup does
''' and picks the first language and route through the combo boxes, where index 0 is the
''' placeholder. Tocar simulates a tap by raising OnMouseUp on the map picture. The tests check the
''' lists, the orange point marks, that a tap near a point opens its Content and hides main, and how
''' name colours change as points are visited. The last test calls Mapa directly with five values
''' per point.
''' </summary>
Public Class MainTestes

    ''' <summary>Starts main as Sub Main does and chooses the sample's Portuguese route.</summary>
    Private Function Abrir() As main
        Dim principal As New main(0, New ArrayList, Mensagens(), AppDomain.CurrentDomain.BaseDirectory)
        principal.Show()
        CType(principal.Controls("cboLingua"), ComboBox).SelectedIndex = 1
        CType(principal.Controls("cboPercurso"), ComboBox).SelectedIndex = 1
        Return principal
    End Function

    Private Function Mapa(ByVal principal As main) As Bitmap
        Return CType(principal.Controls("pctMapa"), PictureBox).Image
    End Function

    Private Sub Tocar(ByVal principal As main, ByVal x As Integer, ByVal y As Integer)
        ' The tap coordinates are in the picture box's own pixels, the same ones GetPixel reads
        ' from the map image.
        Disparar(principal.Controls("pctMapa"), "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    <Fact>
    Public Sub EscolheLinguaEPercursoEDesenhaOMapa()
        Using New VARDDaAmostra()
            Dim principal As New main(0, New ArrayList, Mensagens(), AppDomain.CurrentDomain.BaseDirectory)
            principal.Show()
            Dim linguas As ComboBox = principal.Controls("cboLingua")
            Dim rotas As ComboBox = principal.Controls("cboPercurso")
            Assert.Equal({"Escolha/Select", "Português", "English"}, linguas.Items.Cast(Of String)())
            linguas.SelectedIndex = 2
            ' Choosing English fills the route list with only the English route, after the
            ' placeholder.
            Assert.Equal({"Escolha/Select", "Historic Centre"}, rotas.Items.Cast(Of String)())
            ' There is no map image until a route is chosen.
            Assert.Null(Mapa(principal))
            rotas.SelectedIndex = 1
            ' A pixel 5 to the left of each point's position falls inside its orange mark.
            Assert.Equal(Laranja, Mapa(principal).GetPixel(70 - 5, 80).ToArgb())
            Assert.Equal(Laranja, Mapa(principal).GetPixel(150 - 5, 200).ToArgb())
            principal.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub TocarNumPontoAbreAsSuasPaginasEMarcaOsEstados()
        Using New VARDDaAmostra()
            Dim principal As main = Abrir()
            ' A tap far from every point opens nothing, so main stays visible.
            Tocar(principal, 20, 20)
            Assert.True(principal.Visible)
            ' This tap is a few pixels from the point drawn at 70,80, which is still close enough
            ' to open its three pages.
            Tocar(principal, 72, 90)
            Dim conteudo As Content = Application.OpenForms.OfType(Of Content)().Single()
            Assert.False(principal.Visible)
            Assert.Equal("Castelo", conteudo.Controls("lblTitulo").Text)
            Assert.Equal("1/3", conteudo.Controls("lblPaginas").Text)
            ' The name under the point just opened is now drawn in red.
            Assert.Contains(Color.Red.ToArgb(), Cores(Mapa(principal), New Rectangle(50, 90, 40, 12)))
            conteudo.Menu.MenuItems(0).PerformClick()
            Tocar(principal, 150, 200)
            Assert.Equal("1/1", Application.OpenForms.OfType(Of Content)().Single().Controls("lblPaginas").Text)
            ' After a second point is opened, the first one's name turns green and the new one's
            ' turns red.
            Assert.Contains(Color.Green.ToArgb(), Cores(Mapa(principal), New Rectangle(50, 90, 40, 12)))
            Assert.Contains(Color.Red.ToArgb(), Cores(Mapa(principal), New Rectangle(110, 210, 80, 12)))
            Application.OpenForms.OfType(Of Content)().Single().Menu.MenuItems(0).PerformClick()
            principal.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub MapaDesenhaPontosNomesESetas()
        Dim desenho As New Mapa(New ArrayList)
        ' Each point takes five values: id, name, x, y and a state letter. In the checks below, A
        ' draws the name red, Y green and N black.
        desenho.ApresentarMapa(Amostra.Pasta & "/centro/pt/mapa.png", New ArrayList From {1, "Um", 50, 60, "A", 12, "Doze", 120, 150, "Y", 3, "Tres", 180, 230, "N"})
        Dim imagem As Bitmap = desenho.Imagem
        ' Six pixels left of a point is orange and nine pixels left is black, so the orange mark
        ' has a black edge beyond it.
        Assert.Equal(Color.Black.ToArgb(), imagem.GetPixel(50 - 9, 60).ToArgb())
        Assert.Equal(Laranja, imagem.GetPixel(50 - 6, 60).ToArgb())
        Assert.Contains(Cores(imagem, New Rectangle(120 - 4, 150 - 4, 9, 9)), Function(cor) cor <> Laranja)
        Assert.Contains(Color.Red.ToArgb(), Cores(imagem, New Rectangle(35, 70, 30, 12)))
        Assert.Contains(Color.Green.ToArgb(), Cores(imagem, New Rectangle(100, 160, 40, 12)))
        Dim nome As List(Of Integer) = Cores(imagem, New Rectangle(160, 240, 40, 12))
        Assert.Contains(Color.Black.ToArgb(), nome)
        Assert.DoesNotContain(Color.Red.ToArgb(), nome)
        ' One blue pixel is checked near the middle of each edge: right, left, top and bottom.
        For Each seta As Point In {New Point(236, 147), New Point(4, 147), New Point(120, 4), New Point(120, 290)}
            Assert.Equal(Color.DeepSkyBlue.ToArgb(), imagem.GetPixel(seta.X, seta.Y).ToArgb())
        Next
        ' With no file and no points, the previous image is kept as the same object.
        desenho.ApresentarMapa(Nothing, New ArrayList)
        Assert.Same(imagem, desenho.Imagem)
    End Sub
End Class
