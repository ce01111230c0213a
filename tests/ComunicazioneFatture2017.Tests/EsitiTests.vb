Imports System.IO
Imports System.IO.Compression
Imports System.Net.Sockets
Imports System.Text
Imports Xunit

''' <summary>Starts the exchange-system stand-in (stubs/SdI) on a free port for the tests of a class.</summary>
Public Class SdIAvviato
    Implements IDisposable

    ''' <summary>
    ''' Port picked in the constructor; it stays fixed for the fixture's lifetime, and every test of
    ''' the class reaches the stub through it.
    ''' </summary>
    Public ReadOnly Porta As Integer
    ''' <summary>
    ''' A fresh folder under the temp path, unique per fixture through the GUID. It is given to the
    ''' stub, read by the tests for richieste.log, and deleted in Dispose.
    ''' </summary>
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "sdistub_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Processo As Process

    ''' <summary>
    ''' Binding a listener to port 0 lets the OS pick a free loopback port. The listener is stopped
    ''' again so the stub can bind that same port. Then SdI.exe is started from the test output
    ''' folder, and the constructor waits until the port accepts connections.
    ''' </summary>
    Public Sub New()
        Dim Libera As New TcpListener(Net.IPAddress.Loopback, 0)
        Libera.Start()
        Porta = CType(Libera.LocalEndpoint, Net.IPEndPoint).Port
        Libera.Stop()
        Dim Exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SdI.exe")
        ' For example, port 50123 gives: 50123 "<folder>" utente password. The folder is quoted
        ' because the temp path may contain spaces. The credentials match the ones the test class
        ' constructor sets.
        Dim Argomenti As String = Porta & " """ & Cartella & """ utente password"
        ' On Unix the executable runs through mono, so the quoted exe path becomes mono's first
        ' argument, ahead of the stub's own arguments.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Processo = Process.Start(New ProcessStartInfo("mono", """" & Exe & """ " & Argomenti) With {.UseShellExecute = False})
        Else
            Processo = Process.Start(New ProcessStartInfo(Exe, Argomenti) With {.UseShellExecute = False})
        End If
        ' Up to 100 tries, 100 ms apart, so about ten seconds. After the last try the constructor
        ' returns whether or not a connection succeeded.
        For i As Integer = 1 To 100
            Try
                ' A connection that opens and closes at once is enough to show the stub is
                ' listening.
                Using c As New TcpClient("127.0.0.1", Porta)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Waiting for the exit lets the killed process release the folder before the recursive delete
    ''' runs.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Processo.Kill()
        Processo.WaitForExit()
        Directory.Delete(Cartella, True)
    End Sub
End Class

''' <summary>
''' xUnit never runs tests of the same collection in parallel. The constructor below rewrites
''' service addresses and credentials shared by every test in the collection, so the tests must not
''' overlap.
''' </summary>
<Collection("Globali")>
Public Class EsitiTests
    Inherits BaseDatiTest
    Implements IClassFixture(Of SdIAvviato)

    Private ReadOnly SdI As SdIAvviato

    ''' <summary>
    ''' xUnit passes the single SdIAvviato of the class. Both the normal and the /test/ service
    ''' addresses are pointed at the stub.
    ''' </summary>
    Public Sub New(ByVal SdI As SdIAvviato)
        Me.SdI = SdI
        IndirizzoServizio = "http://127.0.0.1:" & SdI.Porta & "/servizi/"
        IndirizzoServizioTest = "http://127.0.0.1:" & SdI.Porta & "/test/servizi/"
        UtenteServizio = "utente"
        PasswordServizio = "password"
    End Sub

    ''' <summary>
    ''' Sends the file through the non-test service and fails the test on any error text. The
    ''' returned identifier is the IDINVIO that the later RICEVUTE queries use.
    ''' </summary>
    Private Function Invia(ByVal NomeFile As String, ByVal Contenuto As Byte()) As String
        Dim Risposta As RispostaRiceviFile = ApriServizioSdI(False).RiceviFile(NomeFile, Contenuto)
        Assert.True(String.IsNullOrEmpty(Risposta.Errore))
        Return Risposta.IdentificativoSdI
    End Function

    <Fact>
    Public Sub ScaricaEsitoSdi_ScriveRicevuteEIlFileDellaRicevuta()
        ' One accepted send, then its outcome downloaded. The test expects esito SF02 with an
        ' empty error, a receipt file in FileRicevute, and the request recorded in the stub's log.
        Dim Id As String = Invia("IT01234567890_DF_00001.xml", Encoding.UTF8.GetBytes("<DatiFattura versione=""DAT20""/>"))

        ScaricaEsitoSdi(Id, 1, False)

        Assert.Equal("SF02", Valore("SELECT RICEVUTAESITO FROM RICEVUTE WHERE IDINVIO='" & Id & "'"))
        Assert.Equal("", Valore("SELECT RICEVUTAERRORE FROM RICEVUTE WHERE IDINVIO='" & Id & "'"))
        Assert.True(File.Exists(PathAllegati & "\FileRicevute\" & Valore("SELECT NOMEFILERICEVUTA FROM RICEVUTE WHERE IDINVIO='" & Id & "'")))
        ' The log line shows that the Esito call went to /servizi/, not /test/servizi/, and
        ' carried Basic credentials.
        Assert.Contains("/servizi/ Esito Basic dXRlbnRlOnBhc3N3b3Jk", File.ReadAllText(Path.Combine(SdI.Cartella, "richieste.log")))
    End Sub

    <Fact>
    Public Sub ScaricaEsitoSdi_PasswordSbagliata_EE02()
        ' The stub was started with "password", so it must reject this one; EE02 is expected in
        ' RICEVUTAERRORE.
        PasswordServizio = "sbagliata"

        ScaricaEsitoSdi("1", 1, False)

        Assert.Equal("EE02", Valore("SELECT RICEVUTAERRORE FROM RICEVUTE WHERE IDINVIO='1'"))
    End Sub

    <Fact>
    Public Sub ScaricaEsitoSdi_IdSconosciuto_SF03()
        ScaricaEsitoSdi("999999", 1, False)

        Assert.Equal("SF03", Valore("SELECT RICEVUTAESITO FROM RICEVUTE WHERE IDINVIO='999999'"))
    End Sub

    <Fact>
    Public Sub RestituisciEsito_RicevutaES01EdES03()
        ' The archive is built in memory. leaveOpen True keeps Zip usable after the archive's
        ' disposal writes its directory. The entry's root element is not DatiFattura, and the test
        ' expects that file to be discarded.
        Dim Zip As New MemoryStream
        Using Archivio As New ZipArchive(Zip, ZipArchiveMode.Create, True)
            Using w As New StreamWriter(Archivio.CreateEntry("IT01234567890_DF_00003.xml").Open())
                w.Write("<Altro/>")
            End Using
        End Using
        Dim Buono As String = Invia("IT01234567890_DF_00002.xml", Encoding.UTF8.GetBytes("<DatiFattura/>"))
        Dim Scartato As String = Invia("IT01234567890_DF_00003.zip", Zip.ToArray())
        ' The /test/servizi/ variant of the download, one call per sent file.
        ScaricaEsitoSdiTest(Buono, 2, False)
        ScaricaEsitoSdiTest(Scartato, 3, False)

        Assert.Equal("ES01 File accettato", RestituisciEsito(PathAllegati & "\FileRicevute\" & Valore("SELECT NOMEFILERICEVUTA FROM RICEVUTE WHERE IDINVIO='" & Buono & "'")))
        ' For the discarded archive, the outcome text names the inner xml file, not the zip.
        Assert.StartsWith("ES03 File scartato: IT01234567890_DF_00003.xml", RestituisciEsito(PathAllegati & "\FileRicevute\" & Valore("SELECT NOMEFILERICEVUTA FROM RICEVUTE WHERE IDINVIO='" & Scartato & "'")))
    End Sub
End Class
