''' <summary>
''' Tests for finding the route folder and reading the route catalogue. The first test links the
''' sample to /VARD through VARDDaAmostra and checks that LocalizarPercursos settles on a directory
''' holding centro\percurso.xml. The second writes route folders into a temporary directory with
''' Escrever and checks how Percursos merges their routes by language, resolves a folder and a map,
''' and still reads a file another stream holds open.
''' </summary>
Public Class CatalogoTestes

    <Fact>
    Public Sub EncontraAPastaVARDNaRaizDeUmaDrive()
        Dim localizar As New LocalizarPercursos(AppDomain.CurrentDomain.BaseDirectory)
        ' With no /VARD at all, the lookup is expected to find no drive and give Nothing; this
        ' check is skipped when a real /VARD exists.
        If Not Directory.Exists("/VARD") Then Assert.Null(localizar.Nome_SDCard())
        Using New VARDDaAmostra()
            localizar.ObterPasta()
            ' Relative paths are appended to Directoria with no separator, so it has to end in a
            ' backslash.
            Assert.EndsWith("\", localizar.Directoria)
            Assert.True(File.Exists(localizar.Directoria & "centro\percurso.xml"))
        End Using
    End Sub

    <Fact>
    Public Sub LeOCatalogoDeVariasPastasDePercursos()
        Dim pasta As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' Folder a carries one route per language and folder b only a Portuguese one, which tests
        ' both merging across folders and filtering by language.
        Escrever(pasta, "a", "Português", "Rota A", "a\pt", "a.png", "English", "Route A", "a\en", "a_en.png")
        Escrever(pasta, "b", "Português", "Rota B", "b", "b.png")
        Dim percursos As New Percursos(pasta)

        Assert.True(percursos.Ler())
        Assert.Equal({"Escolha/Select", "Português", "English"}, percursos.Lingua().Cast(Of String)())
        Dim rotas As ArrayList = percursos.Percurso("Português")
        Assert.Equal("Escolha/Select", rotas(0))
        ' Index 0 holds the placeholder; the names after it are sorted because the test does not
        ' fix the order the folders are read in.
        Assert.Equal({"Rota A", "Rota B"}, rotas.Cast(Of String)().Skip(1).OrderBy(Function(r) r))
        Assert.Equal("a\en\", percursos.Directoria("English", "Route A"))
        ' LinkMapa is checked straight after Directoria and gives the map of that English route.
        Assert.Equal("a_en.png", percursos.LinkMapa())
        Assert.Null(percursos.Directoria("English", "Rota B"))
        Assert.False(New Percursos(Path.Combine(pasta, "nada")).Ler())
        ' A route file that another reader holds open, sharing it only for reading, is still read.
        Using New FileStream(Path.Combine(pasta, "b", "percurso.xml"), FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim partilhados As New Percursos(pasta)
            Assert.True(partilhados.Ler())
            Assert.Contains("Rota B", partilhados.Percurso("Português").Cast(Of String)())
        End Using
        Directory.Delete(pasta, True)
    End Sub

    ''' <summary>Writes a route folder's percurso.xml, four values a route.</summary>
    Private Sub Escrever(ByVal pasta As String, ByVal rota As String, ByVal ParamArray valores() As String)
        Dim xml As String = "<percursos>"
        ' Values go in fours (language, name, folder, map), so the eight values for folder a write
        ' two percurso elements.
        For i As Integer = 0 To valores.Length - 1 Step 4
            xml &= String.Format("<percurso><lingua>{0}</lingua><nome>{1}</nome><pasta>{2}</pasta><mapa>{3}</mapa></percurso>", valores(i), valores(i + 1), valores(i + 2), valores(i + 3))
        Next
        Directory.CreateDirectory(Path.Combine(pasta, rota))
        File.WriteAllText(Path.Combine(pasta, rota, "percurso.xml"), xml & "</percursos>")
    End Sub
End Class
