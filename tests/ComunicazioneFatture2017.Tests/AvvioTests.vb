Imports System.IO
Imports Xunit

<Collection("Globali")>
Public Class AvvioTests
    Inherits BaseDatiTest

    <Fact>
    Public Sub Conversioni_PortaUnDatabaseVecchioAllaVersioneCorrente()
        ' These statements drop the columns and shrink the text sizes that Conversioni is expected
        ' to restore, so the database looks like an older one. One FRONTESPIZIO row and one
        ' VENDITE_TESTATA row are added to check that existing data survives the conversion.
        For Each Sql As String In {"ALTER TABLE FRONTESPIZIO DROP COLUMN PERIODO", "ALTER TABLE FRONTESPIZIO DROP COLUMN RETTIFICA",
                                   "ALTER TABLE FRONTESPIZIO DROP COLUMN IDINVIOSINGOLO", "ALTER TABLE VENDITE_TESTATA DROP COLUMN ERRORI",
                                   "ALTER TABLE ACQUISTI_TESTATA DROP COLUMN ERRORI", "ALTER TABLE FILECREATI DROP COLUMN PROGRESSIVOINVIOZIP",
                                   "ALTER TABLE FILECREATI DROP COLUMN PROGRESSIVOINVIOZIPANNULLATO", "ALTER TABLE FILECREATI DROP COLUMN PROGRESSIVOINVIOANNULLATO",
                                   "ALTER TABLE VENDITE_TESTATA ALTER COLUMN CF_Cognome TEXT(50)", "ALTER TABLE ACQUISTI_TESTATA ALTER COLUMN CF_Cognome TEXT(50)",
                                   "ALTER TABLE VENDITE_TESTATA ALTER COLUMN Rettifica_IdFile TEXT(100)", "ALTER TABLE ACQUISTI_TESTATA ALTER COLUMN Rettifica_IdFile TEXT(100)",
                                   "INSERT INTO FRONTESPIZIO (IDCOMUNICAZIONE, TIPO) VALUES (1, 'DTE')",
                                   "INSERT INTO VENDITE_TESTATA (IDCOMUNICAZIONE, IDTESTATA, CF_Cognome) VALUES (1, 1, 'Rossi')"}
            Base.Execute(Sql)
        Next
        ' This confirms the shrink to 50 took effect, so the 60 checked later can only come from
        ' Conversioni.
        Assert.Equal(50, Dimensione("VENDITE_TESTATA", "CF_Cognome"))

        Assert.True(Conversioni())
        ' A second run on a database already converted must also return True. The _RELEASE count
        ' of 1 below shows it does not add a second release row.
        Assert.True(Conversioni())

        Assert.True(VerifiEsistenzaCampo("FRONTESPIZIO", "PERIODO", "RETTIFICA", "IDINVIOSINGOLO"))
        Assert.True(VerifiEsistenzaCampo("VENDITE_TESTATA", "ERRORI"))
        Assert.True(VerifiEsistenzaCampo("ACQUISTI_TESTATA", "ERRORI"))
        Assert.True(VerifiEsistenzaCampo("FILECREATI", "PROGRESSIVOINVIOZIP", "PROGRESSIVOINVIOZIPANNULLATO", "PROGRESSIVOINVIOANNULLATO"))
        ' The FRONTESPIZIO row that existed before the conversion gets PERIODO filled in as "Primo
        ' Semestre".
        Assert.Equal("Primo Semestre", Valore("SELECT PERIODO FROM FRONTESPIZIO"))
        ' Major, Minor and Revision are joined as text, so each must be stored exactly as it
        ' appears in the expected string.
        Assert.Equal("001003008", Valore("SELECT Major || Minor || Revision FROM _RELEASE"))
        Assert.Equal(1L, Valore("SELECT COUNT(*) FROM _RELEASE"))
        Assert.Equal(1L, Valore("SELECT COUNT(*) FROM _COSTANTI WHERE CODICE='SPEZZAMENTO' AND DESCRIZIONE='5'"))
        For Each Tabella As String In {"VENDITE_TESTATA", "ACQUISTI_TESTATA"}
            Assert.Equal(60, Dimensione(Tabella, "CF_Cognome"))
            Assert.Equal(255, Dimensione(Tabella, "Rettifica_IdFile"))
        Next
        ' The test surname and its row id survive the column resize, and the ERRORI column added
        ' to the existing row reads as False.
        Assert.Equal("1|Rossi|False", Valore("SELECT IDTESTATA || '|' || CF_Cognome FROM VENDITE_TESTATA") & "|" & Valore("SELECT ERRORI FROM VENDITE_TESTATA"))
    End Sub

    ''' <summary>The column's defined size, read as VerificaDimensioneCampo reads it.</summary>
    Private Function Dimensione(ByVal Tabella As String, ByVal Campo As String) As Integer
        Dim Rs As New ADODB.Recordset
        ' The table is opened by its bracketed name, forward-only and read-only, just to read the
        ' field metadata.
        Rs.Open("[" & Tabella & "]", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' For a text field, ADO's DefinedSize is its maximum length in characters, so TEXT(50)
        ' gives 50.
        Dimensione = Rs(Campo).DefinedSize
        Rs.Close()
    End Function

    <Fact>
    Public Sub GestioneERRORE_SenzaMessaggio_ScriveIlLogERestituisceN()
        ' With these arguments, the call must come back with "N" and leave an entry in the log
        ' without the test answering anything.
        Assert.Equal("N", GestioneERRORE(123, "Prova errore", "Test", True))
        ' The log entry is built as "Errore nr." plus the number, then the text and the source
        ' separated by spaces. It lives in this test's own folder, which Dispose deletes.
        Assert.Contains("Errore nr.123, Prova errore Test", File.ReadAllText(PathAllegati & "\TrasmissioneDatiFatture2017.txt"))
    End Sub
End Class
