' Shows the pages of one map point one at a time, each with a picture, text and an "n/total"
' counter, and plays each page's sound through the FMOD library while the parent form is hidden.
' Load sets up the button images and shows the first page. Every page change calls
' Apresentar_Conteudo and then play_track, which stops the previous stream before opening a new
' one. pag_actual holds the shown page's id, which also serves as the list index of the next page.
' The back menu stops the sound, shows the parent and disposes this form, and two menu items raise
' or lower the wave-out volume.
Imports System.Runtime.InteropServices
Imports mGuia.Dados
Public Class Content
    'Criação de novo form
    'Lista de componentes para aceder ao item de outra aplicação
    Inherits System.Windows.Forms.Form

    'Variáveis
    Private imgAnterior As System.Drawing.Image
    Private imgSeguinte As System.Drawing.Image
    Private imgRefresh As System.Drawing.Image

    Private c_appath As String = Nothing
    Private c_pai As Form
    ''' <summary>
    ''' Handle of the open FMOD stream. Zero means none is open, which is the state stop_track
    ''' checks before stopping and closing a stream.
    ''' </summary>
    Private soundHandle As IntPtr = IntPtr.Zero

    Private id_pagina As Integer
    Private s_som As String
    Private c_content As ArrayList
    Private c_directoria As String
    Private elemento As Dados.Pagina
    Private num_paginas As Integer
    Private c_titulo As String
    ''' <summary>
    ''' Id of the page on screen, not its index. With ids 1, 2, 3 in list order, the id equals the
    ''' zero-based index of the next page, so navigation works only when each page's id is its
    ''' position plus one. It starts at 0 so the first display reads index 0.
    ''' </summary>
    Private pag_actual As Integer = 0
    Private imagem As Bitmap = Nothing
    Dim soundStream As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Pin on the path bytes handed to FMOD. fmod_getStream sets it and play_track releases it once
    ''' the stream is open.
    ''' </summary>
    Private pData As GCHandle

    'Construtor
    Public Sub New(ByRef pai As Form, ByRef appath As String, ByRef content As ArrayList, ByRef directoria As String, ByRef titulo As String, ByRef mensagens As ArrayList)
        MyBase.New()

        'Esta chamada é requerida pelo Windows Form Designer.
        InitializeComponent()
        c_appath = appath
        c_pai = pai
        c_directoria = directoria
        c_content = content
        c_titulo = titulo
        ' Item 14 of the message list is the back menu's label, so the list must hold at least 15
        ' lines.
        MenuItem1.Text = mensagens.Item(14)

    End Sub


    Private Sub Conteudo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Carregar imagens para os botões
        imgSeguinte = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("mGuia.seguinte_on.gif"))
        pctSeguinte.Image = imgSeguinte
        imgAnterior = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("mGuia.anterior_off.gif"))
        pctAnterior.Image = imgAnterior
        imgRefresh = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("mGuia.refresh_on.gif"))
        pctRefresh.Image = imgRefresh
        ' The page count limits the Next button and is the total shown in the counter label.
        num_paginas = c_content.Count
        Me.BringToFront()
        ' Apresentar_Conteudo must run before play_track because it sets s_som, the file the
        ' stream plays.
        Apresentar_Conteudo()
        play_track()
        ' The parent is hidden and the cursor removed while the pages are shown; the back menu
        ' shows the parent again.
        c_pai.Hide()
        Cursor.Current = Cursors.Default
        Cursor.Hide()
        pctRefresh.Image = imgRefresh
    End Sub

    Private Sub Apresentar_Conteudo()
        ' Reads the list at index pag_actual, then replaces pag_actual with the page's id. For
        ' example, index 0 holding id 1 shows "1/3" and leaves pag_actual at 1, ready for Next to
        ' read index 1.
        elemento = c_content.Item(pag_actual)
        pag_actual = elemento.id
        lblPaginas.Text = pag_actual & "/" & num_paginas
        lblTitulo.Text = c_titulo
        lblTexto.Text = elemento.texto
        ' The previous bitmap is disposed so its file is not left open. The path is the folder
        ' plus the file name, so c_directoria must end in a separator.
        If Not imagem Is Nothing Then imagem.Dispose()
        imagem = New Bitmap(c_directoria & elemento.imagem)

        PictureBox1.Image = imagem

        s_som = elemento.som
        If Not imgSeguinte Is Nothing Then imgSeguinte.Dispose()
        If Not imgAnterior Is Nothing Then imgAnterior.Dispose()
        ' The arrows show their off image at the ends: Next when the id equals the page count,
        ' Previous when the id is 1.
        If pag_actual = num_paginas Then
            imgSeguinte = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("mGuia.seguinte_off.gif"))
        Else
            imgSeguinte = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("mGuia.seguinte_on.gif"))
        End If
        pctSeguinte.Image = imgSeguinte

        If pag_actual = 1 Then
            imgAnterior = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("mGuia.anterior_off.gif"))
        Else
            imgAnterior = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("mGuia.anterior_on.gif"))
        End If

        pctAnterior.Image = imgAnterior

    End Sub

    'Menu backbutton
    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' The sound is stopped before the parent comes back. The bitmaps and fields are then
        ' released, and the final Me.Dispose closes this window.
        stop_track()
        c_pai.Show()

        c_appath = Nothing

        If Not imgSeguinte Is Nothing Then imgSeguinte.Dispose()
        If Not imgAnterior Is Nothing Then imgAnterior.Dispose()
        If Not imgRefresh Is Nothing Then imgRefresh.Dispose()

        soundHandle = IntPtr.Zero

        c_content = Nothing
        c_directoria = Nothing
        id_pagina = 0
        s_som = Nothing
        elemento = Nothing
        num_paginas = 0
        c_titulo = Nothing
        pag_actual = 0
        If Not imagem Is Nothing Then imagem.Dispose()

        Me.Dispose()
    End Sub

    Private Sub play_track()
        ' Stopping first keeps only one stream open at a time, which lets Refresh restart the same
        ' page's sound from the beginning.
        stop_track()

        ' FMOD is initialised with a 44100 Hz mix rate and 16 software channels on every play.
        fmod_Init(44100, 16, 0)
        soundStream = fmod_getStream(c_directoria & s_som)
        ' The stream opens from the pinned path pointer. The handle kept here is the one
        ' stop_track later stops and closes.
        soundHandle = fmod_Open(soundStream, 256, 0, 0)
        ' The path stays pinned until the sound library has opened it.
        If pData.IsAllocated Then pData.Free()
        fmod_Play(0, soundHandle)
    End Sub

    ' FMOD functions exposed from fmodce.dll
    Public Declare Unicode Function fmod_Init Lib "fmodce.dll" _
                                Alias "FSOUND_Init" _
                                (ByVal mixrate As Integer, _
                                ByVal maxsoftwarechannels As Integer, _
                                ByVal flags As Integer) As Boolean

    Public Declare Unicode Function fmod_Open Lib "fmodce.dll" _
                                Alias "FSOUND_Stream_Open" _
                                (ByVal data As IntPtr, _
                                ByVal mode As Integer, _
                                ByVal offset As Integer, _
                                ByVal length As Integer) As IntPtr

    Public Declare Unicode Function fmod_Play Lib "fmodce.dll" _
                                Alias "FSOUND_Stream_Play" _
                                (ByVal channel As Integer, _
                                ByVal fstream As IntPtr) As Integer

    Public Declare Unicode Function fmod_Stop Lib "fmodce.dll" _
                                Alias "FSOUND_Stream_Stop" _
                                (ByVal fstream As IntPtr) As Boolean

    Public Declare Unicode Sub fmod_Close Lib "fmodce.dll" _
                                Alias "FSOUND_Close" ()
    Public Declare Unicode Function fmod_Close Lib "fmodce.dll" _
                                Alias "FSOUND_Stream_Close" _
                                (ByVal hstream As IntPtr) As Integer

    Private Function fmod_getStream(ByVal filename As String) As IntPtr
        ' The path becomes bytes in the system default code page followed by a zero byte, because
        ' FMOD reads it through a raw pointer as a C string.
        Dim dataArray As Byte() _
        = System.Text.Encoding.Default.GetBytes(filename & ChrW(0))

        ' pin byte[] in memory
        pData _
        = GCHandle.Alloc(dataArray, GCHandleType.Pinned)

        ' Get System.IntPtr to array in memory
        Dim returnValue As IntPtr

        ' add 4 bytes byte* offset for byte[] in old verion
        If Environment.Version.Major = 1 Then
            returnValue _
            = New IntPtr(pData.AddrOfPinnedObject.ToInt32() + 4)
        Else
            ' On later runtimes the pinned address already points at the first byte of the array.
            returnValue = pData.AddrOfPinnedObject()
        End If

        fmod_getStream = returnValue
    End Function

    Private Sub stop_track()
        ' Only a positive handle counts as open. Zeroing both fields afterwards makes repeated
        ' calls do nothing.
        If soundHandle.ToInt32 > 0 Then
            fmod_Stop(soundHandle)
            ' With an IntPtr argument this call binds to the FSOUND_Stream_Close overload, not the
            ' parameterless FSOUND_Close.
            fmod_Close(soundHandle)
            soundHandle = IntPtr.Zero
            soundStream = IntPtr.Zero
        End If
    End Sub

    Private Sub Content_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Me.Dispose()
    End Sub


    '------------------------------------------------------------------
    'Volume
    '------------------------------------------------------------------
    Public Declare Unicode Function volume_alterado Lib "coredll.dll" _
                                Alias "waveOutSetVolume" _
                                (ByVal hMod As IntPtr, _
                                ByVal lVolume As Integer) As Integer

    Public Declare Unicode Function volume_actual Lib "coredll.dll" _
                                Alias "waveOutGetVolume" _
                                (ByVal hMod As IntPtr, _
                                ByRef pdwVolume As Integer) As Integer

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim aumentar As Integer
        ' waveOutGetVolume on device handle zero packs both channels into one integer.
        volume_actual(IntPtr.Zero, aumentar)
        ' The low word holds the left channel and the high word the right; both get the left's level.
        aumentar = aumentar And &HFFFF
        ' Raises the volume in steps of 13107, a fifth of 65535, capped at the maximum. From 0 it
        ' takes five taps to reach 65535; from 60000 one tap sets 65535.
        If aumentar < 65535 Then
            aumentar = Math.Min(aumentar + 13107, 65535)
            volume_alterado(IntPtr.Zero, aumentar Or (aumentar << 16))
        End If
    End Sub
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim diminuir As Integer
        volume_actual(IntPtr.Zero, diminuir)
        diminuir = diminuir And &HFFFF
        ' Lowers in the same 13107 steps, only while the volume is above zero, and stops at zero.
        If diminuir > 0 Then
            diminuir = Math.Max(diminuir - 13107, 0)
            volume_alterado(IntPtr.Zero, diminuir Or (diminuir << 16))
        End If
    End Sub

    Private Sub pctRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctRefresh.Click
        ' Replays the current page's sound; play_track stops the running stream first.
        play_track()
    End Sub

    Private Sub pctAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctAnterior.Click
        ' Since pag_actual is the shown page's id, subtracting 2 gives the previous page's index.
        ' On page 3 it becomes 1, index 1 holds page 2, and Apresentar_Conteudo sets pag_actual
        ' back to 2.
        pag_actual = pag_actual - 2
        If pag_actual >= 0 Then
            Apresentar_Conteudo()
            play_track()
        Else
            ' On page 1 the result is -1, so nothing is shown and pag_actual is put back to 1.
            pag_actual = 1
        End If
    End Sub

    Private Sub pctSeguinte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctSeguinte.Click
        ' Next reads index pag_actual, which is the following page. On the last page the id equals
        ' the count, so the tap is ignored.
        If pag_actual < num_paginas Then
            Apresentar_Conteudo()
            play_track()
        End If
    End Sub

    Event tocar()

End Class
