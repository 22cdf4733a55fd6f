''' <summary>
''' Draws a route map into a bitmap loaded from an image file, which callers then read through
''' Imagem. ApresentarMapa releases the previous bitmap and Graphics, loads the new file, wraps it
''' in a Graphics, and paints each point and then four triangular arrows onto it. Point data arrives
''' as a flat ArrayList with five consecutive entries per point: id, name, x, y and a visited flag.
''' Fonts and brushes are created once in the constructor and reused on every redraw, and the
''' constructor keeps the caller's message list by reference.
''' </summary>
Public Class Mapa

#Region "Variáveis"
    Private m_posx As Integer
    Private m_posy As Integer
    Private m_pontos As ArrayList

    Private m_imagem As Bitmap
    Private grafico As Graphics
    Private fonte As Font
    Private fonte_num As Font
    Private greenBrush As SolidBrush

    Private verde As SolidBrush
    ''' <summary>
    ''' The constructor replaces this new list with the caller's list, so both refer to the same
    ''' instance.
    ''' </summary>
    Private m_mensagens As New ArrayList
    Private m_nomedomapa As String
    ''' <summary>
    ''' After ApresentarMapa, mapa and m_imagem point to the same bitmap, so the dispose on the next
    ''' load also disposes the bitmap that Imagem returned earlier.
    ''' </summary>
    Private mapa As Image = Nothing
    Private cor_pontoporvisitar As SolidBrush
    Private cor_pontoActual As SolidBrush

    Private cor_pontovisitado As SolidBrush
    Private cor_branca As SolidBrush
    Private cor_fundo_bola As SolidBrush

#End Region

#Region "Construtores"

    Public Sub New(ByRef mensagens As ArrayList)
        fonte = New Font(FontFamily.GenericSansSerif, 7, FontStyle.Bold)
        fonte_num = New Font(FontFamily.GenericSerif, 7, FontStyle.Regular)
        greenBrush = New SolidBrush(Color.Green)
        verde = New SolidBrush(Color.FromArgb(58, 99, 49))
        m_mensagens = mensagens
        cor_pontoporvisitar = New SolidBrush(Color.Black)
        cor_pontoActual = New SolidBrush(Color.Red)
        cor_pontovisitado = New SolidBrush(Color.Green)
        cor_branca = New SolidBrush(Color.WhiteSmoke)
        cor_fundo_bola = New SolidBrush(Color.FromArgb(255, 153, 51))

    End Sub

#End Region

#Region "Métodos"

    Public ReadOnly Property Imagem() As Bitmap
        Get
            Return m_imagem
        End Get
    End Property
    Public Property Pontos() As Collections.ArrayList
        Set(ByVal Value As Collections.ArrayList)
            Me.m_pontos = Value
        End Set
        Get
            Return Me.m_pontos

        End Get
    End Property
    Public WriteOnly Property posx() As Integer
        Set(ByVal Value As Integer)
            m_posx = Value
        End Set
    End Property
    Public WriteOnly Property posy() As Integer
        Set(ByVal Value As Integer)
            m_posy = Value
        End Set
    End Property

    ''' <summary>
    ''' When nome_mapa is Nothing nothing happens, and the previous image and Graphics stay in use.
    ''' </summary>
    Public Sub ApresentarMapa(ByRef nome_mapa As String, ByRef info_mapa As ArrayList)


        m_nomedomapa = nome_mapa
        If m_nomedomapa IsNot Nothing Then
            If mapa IsNot Nothing Then
                mapa.Dispose()
            End If
            ' The old Graphics is released together with its bitmap before a new pair is created.
            If grafico IsNot Nothing Then grafico.Dispose()

            mapa = New Bitmap(m_nomedomapa)

            m_imagem = mapa
            ' grafico draws straight into m_imagem, so every point and arrow painted later changes
            ' the bitmap returned by Imagem.
            grafico = System.Drawing.Graphics.FromImage(m_imagem)
            pontos_mapa(info_mapa)
            botoes()
        End If
    End Sub


    ''' <summary>
    ''' Four filled triangles at fixed pixel positions, pointing right to (240,147), left to
    ''' (0,147), up to (120,0) and down to (120,294), so they sit at the edges of a 240 by 294 pixel
    ''' area whatever the size of the loaded image.
    ''' </summary>
    Private Sub botoes()
        Dim botao_cor As New SolidBrush(Color.DeepSkyBlue)

        Dim botoes As Point()
        botoes = New Point() {New Point(225, 132), New Point(225, 162), New Point(240, 147)}
        grafico.FillPolygon(botao_cor, botoes)
        botoes = New Point() {New Point(0, 147), New Point(15, 132), New Point(15, 162)}
        grafico.FillPolygon(botao_cor, botoes)
        botoes = New Point() {New Point(120, 0), New Point(105, 15), New Point(135, 15)}
        grafico.FillPolygon(botao_cor, botoes)
        botoes = New Point() {New Point(120, 294), New Point(105, 279), New Point(135, 279)}
        grafico.FillPolygon(botao_cor, botoes)

    End Sub
    Private Sub pontos_mapa(ByRef info_mapa As ArrayList)
        Dim i As Integer

        ' The loop steps by five, so Count must be a multiple of five, or info_mapa(i + 4) runs
        ' past the end and throws; with 10 entries i takes the values 0 and 5.
        For i = 0 To info_mapa.Count - 1 Step 5
            pinta_ponto(info_mapa(i), info_mapa(i + 1), info_mapa(i + 2), info_mapa(i + 3), info_mapa(i + 4))
        Next
    End Sub
    Private Sub pinta_ponto(ByRef id_ponto As Integer, ByRef nome_ponto As String, ByRef posX As Integer, ByRef posY As Integer, ByRef visitado As String)
        Dim comprimento As Integer
        Dim x As Integer
        Dim y As Integer

        x = posX
        y = posY

        ' Half of an estimated label width at 5 pixels per character, used to centre the name
        ' under the circle; "Museu" gives 25 / 2 = 12.5, which CInt rounds to even, giving 12.
        comprimento = CInt((nome_ponto.Length * 5) / 2)

        ' All three branches draw the same circle and number; only the name colour differs: "A"
        ' gives red, "Y" gives green and any other flag gives black.
        If visitado = "A" Then
            ' A black disc 20 pixels wide centred on (x, y), then a 14 pixel orange disc on top,
            ' which leaves a 3 pixel black ring.
            grafico.FillEllipse(cor_pontoporvisitar, x - 10, y - 10, 20, 20)
            grafico.FillEllipse(cor_fundo_bola, x - 7, y - 7, 14, 14)
            ' Two-digit ids start 3 pixels further left to stay roughly centred, so id 12 is drawn
            ' at x - 4 and id 7 at x - 1; ids above 99 get the same offset.
            If id_ponto > 9 Then
                grafico.DrawString(CStr(id_ponto), fonte_num, cor_pontoporvisitar, x - 4, y - 5)
            Else
                grafico.DrawString(CStr(id_ponto), fonte_num, cor_pontoporvisitar, x - 1, y - 5)
            End If
            ' The name starts 10 pixels below the centre, which is just under the bottom edge of
            ' the outer circle.
            grafico.DrawString(nome_ponto, fonte, cor_pontoActual, x - comprimento, y + 10)
        ElseIf visitado = "Y" Then
            grafico.FillEllipse(cor_pontoporvisitar, x - 10, y - 10, 20, 20)
            grafico.FillEllipse(cor_fundo_bola, x - 7, y - 7, 14, 14)
            If id_ponto > 9 Then
                grafico.DrawString(CStr(id_ponto), fonte_num, cor_pontoporvisitar, x - 4, y - 5)
            Else
                grafico.DrawString(CStr(id_ponto), fonte_num, cor_pontoporvisitar, x - 1, y - 5)
            End If
            grafico.DrawString(nome_ponto, fonte, cor_pontovisitado, x - comprimento, y + 10)
        Else
            grafico.FillEllipse(cor_pontoporvisitar, x - 10, y - 10, 20, 20)
            grafico.FillEllipse(cor_fundo_bola, x - 7, y - 7, 14, 14)
            If id_ponto > 9 Then
                grafico.DrawString(CStr(id_ponto), fonte_num, cor_pontoporvisitar, x - 4, y - 5)
            Else
                grafico.DrawString(CStr(id_ponto), fonte_num, cor_pontoporvisitar, x - 1, y - 5)
            End If
            grafico.DrawString(nome_ponto, fonte, cor_pontoporvisitar, x - comprimento, y + 10)
        End If
    End Sub

#End Region
End Class
