''' <summary>
''' Plain value types for route data. Pagina is one screen of a point (image and sound file names,
''' text). Ponto is a map point with pixel position, tap radius, its Pagina list and a visit flag.
''' Mapas holds a map's coordinates and their differences.
''' </summary>
Public Class Dados

    Structure Pagina
        Dim id As Integer
        Dim imagem As String
        Dim som As String 'Som
        Dim texto As String
    End Structure

    Structure Ponto
        Dim id As Integer
        Dim nome As String
        Dim id_mapa As Integer
        Dim posx As Double
        Dim posy As Double
        Dim raio As Integer
        Dim paginas As ArrayList
        Dim visitado As String
    End Structure
    Structure Mapas
        'Dados do mapa
        Dim id As Integer
        Dim link_mapa As String
        Dim latOrigem As Double
        Dim lngOrigem As Double
        Dim latDestino As Double
        Dim lngDestino As Double
        Dim dif_Lat As Double
        Dim dif_Long As Double
        Dim dif_px As Double
        Dim dif_py As Double
    End Structure

End Class
