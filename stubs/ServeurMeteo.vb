''' <summary>
''' Remplaçant local (stand-in) du serveur de fichiers météo que nomment les liens des stations
''' climatiques, injoignable ici. Il sert sur 127.0.0.1, pour chaque station de la liste, l'archive
''' zip du nom de son lien, qui contient le fichier EPW de la station sous le nom qu'attend le
''' programme (celui de l'archive, en .epw). Ce fichier est bâti sur un fichier EPW réel du projet,
''' dont la ligne LOCATION prend le nom et les coordonnées de la station. Il écrit aussi la liste des
''' stations dont les liens pointent sur lui, à mettre à la place de Climats\FichierStation.xml.
''' </summary>
Public Class ServeurMeteo
    Implements IDisposable

    Private ReadOnly Ecouteur As New Net.HttpListener
    Private ReadOnly Stations As XDocument
    Private ReadOnly FichierModele As String
    Public ReadOnly Adresse As String

    ''' <summary>
    ''' ListeStations : la liste des stations (FichierStation.xml) ; FichierModele : le fichier EPW
    ''' dont les archives reprennent les données.
    ''' </summary>
    Public Sub New(ListeStations As String, FichierModele As String, Port As Integer)
        Stations = XDocument.Load(ListeStations)
        Me.FichierModele = FichierModele
        Adresse = "http://127.0.0.1:" & Port & "/"
        Ecouteur.Prefixes.Add(Adresse)
        Ecouteur.Start()
        Ecouteur.BeginGetContext(AddressOf Repondre, Nothing)
    End Sub

    ' Écrit la liste des stations, chaque lien remplacé par l'archive du même nom sur ce serveur
    Public Sub EcrireListeStations(Destination As String)
        Dim Copie As New XDocument(Stations)
        For Each Lien As XElement In Copie.Descendants("Lien")
            Lien.Value = Adresse & NomArchive(Lien.Value)
        Next
        Copie.Save(Destination)
    End Sub

    Private Shared Function NomArchive(Lien As String) As String
        Return Lien.Substring(Lien.LastIndexOf("/"c) + 1)
    End Function

    Private Sub Repondre(Resultat As IAsyncResult)
        Dim Contexte As Net.HttpListenerContext
        Try
            Contexte = Ecouteur.EndGetContext(Resultat)
        Catch ex As Exception
            ' Serveur arrêté
            Return
        End Try
        Ecouteur.BeginGetContext(AddressOf Repondre, Nothing)
        Dim Nom As String = NomArchive(Contexte.Request.Url.AbsolutePath)
        Dim Station As XElement = Stations.Descendants("StationClimatique").FirstOrDefault(Function(s) NomArchive(s.Element("Lien").Value) = Nom)
        Using Reponse As Net.HttpListenerResponse = Contexte.Response
            If Station Is Nothing Then
                Reponse.StatusCode = 404
            Else
                Dim Archive As Byte() = ArchiveStation(Station, IO.Path.GetFileNameWithoutExtension(Nom))
                Reponse.ContentType = "application/zip"
                Reponse.ContentLength64 = Archive.Length
                Reponse.OutputStream.Write(Archive, 0, Archive.Length)
            End If
        End Using
    End Sub

    ' Archive contenant Nom.epw : le fichier modèle sous la ligne LOCATION de la station
    Private Function ArchiveStation(Station As XElement, Nom As String) As Byte()
        Dim Lignes As String() = IO.File.ReadAllLines(FichierModele)
        Dim Lieu As String() = Lignes(0).Split(","c)
        Lieu(1) = Station.Element("Nom").Value.Replace(",", " ")
        Lieu(6) = Station.Element("Lat").Value
        Lieu(7) = Station.Element("Lon").Value
        Lignes(0) = String.Join(",", Lieu)
        Using Flux As New IO.MemoryStream
            Using Zip As New IO.Compression.ZipArchive(Flux, IO.Compression.ZipArchiveMode.Create, True)
                Using Ecrivain As New IO.StreamWriter(Zip.CreateEntry(Nom & ".epw").Open())
                    Ecrivain.Write(String.Join(vbLf, Lignes) & vbLf)
                End Using
            End Using
            Return Flux.ToArray()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Ecouteur.Close()
    End Sub

End Class
