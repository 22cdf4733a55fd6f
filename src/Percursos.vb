' Builds a route catalogue from a percurso.xml file in each subfolder of one directory and answers
' lookups on it. The constructor lists the subfolders, and Ler must run before Lingua, Percurso or
' Directoria, because those only read the flat p_percurso list that Ler fills. Each route takes
' four consecutive entries: language, route name, folder and map link. Directoria also stores the
' map link of the route it finds, so LinkMapa returns the value from the last successful
' Directoria call.
Imports System.IO
Imports System.Xml
Public Class Percursos

#Region "Variáveis"
    Private FName As String

    Private dirs() As String
    Private p_percurso As New ArrayList
    Private d_fechado As Boolean
    Private d_pagina As String
    Private d_linkMapa As String

#End Region


#Region "Construtor"

    ''' <summary>
    ''' If the directory cannot be listed, dirs stays Nothing and Ler later returns False.
    ''' </summary>
    Public Sub New(ByRef directoria As String)

        Try
            dirs = Directory.GetDirectories(directoria)
        Catch exc As Exception
            Return
        End Try


    End Sub

#End Region

#Region "Métodos"
    Public Function LinkMapa() As String
        Return d_linkMapa
    End Function
    ''' <summary>
    ''' Returns False only when the constructor failed; a folder list with no readable files still
    ''' gives True. Each call appends to p_percurso without clearing it, so a second call adds every
    ''' entry again.
    ''' </summary>
    Public Function Ler() As Boolean
        Dim xmlDoc As Xml.XmlDocument
        Dim token As String
        Dim xNode As XmlNode
        Dim xNodeInfo As XmlNode
        Dim raiz As XmlElement
        Dim fs As FileStream = Nothing
        Dim I As Integer
        Dim J As Integer

        If dirs Is Nothing Then
            Return False
        End If
        For Each token In dirs
            FName = token + "\percurso.xml"

            If File.Exists(FName) Then
                Try
                    fs = New FileStream(FName, FileMode.Open, FileAccess.Read)
                Catch ex As Exception
                    ' A route file that cannot be opened is skipped.
                    Continue For
                End Try


                xmlDoc = New Xml.XmlDocument
                ' With no resolver, external DTDs and entities are not fetched while the document
                ' loads.
                xmlDoc.XmlResolver = Nothing
                Try
                    xmlDoc.Load(fs)
                Finally
                    ' Finally closes the file even when Load throws; the exception still leaves
                    ' Ler.
                    fs.Close()
                End Try
                raiz = xmlDoc.DocumentElement()
                ' Collects the text of every grandchild of the root in document order; the
                ' four-entries-per-route layout holds only when each child of the root has exactly
                ' four child nodes, since one node more or less shifts every later route.
                For I = 0 To raiz.ChildNodes.Count - 1
                    xNode = raiz.ChildNodes(I)
                    For J = 0 To xNode.ChildNodes.Count - 1
                        xNodeInfo = xNode.ChildNodes(J)
                        p_percurso.Add(xNodeInfo.InnerText)
                    Next
                Next
            End If
        Next
        Return True
    End Function

    Public Function Lingua() As ArrayList
        Dim lingua_existe As Boolean = False
        Dim lista_linguas As New ArrayList
        Dim lingua_actual As String
        Dim I As Integer
        Dim J As Integer

        ' The placeholder is always entry 0. Languages are kept in first-seen order and
        ' deduplicated by linear search, so routes in en, pt, en give Escolha/Select, en, pt; a
        ' language spelled like the placeholder is dropped.
        lista_linguas.Add("Escolha/Select")
        For I = 0 To p_percurso.Count - 1 Step 4
            lingua_actual = CStr(p_percurso(I))
            lingua_existe = False
            For J = 0 To lista_linguas.Count - 1
                If CStr(lista_linguas(J)) = lingua_actual Then
                    lingua_existe = True
                    Exit For
                End If
            Next
            If Not lingua_existe Then
                lista_linguas.Add(lingua_actual)
            End If
        Next
        Return lista_linguas
    End Function

    Public Function Percurso(ByRef lingua As String) As ArrayList
        Dim I As Integer
        Dim percurso_actual As String
        Dim percurso_arraylist As New ArrayList

        percurso_arraylist.Add("Escolha/Select")
        For I = 0 To p_percurso.Count - 1 Step 4
            ' Route names are added as found, without removing duplicates, after the same
            ' placeholder entry.
            If lingua = CStr(p_percurso(I)) Then
                percurso_actual = CStr(p_percurso(I + 1))
                percurso_arraylist.Add(percurso_actual)
            End If
        Next
        Return percurso_arraylist
    End Function
    Public Function Directoria(ByRef lingua As String, ByRef percurso As String) As String
        Dim dir_percurso As String = Nothing
        Dim I As Integer
        For I = 0 To p_percurso.Count - 1 Step 4
            ' The first route matching both language and name wins; And evaluates both
            ' comparisons. With no match the result is Nothing and d_linkMapa keeps its previous
            ' value.
            If lingua = CStr(p_percurso(I)) And percurso = CStr(p_percurso(I + 1)) Then
                dir_percurso = CStr(p_percurso(I + 2))
                dir_percurso += "\"
                d_linkMapa = CStr(p_percurso(I + 3))
                Exit For
            End If
        Next
        Return dir_percurso
    End Function


#End Region



End Class
