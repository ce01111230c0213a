' Stand-in for the exchange system's (SdI) web services that the program calls: RiceviFile (a file is
' submitted) and Esito (the outcome of a submission and its receipt). A console program that answers,
' on 127.0.0.1 and under any path, the SOAP 1.1 envelopes sent by the program's WCF client
' (BasicHttpBinding, contract IServizioSdI in src/ServizioSdI.vb), checking HTTP Basic credentials.
' Arguments: port, data folder, user, password. The data folder keeps the last IdentificativoSdI
' (IdentificativoSdI.txt), one subfolder per submission holding its file, and richieste.log.
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq

Module SdI
    ' Namespace of the service contract and of its data contracts (src/ServizioSdI.vb).
    ReadOnly N As XNamespace = "http://127.0.0.1/ServizioSdI"
    ReadOnly S As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    ReadOnly I As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"
    Dim Cartella As String
    Dim Credenziali As String

    Sub Main(ByVal args() As String)
        If args.Length < 4 Then
            Console.WriteLine("Uso: SdI.exe porta cartella-dati utente password")
            Return
        End If
        Cartella = Path.GetFullPath(args(1))
        Directory.CreateDirectory(Cartella)
        Credenziali = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(args(2) & ":" & args(3)))
        Dim Ascolto As New HttpListener
        Ascolto.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        Ascolto.Start()
        Console.WriteLine("SdI in ascolto su http://127.0.0.1:" & args(0) & "/")
        Do
            Dim c As HttpListenerContext = Ascolto.GetContext()
            Try
                Rispondi(c)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                c.Response.StatusCode = 500
            End Try
            c.Response.Close()
        Loop
    End Sub

    Private Sub Rispondi(ByVal c As HttpListenerContext)
        Dim Richiesta As XDocument = XDocument.Load(c.Request.InputStream)
        Dim Operazione As XElement = Richiesta.Root.Element(S + "Body").Elements().First()
        Dim Autorizzazione As String = c.Request.Headers("Authorization")
        File.AppendAllText(Path.Combine(Cartella, "richieste.log"), Now.ToString("s") & " " & c.Request.Url.AbsolutePath & " " & Operazione.Name.LocalName & " " & Autorizzazione & vbLf)
        Dim Autorizzato As Boolean = (Autorizzazione = Credenziali)
        Dim Risultato As Object()
        Select Case Operazione.Name.LocalName
            Case "RiceviFile"
                Risultato = RiceviFile(Valore(Operazione, "NomeFile"), Convert.FromBase64String(Valore(Operazione, "File")), Autorizzato)
            Case "Esito"
                Risultato = Esito(Valore(Operazione, "IdentificativoSdI"), Autorizzato)
            Case Else
                Throw New Exception("Operazione sconosciuta: " & Operazione.Name.LocalName)
        End Select
        Dim Busta As New XElement(S + "Envelope", New XAttribute(XNamespace.Xmlns + "s", S),
            New XElement(S + "Body", New XElement(N + (Operazione.Name.LocalName & "Response"),
                New XElement(N + (Operazione.Name.LocalName & "Result"), New XAttribute(XNamespace.Xmlns + "i", I), Risultato))))
        Dim Dati As Byte() = New UTF8Encoding(False).GetBytes(Busta.ToString(SaveOptions.DisableFormatting))
        c.Response.KeepAlive = False
        c.Response.ContentType = "text/xml; charset=utf-8"
        c.Response.ContentLength64 = Dati.Length
        c.Response.OutputStream.Write(Dati, 0, Dati.Length)
    End Sub

    Private Function Valore(ByVal Operazione As XElement, ByVal Nome As String) As String
        Dim e As XElement = Operazione.Element(N + Nome)
        Return If(e Is Nothing, "", e.Value)
    End Function

    ' Members of RispostaRiceviFile, in the alphabetical order the data contract serializer expects.
    Private Function RiceviFile(ByVal NomeFile As String, ByVal Contenuto As Byte(), ByVal Autorizzato As Boolean) As Object()
        Dim Errore As String = ""
        Dim Id As String = ""
        If Not Autorizzato Then
            Errore = "EI03"
        ElseIf Contenuto.Length = 0 Then
            Errore = "EI01"
        ElseIf Not {".xml", ".zip", ".p7m"}.Contains(Path.GetExtension(NomeFile).ToLower) Then
            Errore = "EI04"
        Else
            Dim FileId As String = Path.Combine(Cartella, "IdentificativoSdI.txt")
            Id = CStr(If(File.Exists(FileId), CLng(File.ReadAllText(FileId)), 0) + 1)
            File.WriteAllText(FileId, Id)
            Directory.CreateDirectory(Path.Combine(Cartella, Id))
            File.WriteAllBytes(Path.Combine(Cartella, Id, Path.GetFileName(NomeFile)), Contenuto)
        End If
        Return {New XElement(N + "DataOraRicezione", Now.ToString("s")), New XElement(N + "Errore", Errore), New XElement(N + "IdentificativoSdI", Id)}
    End Function

    ' Members of RispostaEsito, in alphabetical order.
    Private Function Esito(ByVal Id As String, ByVal Autorizzato As Boolean) As Object()
        Dim Numero As Long
        If Not Autorizzato Then Return RispostaEsito("", "EE02", Nothing, "")
        If Not Long.TryParse(Id, Numero) OrElse Not Directory.Exists(Path.Combine(Cartella, CStr(Numero))) Then Return RispostaEsito("SF03", "", Nothing, "")

        Dim Ricevuto As String = Directory.GetFiles(Path.Combine(Cartella, CStr(Numero)))(0)
        Dim Motivo As String = Controlla(Ricevuto)
        Dim Ricevuta As New XDocument(New XDeclaration("1.0", "utf-8", Nothing),
            New XElement("Ricevuta",
                New XElement("NomeFile", Path.GetFileName(Ricevuto)),
                New XElement("IdentificativoSdI", CStr(Numero)),
                New XElement("DataOraRicezione", File.GetLastWriteTime(Ricevuto).ToString("s")),
                New XElement("Esito", If(Motivo = "", "ES01", "ES03")),
                If(Motivo = "", Nothing, New XElement("Motivo", Motivo))))
        Dim Flusso As New MemoryStream
        Ricevuta.Save(Flusso)
        Return RispostaEsito("SF02", "", Flusso.ToArray(), Path.GetFileNameWithoutExtension(Ricevuto) & "_RC_" & Numero & ".xml")
    End Function

    Private Function RispostaEsito(ByVal Codice As String, ByVal Errore As String, ByVal Ricevuta As Byte(), ByVal NomeRicevuta As String) As Object()
        Return {New XElement(N + "Errore", Errore), New XElement(N + "Esito", Codice),
                If(Ricevuta Is Nothing, New XElement(N + "FileRicevuta", New XAttribute(I + "nil", "true")), New XElement(N + "FileRicevuta", Convert.ToBase64String(Ricevuta))),
                New XElement(N + "NomeFileRicevuta", NomeRicevuta)}
    End Function

    ' "" when the file (or each XML in a zip) is well-formed XML whose root is DatiFattura, else the reason.
    Private Function Controlla(ByVal Ricevuto As String) As String
        If Path.GetExtension(Ricevuto).ToLower <> ".zip" Then
            Using f As Stream = File.OpenRead(Ricevuto)
                Return ControllaXml(f, Path.GetFileName(Ricevuto))
            End Using
        End If
        Using Archivio As New ZipArchive(File.OpenRead(Ricevuto))
            Dim Voci = Archivio.Entries.Where(Function(v) v.Name.ToLower.EndsWith(".xml")).ToList()
            If Voci.Count = 0 Then Return "nessun file XML nel file zip"
            For Each Voce As ZipArchiveEntry In Voci
                Using f As Stream = Voce.Open()
                    Dim Motivo As String = ControllaXml(f, Voce.Name)
                    If Motivo <> "" Then Return Motivo
                End Using
            Next
        End Using
        Return ""
    End Function

    Private Function ControllaXml(ByVal f As Stream, ByVal Nome As String) As String
        Try
            Dim Radice As String = XDocument.Load(f).Root.Name.LocalName
            If Radice <> "DatiFattura" Then Return Nome & ": elemento radice " & Radice & " invece di DatiFattura"
            Return ""
        Catch ex As XmlException
            Return Nome & ": XML non ben formato (" & ex.Message & ")"
        End Try
    End Function
End Module
