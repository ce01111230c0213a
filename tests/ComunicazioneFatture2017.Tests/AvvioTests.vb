Imports System.IO
Imports Xunit

<Collection("Globali")>
Public Class AvvioTests
    Inherits BaseDatiTest

    <Fact>
    Public Sub Conversioni_PortaUnDatabaseVecchioAllaVersioneCorrente()
        For Each Sql As String In {"ALTER TABLE FRONTESPIZIO DROP COLUMN PERIODO", "ALTER TABLE FRONTESPIZIO DROP COLUMN RETTIFICA",
                                   "ALTER TABLE FRONTESPIZIO DROP COLUMN IDINVIOSINGOLO", "ALTER TABLE VENDITE_TESTATA DROP COLUMN ERRORI",
                                   "ALTER TABLE ACQUISTI_TESTATA DROP COLUMN ERRORI", "ALTER TABLE FILECREATI DROP COLUMN PROGRESSIVOINVIOZIP",
                                   "ALTER TABLE FILECREATI DROP COLUMN PROGRESSIVOINVIOZIPANNULLATO", "ALTER TABLE FILECREATI DROP COLUMN PROGRESSIVOINVIOANNULLATO",
                                   "INSERT INTO FRONTESPIZIO (IDCOMUNICAZIONE, TIPO) VALUES (1, 'DTE')"}
            Base.Execute(Sql)
        Next

        Assert.True(Conversioni())
        Assert.True(Conversioni())

        Assert.True(VerifiEsistenzaCampo("FRONTESPIZIO", "PERIODO", "RETTIFICA", "IDINVIOSINGOLO"))
        Assert.True(VerifiEsistenzaCampo("VENDITE_TESTATA", "ERRORI"))
        Assert.True(VerifiEsistenzaCampo("ACQUISTI_TESTATA", "ERRORI"))
        Assert.True(VerifiEsistenzaCampo("FILECREATI", "PROGRESSIVOINVIOZIP", "PROGRESSIVOINVIOZIPANNULLATO", "PROGRESSIVOINVIOANNULLATO"))
        Assert.Equal("Primo Semestre", Valore("SELECT PERIODO FROM FRONTESPIZIO"))
        Assert.Equal("001003008", Valore("SELECT Major || Minor || Revision FROM _RELEASE"))
        Assert.Equal(1L, Valore("SELECT COUNT(*) FROM _RELEASE"))
        Assert.Equal(1L, Valore("SELECT COUNT(*) FROM _COSTANTI WHERE CODICE='SPEZZAMENTO' AND DESCRIZIONE='5'"))
    End Sub

    <Fact>
    Public Sub GestioneERRORE_SenzaMessaggio_ScriveIlLogERestituisceN()
        Assert.Equal("N", GestioneERRORE(123, "Prova errore", "Test", True))
        Assert.Contains("Errore nr.123, Prova errore Test", File.ReadAllText(PathAllegati & "\TrasmissioneDatiFatture2017.txt"))
    End Sub
End Class
