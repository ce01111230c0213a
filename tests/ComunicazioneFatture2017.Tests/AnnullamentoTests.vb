Imports System.IO
Imports Xunit

''' <summary>
''' xUnit never runs test classes of the same collection in parallel. These tests set shared globals
''' such as the service address, PathAllegati and Base, so they must run one class at a time.
''' </summary>
<Collection("Globali")>
Public Class AnnullamentoTests
    Inherits BaseDatiTest
    Implements IClassFixture(Of SdIAvviato)

    Private ReadOnly SdI As SdIAvviato

    ''' <summary>A submission of sender 01234567890 already sent: zip progressive 1, id 100, XMLs 1 and 2 (ids 101 and 102).</summary>
    Public Sub New(ByVal SdI As SdIAvviato)
        Me.SdI = SdI
        IndirizzoServizio = "http://127.0.0.1:" & SdI.Porta & "/servizi/"
        UtenteServizio = "utente"
        PasswordServizio = "password"
        AmbienteDITest = False
        ' Seeds one zip sent with IDINVIO 100. Progressive 1 gives the row for
        ' IT01234567890_DF_00001.xml with single id 101, and progressive 2 gives the row for
        ' _00002.xml with 102. Both rows share the zip name, the signed name and
        ' PROGRESSIVOINVIOZIP 1.
        For Each Progressivo As Integer In {1, 2}
            Base.Execute("INSERT INTO FILECREATI (IDMODELLO, TIPO, IDCODICE, NOMEFILEXML, NOMEFILEZIP, NOMEFILEFIRMATO, PROGRESSIVOINVIO, IDINVIO, IDINVIOSINGOLO, PROGRESSIVOINVIOZIP) " &
                         "VALUES (7, 'DTE', '01234567890', 'IT01234567890_DF_0000" & Progressivo & ".xml', 'IT01234567890_DF_00001.zip', 'IT01234567890_DF_00001.zip.p7m', " & Progressivo & ", '100', '10" & Progressivo & "', 1)")
        Next
    End Sub

    ''' <summary>Sends the cancellation past the confirmation, as frmGestioneInvii opens it; returns the FILECREATI row written.</summary>
    Private Function Annulla(ByVal NomeFile As String, ByVal ProgressivoInvio As Long, ByVal ProgressivoInvioZip As Long, ByVal IdInvio As String) As String
        Using Form As New frmAnnullamento
            Form.lblCF.Text = "01234567890"
            Form.RichiamaModelli(NomeFile, ProgressivoInvio, ProgressivoInvioZip, IdInvio, Now, "AZ1", "RSSMRA80A01H501U", "01/03/2017", "Ditta Srl", 7)
            ' If the returned message does not begin with "Annullamento inviato", the test stops
            ' here. The query below therefore only ever reads a row written by a successful send.
            Assert.StartsWith("Annullamento inviato", Form.InviaAnnullamento())
        End Using
        ' The columns are joined with spaces into one string so that a single regex can check
        ' them, and IDINVIO comes last for IdAnnullato. Each test gets a new database from
        ' BaseDatiTest, so only one ANNULLAMENTO row can exist; with none, Valore gives Nothing.
        Return Valore("SELECT IDMODELLO || ' ' || ANNULLAMENTO || ' ' || IDCODICE || ' ' || CODICEAZ || ' ' || Dichiarante_CodiceFiscale || ' ' || NOMEFILEFIRMATO || ' ' || " &
                      "PROGRESSIVOINVIO || ' ' || PROGRESSIVOINVIOZIPANNULLATO || ' ' || PROGRESSIVOINVIOANNULLATO || ' ' || IDINVIO FROM FILECREATI WHERE TIPO='ANNULLAMENTO'")
    End Function

    ''' <summary>The IdFile of the ANN block in the file that the stand-in received under the id it answered.</summary>
    Private Function IdAnnullato(ByVal Riga As String) As String
        Dim IdSdI As String = Riga.Split(" "c).Last()
        ' The cancellation file takes progressive 3, the next after the two seeded rows, hence
        ' _00003.xml. The test then reads the IdFile that its ANN block points at.
        Return XDocument.Load(Path.Combine(SdI.Cartella, IdSdI, "IT01234567890_DF_00003.xml")).Root.Element("ANN").Element("IdFile").Value
    End Function

    <Fact>
    Public Sub InviaAnnullamento_RigaDiTesta_AnnullaIlFileZip()
        ' This is the zip's head row: progressive 0, zip progressive 1 and id 100. It cancels the
        ' whole zip rather than a single XML.
        Dim Riga As String = Annulla("IT01234567890_DF_00001.zip.p7m", 0, 1, "100")

        Assert.Matches("^7 1 01234567890 AZ1 RSSMRA80A01H501U IT01234567890_DF_00003.xml 3 1 0 \d+$", Riga)
        ' Cancelling the head row points the ANN block at the zip's own id, 100, not at either
        ' XML's id.
        Assert.Equal("100", IdAnnullato(Riga))
    End Sub

    <Fact>
    Public Sub InviaAnnullamento_RigaXml_AnnullaIlSingoloXml()
        ' This row is the second XML, with progressive 2, no zip progressive and its own id 102.
        Dim Riga As String = Annulla("IT01234567890_DF_00002.xml", 2, 0, "102")

        ' This time the zip part is 0 and the single progressive is 2, the reverse of the head-row
        ' case.
        Assert.Matches("^7 1 01234567890 AZ1 RSSMRA80A01H501U IT01234567890_DF_00003.xml 3 0 2 \d+$", Riga)
        Assert.Equal("102", IdAnnullato(Riga))
    End Sub
End Class
