<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The sample data and what the tests need around the program: /VARD, its messages, its events.
''' </summary>
Friend Module Amostra
    Friend ReadOnly Pasta As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../samples/VARD"))
    Friend ReadOnly Laranja As Integer = Color.FromArgb(255, 153, 51).ToArgb()

    Private Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal velho As Integer, ByVal novo As Integer) As Integer

    Friend Function Mensagens() As ArrayList
        Return New ArrayList(File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "mensagens.txt")))
    End Function

    ''' <summary>Raises a control's protected event, as a click or a tap would.</summary>
    Friend Sub Disparar(ByVal controlo As Control, ByVal metodo As String, ByVal e As EventArgs)
        controlo.GetType().GetMethod(metodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(controlo, New Object() {e})
    End Sub

    Friend Function Cores(ByVal imagem As Bitmap, ByVal zona As Rectangle) As List(Of Integer)
        Dim lista As New List(Of Integer)
        For x As Integer = zona.Left To zona.Right - 1
            For y As Integer = zona.Top To zona.Bottom - 1
                lista.Add(imagem.GetPixel(x, y).ToArgb())
            Next
        Next
        Return lista
    End Function

    ''' <summary>What the native stand-ins print to standard error while accao runs.</summary>
    Friend Function Erros(ByVal accao As Action) As String
        Dim ficheiro As String = Path.GetTempFileName()
        Dim guardado As Integer = dup(2)
        Using fs As New FileStream(ficheiro, FileMode.Create)
            dup2(fs.SafeFileHandle.DangerousGetHandle().ToInt32(), 2)
            Try
                accao()
            Finally
                dup2(guardado, 2)
            End Try
        End Using
        Return File.ReadAllText(ficheiro)
    End Function
End Module

''' <summary>Puts the sample at /VARD when no VARD is there, and removes only what it put.</summary>
Friend Class VARDDaAmostra
    Implements IDisposable

    Private Declare Function symlink Lib "libc" (ByVal alvo As String, ByVal caminho As String) As Integer
    Private Declare Function unlink Lib "libc" (ByVal caminho As String) As Integer

    Private ReadOnly criada As Boolean = Not Directory.Exists("/VARD")

    Sub New()
        If criada Then symlink(Amostra.Pasta, "/VARD")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If criada Then unlink("/VARD")
    End Sub
End Class
