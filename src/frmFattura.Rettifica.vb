' Records a correction of an invoice as a new communication. It checks the send id and the form
' data, saves the form, adds a row to frmModello, then takes a new id from TrovaIDContatore. Under
' that id it copies the current FRONTESPIZIO row as a RETTIFICA row, writes one header row to the
' sales or purchase TESTATA table and writes body rows to the matching CORPO table. The form's CF_
' fields, document fields and the eleven-slot amount arrays supply every value written, and the
' single new id links the inserted rows.
Imports ADODB

Partial Public Class frmFattura
    Inherits System.Windows.Forms.Form


    Private Sub cmdRettifica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRettifica.Click
        Try
            ' A blank or spaces-only id stops the handler. The focus call has its own Try so that
            ' a failed focus cannot skip the Exit Sub.
            If Len(Trim(txtIDInvio.Text)) = 0 Then
                MsgBox("Inserire l'id dell'invio", MsgBoxStyle.Information, "Controllo:")
                Try
                    txtIDInvio.Focus()
                Catch ex As Exception

                End Try
                Exit Sub
            End If
            ' Failed validation stops the handler before Salva or any insert runs.
            If ControllaDati() = False Then Exit Sub

            Salva()

            frmModello.AggiungiRiga(Modifica, Vendite, Acquisti, True)

            Dim RS1 As New ADODB.Recordset, RS2 As New ADODB.Recordset
            ' Every row inserted below takes this value as IDCOMUNICAZIONE, which ties the
            ' frontespizio, testata and corpo rows together.
            Dim RiferimentoRettifica As Long = TrovaIDContatore()
            Dim TIPO_DOC As String = "DTE"
            Dim k As Short = 1
            If Acquisti = True Then TIPO_DOC = "DTR"
            ' RS2 is the read-only source row of the current communication. RS1 is opened with
            ' optimistic locking only so that AddNew can insert into the same table.
            RS2.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='" & TIPO_DOC & "'", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            RS1.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & RiferimentoRettifica & " AND TIPO='" & "RETTIFICA" & "'", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' With no source row, no frontespizio row is added, but the testata and corpo rows
            ' below are still written.
            If RS2.EOF = False Then

                RS1.AddNew()
                ' Copying by column position works because both recordsets are SELECT * on the
                ' same table and so have the same column order.
                For i As Integer = 0 To RS2.Fields.Count - 1
                    RS1(i).Value = RS2(i).Value
                Next
                ' These assignments overwrite the copied values: new id, not sent, not an
                ' annulment, marked as a correction, errors reset and the id typed by the user.
                RS1.Fields("DataCreazione").Value = Now()
                RS1.Fields("IDCOMUNICAZIONE").Value = RiferimentoRettifica
                RS1.Fields("INVIATO").Value = False
                RS1.Fields("ANNULLAMENTO").Value = False
                RS1.Fields("RETTIFICA").Value = True
                RS1.Fields("errori").Value = 0
                RS1.Fields("IDINVIOSINGOLO").Value = txtIDInvio.Text
                RS1.Update()
            End If
            RS2.Close()
            RS2 = Nothing
            RS1.Close()
            RS1 = Nothing

            RS1 = New ADODB.Recordset()
            If TIPO_DOC = "DTE" Then
                RS1.Open("SELECT * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & RiferimentoRettifica & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            Else
                RS1.Open("SELECT * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & RiferimentoRettifica & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            End If

            RS1.AddNew()

            RS1.Fields("IDCOMUNICAZIONE").Value = RiferimentoRettifica
            RS1.Fields("CodiceAZ").Value = CodiceAz
            ' The header is always number 1, and each body row below points back to it through
            ' IDTESTATA 1.
            RS1.Fields("IDTESTATA").Value = 1
            RS1.Fields("CF_IdFiscaleIVA_IdPaese").Value = Trim(CF_IdFiscaleIVA_IdPaese)
            RS1.Fields("CF_IdFiscaleIVA_IdCodice").Value = Trim(CF_IdFiscaleIVA_IdCodice)
            RS1.Fields("CF_CodiceFiscale").Value = Trim(CF_CodiceFiscale)
            RS1.Fields("CF_Denominazione").Value = Trim(CF_Denominazione)
            RS1.Fields("CF_Nome").Value = Trim(CF_Nome)
            RS1.Fields("CF_Cognome").Value = Trim(CF_Cognome)
            RS1.Fields("CF_Sede_Indirizzo").Value = Trim(CF_Sede_Indirizzo)
            RS1.Fields("CF_Sede_NumeroCivico").Value = Trim(CF_Sede_NumeroCivico)
            RS1.Fields("CF_Sede_CAP").Value = Trim(CF_Sede_CAP)
            RS1.Fields("CF_Sede_Comune").Value = Trim(CF_Sede_Comune)
            RS1.Fields("CF_Sede_Provincia").Value = Trim(CF_Sede_Provincia)
            RS1.Fields("CF_Sede_Nazione").Value = Trim(CF_Sede_Nazione)
            RS1.Fields("CF_StabileOrganizzazione_Indirizzo").Value = Trim(CF_StabileOrganizzazione_Indirizzo)
            RS1.Fields("CF_StabileOrganizzazione_NumeroCivico").Value = Trim(CF_StabileOrganizzazione_NumeroCivico)
            RS1.Fields("CF_StabileOrganizzazione_CAP").Value = Trim(CF_StabileOrganizzazione_CAP)
            RS1.Fields("CF_StabileOrganizzazione_Comune").Value = Trim(CF_StabileOrganizzazione_Comune)
            RS1.Fields("CF_StabileOrganizzazione_Provincia").Value = Trim(CF_StabileOrganizzazione_Provincia)
            RS1.Fields("CF_StabileOrganizzazione_Nazione").Value = Trim(CF_StabileOrganizzazione_Nazione)
            RS1.Fields("CF_RappresentanteFiscale_IdPaese").Value = Trim(CF_RappresentanteFiscale_IdPaese)
            RS1.Fields("CF_RappresentanteFiscale_IdCodice").Value = Trim(CF_RappresentanteFiscale_IdCodice)
            RS1.Fields("CF_RappresentanteFiscale_Denominazione").Value = Trim(CF_RappresentanteFiscale_Denominazione)
            RS1.Fields("CF_RappresentanteFiscale_Nome").Value = Trim(CF_RappresentanteFiscale_Nome)
            RS1.Fields("CF_RappresentanteFiscale_Cognome").Value = Trim(CF_RappresentanteFiscale_Cognome)


            RS1.Fields("TipoDocumento").Value = TipoDocumento
            RS1.Fields("Data").Value = Data
            RS1.Fields("Numero").Value = Numero
            ' DataRegistrazione is set only for purchases (DTR). Sales headers leave it
            ' unassigned.
            If TIPO_DOC = "DTR" Then RS1.Fields("DataRegistrazione").Value = DataRegistrazione
            RS1.Fields("Rettifica_IdFile").Value = Rettifica_IdFile
            RS1.Fields("Rettifica_Posizione").Value = Rettifica_Posizione
            RS1.Fields("errori").Value = basModulo.ERRORI
            RS1.Update()
            RS1.Close()
            RS1 = Nothing
            RS1 = New ADODB.Recordset()
            If TIPO_DOC = "DTE" Then
                RS1.Open("SELECT * FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=" & RiferimentoRettifica & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            Else
                RS1.Open("SELECT * FROM ACQUISTI_CORPO WHERE IDCOMUNICAZIONE=" & RiferimentoRettifica & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            End If
            ' Slots 0 to 10 give eleven candidate body rows. k numbers only the rows actually
            ' written, so if only slots 0 and 4 hold values, they get IDCORPO 1 and 2.
            For i As Integer = 0 To 10
                ' Only an all-zero slot is skipped; a negative amount or tax, as in a credit
                ' adjustment, is written too.
                If ImponibileImporto(i) <> 0 Or Imposta(i) <> 0 Or Aliquota(i) <> 0 Then
                    RS1.AddNew()

                    RS1.Fields("IDCOMUNICAZIONE").Value = RiferimentoRettifica
                    RS1.Fields("IDTESTATA").Value = 1
                    RS1.Fields("IDCORPO").Value = k
                    RS1.Fields("CodiceAZ").Value = CodiceAz
                    RS1.Fields("ImponibileImporto").Value = ImponibileImporto(i)
                    RS1.Fields("Imposta").Value = Imposta(i)
                    RS1.Fields("Aliquota").Value = Aliquota(i)
                    ' Only the first two characters of Natura are stored, and below only the first
                    ' character of EsigibilitaIVA.
                    RS1.Fields("Natura").Value = Mid(Natura(i), 1, 2)
                    RS1.Fields("Detraibile").Value = Detraibile(i)
                    RS1.Fields("Deducibile").Value = Deducibile(i)
                    RS1.Fields("esigibilitaiva").Value = Mid(EsigibilitaIVA(i), 1, 1)
                    k += 1
                End If
            Next
            ' In ADO, each AddNew inside the loop saves the previous pending row, so this one
            ' Update commits the last row added.
            RS1.Update()
            RS1.Close()

            ' After the message, the form is closed and disposed, so a further correction starts
            ' from a new form.
            MsgBox("Fattura rettificata, accedere al programma di creazione file xml per generare la comunicazione oppure procedere con una nuova rettifica.", MsgBoxStyle.Information, "Controllo:")
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            ' Any exception, including ADO errors, is passed to GestioneERRORE. Rows already
            ' updated before the failure stay in the database.
            GestioneERRORE(0, ex.Message, "cmdRettifica_Click", False)
        End Try
    End Sub

End Class
