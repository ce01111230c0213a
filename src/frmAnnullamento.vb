Imports System.IO
Imports ADODB

''' <summary>
''' Cancels a submission, or one XML of it: sends a DatiFattura file whose ANN block names the
''' cancelled file's id and records it in FILECREATI as a submission of its own.
''' </summary>
Public Class frmAnnullamento

    Private mProgressivoInvioZip As Long
    Private mProgressivoInvio As Long
    Private mIdComunicazione As Long

    ''' <summary>
    ''' Shows the submission to cancel. A top row gives its zip's progressive as PROGRESSIVOINVIOZIP and
    ''' PROGRESSIVOINVIO 0, an XML row its own progressive as PROGRESSIVOINVIO and PROGRESSIVOINVIOZIP 0.
    ''' </summary>
    Public Sub RichiamaModelli(ByVal NOMEFILEXML As String, ByVal PROGRESSIVOINVIO As Long, ByVal PROGRESSIVOINVIOZIP As Long, ByVal IDINVIO As String,
                               ByVal DATAORARICEZIONE As Date, ByVal CODICEAZIENDA As String, ByVal DICHIARANTE As String, ByVal DATAINVIO As String,
                               ByVal DENOMINAZIONE As String, ByVal IDCOMUNICAZIONE As Long)
        mProgressivoInvioZip = PROGRESSIVOINVIOZIP
        mProgressivoInvio = PROGRESSIVOINVIO
        mIdComunicazione = IDCOMUNICAZIONE
        txtNomeFile.Text = NOMEFILEXML
        txtIdInvio.Text = IDINVIO
        txtDataOraRicezione.Text = DATAORARICEZIONE
        txtCodiceAz.Text = CODICEAZIENDA
        txtDichiarante.Text = DICHIARANTE
        txtDataInvio.Text = DATAINVIO
        txtDenominazione.Text = DENOMINAZIONE
    End Sub

    Private Sub cmdInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInvia.Click
        If MsgBox("Inviare l'annullamento del file " & txtNomeFile.Text & " (identificativo SdI " & txtIdInvio.Text & ")?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Annullamento invio") <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        Dim Esito As String = InviaAnnullamento()
        ' After an error reported through GestioneERRORE the form stays open.
        If Esito = "" Then Exit Sub
        MsgBox(Esito, MsgBoxStyle.Information, "Annullamento invio")
        Me.Close()
    End Sub

    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the cancellation file under PathAllegati, sends it and adds its FILECREATI row.
    ''' Returns the outcome to show, or "" when the error went through GestioneERRORE: then no row
    ''' is added.
    ''' </summary>
    Friend Function InviaAnnullamento() As String
        Try
            Dim Trasmittente As String = lblCF.Text
            Dim Progressivo As Long = 1
            Dim Cmd As New ADODB.Command With {.ActiveConnection = Base, .CommandText = "SELECT MAX(PROGRESSIVOINVIO) FROM FILECREATI WHERE IDCODICE=?"}
            Cmd.Parameters.Append(Cmd.CreateParameter("IDCODICE", Value:=Trasmittente))
            Dim RS As New ADODB.Recordset
            RS.Open(Cmd, Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Not IsDBNull(RS(0).Value) Then Progressivo = RS(0).Value + 1
            RS.Close()

            Dim NomeFile As String = "IT" & Trasmittente & "_DF_" & Format(Progressivo, "00000") & ".xml"
            Dim PathFile As String = PathAllegati & "\" & NomeFile
            Dim Documento As XDocument = <?xml version="1.0" encoding="UTF-8"?>
                                         <ns2:DatiFattura versione="DAT20" xmlns:ns2="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0">
                                             <DatiFatturaHeader>
                                                 <ProgressivoInvio><%= Progressivo %></ProgressivoInvio>
                                                 <Dichiarante>
                                                     <CodiceFiscale><%= txtDichiarante.Text %></CodiceFiscale>
                                                 </Dichiarante>
                                             </DatiFatturaHeader>
                                             <ANN>
                                                 <IdFile><%= txtIdInvio.Text %></IdFile>
                                             </ANN>
                                         </ns2:DatiFattura>
            Documento.Save(PathFile)

            Dim Risposta As RispostaRiceviFile = SenzaContesto(Function() ApriServizioSdI(AmbienteDITest).RiceviFile(NomeFile, File.ReadAllBytes(PathFile)))

            RS = New ADODB.Recordset
            RS.Open("SELECT * FROM FILECREATI WHERE 1=0", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            RS.AddNew()
            RS.Fields("IDMODELLO").Value = mIdComunicazione
            RS.Fields("TIPO").Value = "ANNULLAMENTO"
            RS.Fields("ANNULLAMENTO").Value = True
            RS.Fields("IDCODICE").Value = Trasmittente
            RS.Fields("CODICEAZ").Value = txtCodiceAz.Text
            RS.Fields("Dichiarante_CodiceFiscale").Value = txtDichiarante.Text
            RS.Fields("DENOMINAZIONE").Value = txtDenominazione.Text
            RS.Fields("DataCreazione").Value = Now()
            RS.Fields("NOMEFILEXML").Value = NomeFile
            RS.Fields("NOMEFILEFIRMATO").Value = NomeFile
            RS.Fields("PROGRESSIVOINVIO").Value = Progressivo
            ' CompilaStato finds the cancelled file by these two: the zip's progressive for a whole
            ' submission, the XML's progressive for a single file.
            RS.Fields("PROGRESSIVOINVIOZIPANNULLATO").Value = mProgressivoInvioZip
            RS.Fields("PROGRESSIVOINVIOANNULLATO").Value = mProgressivoInvio
            If Len(Risposta.Errore) = 0 Then
                RS.Fields("IDINVIO").Value = Risposta.IdentificativoSdI
                RS.Fields("DATAORARICEZIONEINVIO").Value = Risposta.DataOraRicezione
                InviaAnnullamento = "Annullamento inviato: file " & NomeFile & ", identificativo SdI " & Risposta.IdentificativoSdI & "."
            Else
                RS.Fields("ERROREINVIO").Value = Risposta.Errore
                InviaAnnullamento = "Annullamento non accettato dal sistema di interscambio: file " & NomeFile & ", errore " & Risposta.Errore & "."
            End If
            RS.Update()
            RS.Close()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, Me.Text & " - InviaAnnullamento", False)
            Return ""
        End Try
    End Function
End Class
