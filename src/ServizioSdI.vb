Imports System.IO
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Xml.Xsl

''' <summary>
''' The exchange system's web services: a file is submitted (RiceviFile) and the outcome of a
''' submission is asked for (Esito), with its receipt when one exists.
''' </summary>
<ServiceContract(Namespace:="http://127.0.0.1/ServizioSdI")>
Public Interface IServizioSdI
    <OperationContract>
    Function RiceviFile(ByVal NomeFile As String, ByVal File As Byte()) As RispostaRiceviFile
    <OperationContract>
    Function Esito(ByVal IdentificativoSdI As String) As RispostaEsito
End Interface

''' <summary>Errore is Nothing or "" when the file is accepted, else EI01 to EI04.</summary>
<DataContract(Namespace:="http://127.0.0.1/ServizioSdI")>
Public Class RispostaRiceviFile
    <DataMember> Public IdentificativoSdI As String
    <DataMember> Public DataOraRicezione As Date
    <DataMember> Public Errore As String
End Class

''' <summary>Esito is SF01 to SF03, Errore EE01, EE02 or empty; the receipt comes with SF02.</summary>
<DataContract(Namespace:="http://127.0.0.1/ServizioSdI")>
Public Class RispostaEsito
    <DataMember> Public Esito As String
    <DataMember> Public Errore As String
    <DataMember> Public NomeFileRicevuta As String
    <DataMember> Public FileRicevuta As Byte()
End Class

Public Module basEsiti

    ''' <summary>
    ''' A client of the service at the test or the production address; every call carries the
    ''' user's HTTP Basic credentials.
    ''' </summary>
    Public Function ApriServizioSdI(ByVal Test As Boolean) As IServizioSdI
        Dim Fabbrica As New ChannelFactory(Of IServizioSdI)(New BasicHttpBinding, New EndpointAddress(If(Test, IndirizzoServizioTest, IndirizzoServizio)))
        Fabbrica.Endpoint.Behaviors.Add(New BasicAuthenticationBehavior(UtenteServizio, PasswordServizio))
        Return Fabbrica.CreateChannel()
    End Function

    ''' <summary>
    ''' Runs a call of the service without the window's SynchronizationContext: Mono's HTTP client
    ''' sometimes completes a call through it, and the window's thread, blocked in that same call,
    ''' would wait until the call times out.
    ''' </summary>
    Public Function SenzaContesto(Of T)(ByVal Chiamata As Func(Of T)) As T
        Dim Contesto As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
        Try
            Return Chiamata()
        Finally
            Threading.SynchronizationContext.SetSynchronizationContext(Contesto)
        End Try
    End Function

    ''' <summary>Returns the receipt's ES code followed by its description, e.g. "ES01 File accettato".</summary>
    Public Function RestituisciEsito(ByVal PathFileRicevuta As String) As String
        Dim Ricevuta As XDocument = XDocument.Load(PathFileRicevuta)
        Dim Codice As String = Ricevuta.Root.Element("Esito").Value
        Select Case Codice
            Case "ES01"
                Return "ES01 File accettato"
            Case "ES02"
                Return "ES02 File accettato con segnalazione"
            Case "ES03"
                Return "ES03 File scartato: " & Ricevuta.Root.Element("Motivo").Value
        End Select
        Return Codice
    End Function

    Public Sub ScaricaEsitoSdi(ByVal IdInvio As Object, ByVal ProgressivoInvioZip As Object, ByVal Messaggio As Boolean)
        ScaricaEsito(False, IdInvio, Messaggio)
    End Sub

    Public Sub ScaricaEsitoSdiTest(ByVal IdInvio As Object, ByVal ProgressivoInvioZip As Object, ByVal Messaggio As Boolean)
        ScaricaEsito(True, IdInvio, Messaggio)
    End Sub

    ''' <summary>
    ''' Asks the outcome of IdInvio, writes or replaces its RICEVUTE row and saves the receipt, if
    ''' any, in PathAllegati\FileRicevute.
    ''' </summary>
    Private Sub ScaricaEsito(ByVal Test As Boolean, ByVal IdInvio As Object, ByVal Messaggio As Boolean)
        Try
            Dim Risposta As RispostaEsito = SenzaContesto(Function() ApriServizioSdI(Test).Esito(CStr(IdInvio)))
            Dim NomeFileRicevuta As String = "" & Risposta.NomeFileRicevuta
            Dim ConRicevuta As Boolean = Risposta.FileRicevuta IsNot Nothing AndAlso NomeFileRicevuta <> ""
            Dim PathRicevuta As String = PathAllegati & "\FileRicevute\" & NomeFileRicevuta
            If ConRicevuta Then File.WriteAllBytes(PathRicevuta, Risposta.FileRicevuta)

            Dim Cancella As New ADODB.Command With {.ActiveConnection = Base, .CommandText = "DELETE FROM RICEVUTE WHERE IDINVIO=?"}
            Cancella.Parameters.Append(Cancella.CreateParameter("IDINVIO", Value:=CStr(IdInvio)))
            Cancella.Execute()
            Dim Scrivi As New ADODB.Command With {.ActiveConnection = Base, .CommandText = "INSERT INTO RICEVUTE (IDINVIO, RICEVUTAESITO, RICEVUTAERRORE, NOMEFILERICEVUTA) VALUES (?, ?, ?, ?)"}
            Scrivi.Parameters.Append(Scrivi.CreateParameter("IDINVIO", Value:=CStr(IdInvio)))
            Scrivi.Parameters.Append(Scrivi.CreateParameter("RICEVUTAESITO", Value:="" & Risposta.Esito))
            Scrivi.Parameters.Append(Scrivi.CreateParameter("RICEVUTAERRORE", Value:="" & Risposta.Errore))
            Scrivi.Parameters.Append(Scrivi.CreateParameter("NOMEFILERICEVUTA", Value:=NomeFileRicevuta))
            Scrivi.Execute()

            If Messaggio Then
                Dim Testo As String = "Esito dell'invio " & IdInvio & ": " & Risposta.Esito
                Select Case Risposta.Esito
                    Case "SF01"
                        Testo &= " In elaborazione"
                    Case "SF02"
                        Testo &= " Elaborato"
                    Case "SF03"
                        Testo &= " Errore: invio non trovato"
                End Select
                Select Case Risposta.Errore
                    Case "EE01"
                        Testo &= " EE01: Servizio non disponibile"
                    Case "EE02"
                        Testo &= " EE02: Utente non abilitato"
                End Select
                If ConRicevuta Then Testo &= vbCrLf & RestituisciEsito(PathRicevuta)
                MsgBox(Testo, MsgBoxStyle.Information, "Controllo:")
            End If
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, If(Test, "ScaricaEsitoSdiTest", "ScaricaEsitoSdi"), False)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a receipt through DatiFatturaMessaggi_v2.0.xsl (next to the receipt, else in the
    ''' program's folder) as an HTML page beside it, opened in the system's browser.
    ''' </summary>
    Public Sub AttivaAnteprima(ByVal PathFile As String)
        Try
            If Path.DirectorySeparatorChar = "/"c Then PathFile = PathFile.Replace("\", "/")
            Dim Foglio As String = Path.Combine(Path.GetDirectoryName(PathFile), "DatiFatturaMessaggi_v2.0.xsl")
            If Not File.Exists(Foglio) Then Foglio = Path.Combine(Application.StartupPath, "DatiFatturaMessaggi_v2.0.xsl")
            Dim Pagina As String = Path.ChangeExtension(PathFile, ".html")
            Dim Trasformazione As New XslCompiledTransform
            Trasformazione.Load(Foglio)
            Trasformazione.Transform(PathFile, Pagina)
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                Process.Start("xdg-open", """" & Pagina & """")
            Else
                Process.Start(Pagina)
            End If
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "AttivaAnteprima", False)
        End Try
    End Sub

End Module
