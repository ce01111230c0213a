Imports Xunit
Imports System.Windows.Forms

''' <summary>The invoice jobs through frmModello (the program's default instance) and frmFattura.</summary>
<Collection("Globali")>
Public Class FattureTests
    Inherits BaseDatiTest

    ''' <summary>
    ''' The program-wide default instance, shared by every test in the process, which is why the
    ''' class sits in the Globali collection.
    ''' </summary>
    Private ReadOnly Modello As frmModello = Global.ComunicazioneFatture2017.My.MyProject.Forms.frmModello

    Public Sub New()
        ' Every test starts from communication 1 (DTE) and communication 2 (DTR) of AZ1. Reloading
        ' fills the combo so that index 0 is DTE and index 1 is DTR, as Apri expects.
        Base.Execute("INSERT INTO FRONTESPIZIO (IDCOMUNICAZIONE, CODICEAZ, TIPO, PERIODO) VALUES (1, 'AZ1', 'DTE', 'Secondo Semestre'), (2, 'AZ1', 'DTR', 'Secondo Semestre')")
        Modello.CaricaComunicazioni()
    End Sub

    ''' <summary>Chooses the communication (0: DTE, 1: DTR) and opens a new invoice, or the first one of the list.</summary>
    Private Function Apri(ByVal Comunicazione As Integer, ByVal Modifica As Boolean) As frmFattura
        Modello.cmbComunicazione.SelectedIndex = Comunicazione
        ' Row 0 is selected only for editing, so ApriFattura(True) opens the first invoice of the
        ' list.
        If Modifica Then Modello.rptcListaFatture.Row = 0
        Apri = Modello.ApriFattura(Modifica)
        ' Showing the form lets focus and control events run as they do for a user.
        Apri.Show()
    End Function

    Private Sub Riga(ByVal Fattura As frmFattura, ByVal Indice As Integer, ByVal Imponibile As Decimal, ByVal Aliquota As Decimal, ByVal Natura As String)
        If Indice > 0 Then Fattura.InserisciRigoVuoto()
        With Fattura.rptcListaCormpo.GetRow(Indice)
            .Cells("ImponibileImporto").Value = Imponibile
            .Cells("Aliquota").Value = Aliquota
            ' The tax is computed here rather than left to the form. For example, 100 at 22 gives
            ' 22, 50 at 0 gives 0, and -50 at 22 gives -11.
            .Cells("Imposta").Value = Imponibile * Aliquota / 100
            .Cells("Natura").Value = Natura
        End With
    End Sub

    ''' <summary>A new issued invoice of Alfa srl with a 22% line and an N2 line, saved with OK.</summary>
    Private Sub NuovaFatturaEmessa()
        Dim Fattura As frmFattura = Apri(0, False)
        Fattura.txtCF_IdFiscaleIVA_IdPaese.Text = "IT"
        Fattura.txtCF_IdFiscaleIVA_IdCodice.Text = "01234567897"
        Fattura.txtCF_Denominazione.Text = "Alfa srl"
        Fattura.txtCF_Sede_Comune.Text = "Roma"
        Fattura.txtNumero.Text = "1"
        Fattura.dtpData.Value = #11/15/2017#
        Riga(Fattura, 0, 100, 22, "")
        Riga(Fattura, 1, 50, 0, "N2 non soggette")
        Fattura.cmdOK.PerformClick()
        ' Passes only if OK both saved the invoice and closed the form.
        Assert.True(Fattura.IsDisposed)
    End Sub

    <Fact>
    Public Sub NuovaFatturaEmessa_SalvataEInElenco()
        NuovaFatturaEmessa()

        ' TipoDocumento is never set by the test, yet TD01 is expected. The date literal
        ' #11/15/2017# is month/day/year, hence 2017-11-15.
        Assert.Equal("AZ1|1|Alfa srl|01234567897|TD01|2017-11-15", Valore("SELECT CODICEAZ || '|' || IDTESTATA || '|' || CF_Denominazione || '|' || CF_IdFiscaleIVA_IdCodice || '|' || TipoDocumento || '|' || substr(Data, 1, 10) FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=1"))
        ' Lines get IDCORPO 1 and 2 in insertion order. Natura is stored as the code N2, while the
        ' grid held "N2 non soggette".
        Assert.Equal("1|100.0|22.0|22.0|;2|50.0|0.0|0.0|N2", Valore("SELECT group_concat(IDCORPO || '|' || ImponibileImporto || '|' || Imposta || '|' || Aliquota || '|' || Natura, ';') FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=1 AND IDTESTATA=1"))
        Assert.Equal(1, Modello.rptcListaFatture.RowCount)
        Assert.Equal("Alfa srl", Modello.rptcListaFatture.GetRow(0).Cells("Controparte").Value)
    End Sub

    <Fact>
    Public Sub NuovaFatturaRicevuta_SalvataConLaDataDiRegistrazioneERiapertaConIlSuoIdInvio()
        Dim Fattura As frmFattura = Apri(1, False)
        Fattura.txtCF_IdFiscaleIVA_IdPaese.Text = "IT"
        Fattura.txtCF_IdFiscaleIVA_IdCodice.Text = "12345678903"
        Fattura.txtCF_Cognome.Text = "Rossi"
        Fattura.txtCF_Nome.Text = "Mario"
        Fattura.txtNumero.Text = "A7"
        Fattura.dtpData.Value = #11/10/2017#
        ' The registration date differs from the document date, so the check at 184 shows which of
        ' the two is stored in DataRegistrazione.
        Fattura.dtpDataReg.Value = #11/20/2017#
        Riga(Fattura, 0, 200, 10, "")
        Fattura.cmdOK.PerformClick()

        Assert.Equal("A7|2017-11-20", Valore("SELECT Numero || '|' || substr(DataRegistrazione, 1, 10) FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=2 AND IDTESTATA=1"))
        ' 200 at 10% gives a tax of 20.
        Assert.Equal(1L, Valore("SELECT COUNT(*) FROM ACQUISTI_CORPO WHERE IDCOMUNICAZIONE=2 AND Imposta=20"))
        ' For a person, Controparte is built as surname then first name.
        Assert.Equal("Rossi Mario", Modello.rptcListaFatture.GetRow(0).Cells("Controparte").Value)

        ' Opened again, it shows the Id Invio of its own communication's DTR file.
        Base.Execute("INSERT INTO FILECREATI (IDMODELLO, TIPO, IDINVIOSINGOLO) VALUES (2, 'DTR', '901')")
        ' Reopening picks up the Id Invio from the FILECREATI row of communication 2, type DTR.
        Fattura = Apri(1, True)
        Assert.Equal("901", Fattura.txtIDInvio.Text)
        Fattura.Dispose()
    End Sub

    <Fact>
    Public Sub FatturaSalvata_ApertaModificataERisalvata()
        NuovaFatturaEmessa()

        Dim Fattura As frmFattura = Apri(0, True)
        Assert.Equal("1", Fattura.txtNumero.Text)
        Assert.Equal("Alfa srl", Fattura.txtCF_Denominazione.Text)
        Assert.Equal(2, Fattura.rptcListaCormpo.RowCount)
        Fattura.txtNumero.Text = "1/B"
        Fattura.rptcListaCormpo.GetRow(1).Cells("ImponibileImporto").Value = 60
        Fattura.cmdOK.PerformClick()

        ' Still exactly one header after the edit, so saving updated the invoice rather than
        ' adding one. The base total is 100 + 60 = 160.
        Assert.Equal("1|1/B", Valore("SELECT COUNT(*) || '|' || max(Numero) FROM VENDITE_TESTATA"))
        Assert.Equal("2|160.0", Valore("SELECT COUNT(*) || '|' || sum(ImponibileImporto) FROM VENDITE_CORPO WHERE IDTESTATA=1"))
    End Sub

    <Fact>
    Public Sub DenominazioneENome_SiEscludono()
        Dim Fattura As frmFattura = Apri(0, False)
        Fattura.txtCF_Nome.Text = "Mario"
        ' Typing a first name disables the company name; typing a company name disables both name
        ' fields. The same holds for the fiscal representative below.
        Assert.False(Fattura.txtCF_Denominazione.Enabled)
        Fattura.txtCF_Nome.Text = ""
        Fattura.txtCF_Denominazione.Text = "Alfa srl"
        Assert.False(Fattura.txtCF_Nome.Enabled Or Fattura.txtCF_Cognome.Enabled)
        Fattura.txtCF_RappresentanteFiscale_Cognome.Text = "Rossi"
        Assert.False(Fattura.txtCF_RappresentanteFiscale_Denominazione.Enabled)
        Fattura.txtCF_RappresentanteFiscale_Cognome.Text = ""
        Fattura.txtCF_RappresentanteFiscale_Denominazione.Text = "Beta spa"
        Assert.False(Fattura.txtCF_RappresentanteFiscale_Nome.Enabled Or Fattura.txtCF_RappresentanteFiscale_Cognome.Enabled)
        Fattura.Dispose()
    End Sub

    <Fact>
    Public Sub UscendoDallaPartitaIVA_CompilaLaControparte()
        NuovaFatturaEmessa()

        Dim Fattura As frmFattura = Apri(0, False)
        ' Focusing the VAT number and then moving focus away triggers the field's leave handling.
        ' DoEvents runs the queued messages before the asserts. The data come from the invoice
        ' saved by NuovaFatturaEmessa with the same number.
        Fattura.txtCF_IdFiscaleIVA_IdCodice.Focus()
        Fattura.txtCF_IdFiscaleIVA_IdCodice.Text = "01234567897"
        Fattura.txtNumero.Focus()
        Application.DoEvents()
        Assert.Equal("Alfa srl", Fattura.txtCF_Denominazione.Text)
        Assert.Equal("Roma", Fattura.txtCF_Sede_Comune.Text)
        Fattura.Dispose()
    End Sub

    <Fact>
    Public Sub CreaRettifica_ScriveLaComunicazioneDiRettifica()
        NuovaFatturaEmessa()
        ' Links communication 1 (DTE) to its xml file name and the Id Invio 900.
        Base.Execute("INSERT INTO FILECREATI (IDMODELLO, TIPO, NOMEFILEXML, IDINVIOSINGOLO) VALUES (1, 'DTE', 'IT01234567897_DF_00001.xml', '900')")

        Dim Fattura As frmFattura = Apri(0, True)
        Assert.Equal("900", Fattura.txtIDInvio.Text)
        ' Entering a position makes the annulment tab visible and fills IdFile from the FILECREATI
        ' row.
        Fattura.txtRettifica_Posizione.Text = "1"
        Assert.True(Fattura.TabPageAnn.TabVisible)
        Assert.Equal("IT01234567897_DF_00001.xml", Fattura.txtRettifica_IdFile.Text)
        ' The correction takes back part of the taxable line: a negative amount and tax.
        Riga(Fattura, 2, -50, 22, "")
        ' The closing message is answered as soon as it shows.
        Dim Risposta As New Timer With {.Interval = 200, .Enabled = True}
        ' The message box is modal, so PerformClick does not return until it closes. The timer
        ' keeps ticking inside the modal loop and closes the form titled "Controllo:".
        AddHandler Risposta.Tick, Sub() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Text = "Controllo:")?.Close()
        Fattura.TabPageAnn.Selected = True
        Fattura.cmdRettifica.PerformClick()
        Risposta.Dispose()

        ' The correction becomes a new communication 3 of the same type, with RETTIFICA 1 and the
        ' original Id Invio.
        Assert.Equal("DTE|1|900", Valore("SELECT TIPO || '|' || RETTIFICA || '|' || IDINVIOSINGOLO FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=3"))
        Assert.Equal("1|IT01234567897_DF_00001.xml|1", Valore("SELECT IDTESTATA || '|' || Rettifica_IdFile || '|' || Rettifica_Posizione FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=3"))
        ' All three lines are copied, including the negative one: -50 × 22 / 100 = -11.
        Assert.Equal("3|-11.0", Valore("SELECT COUNT(*) || '|' || min(Imposta) FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=3"))
        Modello.CaricaComunicazioni()
        Assert.Equal(3, Modello.cmbComunicazione.Items.Count)
    End Sub
End Class
