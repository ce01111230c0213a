Imports Xunit

Public Class RegoleTests

    ''' <summary>
    ''' IT numbers are checked on length, digits and check digit; the country code is accepted in
    ''' lower case; a DE number is accepted without checks.
    ''' </summary>
    <Theory>
    <InlineData("01234567897", "IT", True)>
    <InlineData("12345678903", "it", True)>
    <InlineData("01234567890", "IT", False)>
    <InlineData("0123456789", "IT", False)>
    <InlineData("0123456789A", "IT", False)>
    <InlineData("DE123456789", "DE", True)>
    Public Sub CheckPartitaIVA_ControllaSoloLePartiteIVAItaliane(ByVal Codice As String, ByVal Paese As String, ByVal Atteso As Boolean)
        Assert.Equal(Atteso, CheckPartitaIVA(Codice, Paese))
    End Sub

    ''' <summary>
    ''' Lower case is accepted, and so are letters in place of digits. Rejected: a wrong control
    ''' character, 15 characters, Z as the month letter, a letter in a digit position, and a digit
    ''' in a letter position.
    ''' </summary>
    <Theory>
    <InlineData("RSSMRA85T10A562S", True)>
    <InlineData("rssmra85t10a562s", True)>
    <InlineData("RSSMRA85T10A56NH", True)>
    <InlineData("RSSMRAURTMLARSNL", True)>
    <InlineData("RSSMRA85T10A562A", False)>
    <InlineData("RSSMRA85T10A562", False)>
    <InlineData("RSSMRA85Z10A562S", False)>
    <InlineData("RSSMRA8AT10A562S", False)>
    <InlineData("1SSMRA85T10A562S", False)>
    Public Sub CheckCodFiscale_FormaEdCarattereDiControllo(ByVal Codice As String, ByVal Atteso As Boolean)
        Assert.Equal(Atteso, CheckCodFiscale(Codice))
    End Sub

    ''' <summary>
    ''' The expected tax is 100 × 22 / 100 = 22. 22.99 and 21.01 are accepted; 23.01 and 0 are
    ''' rejected. A zero rate with zero tax is accepted, and so is a missing rate with zero amounts.
    ''' </summary>
    <Theory>
    <InlineData(22, 22, 100, True)>
    <InlineData(22, 22.99, 100, True)>
    <InlineData(22, 21.01, 100, True)>
    <InlineData(22, 23.01, 100, False)>
    <InlineData(22, 0, 100, False)>
    <InlineData(0, 0, 100, True)>
    <InlineData(Nothing, 0, 0, True)>
    Public Sub Controllo00434_ImpostaEntroUnEuro(ByVal Aliquota As Object, ByVal Imposta As Object, ByVal Imponibile As Object, ByVal Atteso As Boolean)
        Assert.Equal(Atteso, Controllo00434(Aliquota, Imposta, Imponibile))
    End Sub

    ''' <summary>
    ''' An empty country passes here. Otherwise the code must be a known two-letter code. For TD10
    ''' and TD11 it must also be an EU state other than IT, so DE and EL pass while IT and US fail.
    ''' </summary>
    <Theory>
    <InlineData("", "TD10", True)>
    <InlineData("IT", "TD01", True)>
    <InlineData("US", "TD01", True)>
    <InlineData("EL", "TD01", True)>
    <InlineData("XX", "TD01", False)>
    <InlineData("ITA", "TD01", False)>
    <InlineData("DE", "TD10", True)>
    <InlineData("EL", "TD11", True)>
    <InlineData("IT", "TD10", False)>
    <InlineData("US", "TD11", False)>
    Public Sub VerificaStaroEstero_CodiceISOeStatoUEPerTD10TD11(ByVal Paese As String, ByVal Tipo As String, ByVal Atteso As Boolean)
        Assert.Equal(Atteso, VerificaStaroEstero(Paese, Tipo, " Cedente ", " Documento", True, False))
    End Sub
End Class
