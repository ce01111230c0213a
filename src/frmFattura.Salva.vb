' Gathers the invoice form's data for saving, keeps the company-name and personal-name boxes
' exclusive for both the counterparty and the tax representative, and fills blank counterparty
' boxes from earlier records. Salva copies the counterparty, document and grid VAT-summary values
' into shared basModulo fields. CaricaAnagrafica runs when either identifier box loses focus and
' fills only empty boxes from the latest purchase or sales header with the same identifier.
' Entering a correction position fetches the XML file name of the current filing. All queries go
' through the shared basModulo.Base connection.
Imports ADODB
Imports Janus.Windows.GridEX

Partial Public Class frmFattura
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Moves the form's state into basModulo fields without checking any of it; the only database
    ''' write here is the send-ID update in the correction case at the end.
    ''' </summary>
    Private Sub Salva()


        ' Text is copied as typed, so an empty box stores an empty string and replaces whatever an
        ' earlier save left in that field.
        basModulo.CF_IdFiscaleIVA_IdPaese = txtCF_IdFiscaleIVA_IdPaese.Text
        basModulo.CF_IdFiscaleIVA_IdCodice = txtCF_IdFiscaleIVA_IdCodice.Text
        basModulo.CF_CodiceFiscale = txtCF_CodiceFiscale.Text
        basModulo.CF_Denominazione = txtCF_Denominazione.Text
        basModulo.CF_Nome = txtCF_Nome.Text
        basModulo.CF_Cognome = txtCF_Cognome.Text

        basModulo.CF_Sede_Indirizzo = txtCF_Sede_Indirizzo.Text
        basModulo.CF_Sede_NumeroCivico = txtCF_Sede_NumeroCivico.Text
        basModulo.CF_Sede_CAP = txtCF_Sede_CAP.Text
        basModulo.CF_Sede_Comune = txtCF_Sede_Comune.Text
        basModulo.CF_Sede_Provincia = txtCF_Sede_Provincia.Text
        basModulo.CF_Sede_Nazione = txtCF_Sede_Nazione.Text

        basModulo.CF_StabileOrganizzazione_Indirizzo = txtCF_StabileOrganizzazione_Indirizzo.Text
        basModulo.CF_StabileOrganizzazione_NumeroCivico = txtCF_StabileOrganizzazione_NumeroCivico.Text
        basModulo.CF_StabileOrganizzazione_CAP = txtCF_StabileOrganizzazione_CAP.Text
        basModulo.CF_StabileOrganizzazione_Comune = txtCF_StabileOrganizzazione_Comune.Text
        basModulo.CF_StabileOrganizzazione_Provincia = txtCF_StabileOrganizzazione_Provincia.Text
        basModulo.CF_StabileOrganizzazione_Nazione = txtCF_StabileOrganizzazione_Nazione.Text

        basModulo.CF_RappresentanteFiscale_IdPaese = txtCF_RappresentanteFiscale_IdPaese.Text
        basModulo.CF_RappresentanteFiscale_IdCodice = txtCF_RappresentanteFiscale_IdCodice.Text
        basModulo.CF_RappresentanteFiscale_Denominazione = txtCF_RappresentanteFiscale_Denominazione.Text
        basModulo.CF_RappresentanteFiscale_Nome = txtCF_RappresentanteFiscale_Nome.Text
        basModulo.CF_RappresentanteFiscale_Cognome = txtCF_RappresentanteFiscale_Cognome.Text


        ' SelectedValue is copied unconverted; with no item selected it is Nothing.
        basModulo.TipoDocumento = cmbTipoDocumento.SelectedValue
        basModulo.Data = dtpData.Value

        ' Sales take the registration date from the moment of saving, time of day included, while
        ' purchases use the date picked in dtpDataReg.
        If Vendite Then
            basModulo.DataRegistrazione = Now()
        Else
            basModulo.DataRegistrazione = dtpDataReg.Value
        End If

        basModulo.Numero = txtNumero.Text


        basModulo.Rettifica_IdFile = txtRettifica_IdFile.Text
        basModulo.Rettifica_Posizione = txtRettifica_Posizione.Value

        '******* ERRORE
        basModulo.ERRORI = Cerrori
        Dim Iriga As Integer = 0

        '****** CANCELLO ARRAY
        For Iriga = 0 To 10
            ' Slots 0 through 10, eleven in all, are cleared first so that lines from an earlier
            ' save do not survive when the grid now holds fewer rows; numeric slots get Nothing
            ' and text slots an empty string.
            basModulo.ImponibileImporto(Iriga) = Nothing
            basModulo.Imposta(Iriga) = Nothing
            basModulo.Aliquota(Iriga) = Nothing
            basModulo.Natura(Iriga) = ""
            basModulo.Detraibile(Iriga) = Nothing
            basModulo.Deducibile(Iriga) = Nothing
            basModulo.EsigibilitaIVA(Iriga) = ""
        Next

        Dim Riga As Janus.Windows.GridEX.GridEXRow
        ' Rows are copied by grid position, and only indices 0 to 9 are taken; with 12 rows, rows
        ' 0-9 are copied, rows 10 and 11 are skipped and slot 10 keeps its cleared value. Rows
        ' that are not data records, such as group rows, also leave their slot cleared.
        For Iriga = 0 To rptcListaCormpo.RowCount - 1
            Riga = rptcListaCormpo.GetRow(Iriga)
            If Iriga < 10 Then
                If Not Riga Is Nothing Then
                    If Riga.RowType = RowType.Record Then
                        ' CDec, CBool and CStr throw on a DBNull or unconvertible cell, and there
                        ' is no handler here, so one bad cell ends Salva with the slots filled
                        ' only up to that row.
                        basModulo.ImponibileImporto(Iriga) = CDec(Riga.Cells("ImponibileImporto").Value)
                        basModulo.Imposta(Iriga) = CDec(Riga.Cells("Imposta").Value)
                        basModulo.Aliquota(Iriga) = CDec(Riga.Cells("Aliquota").Value)
                        ' Natura keeps only its first two characters and EsigibilitaIVA only its
                        ' first one; a cell reading "ABCD" is stored as "AB" and "A" respectively.
                        basModulo.Natura(Iriga) = Strings.Left(CStr(Riga.Cells("Natura").Value), 2)
                        basModulo.Detraibile(Iriga) = CDec(Riga.Cells("Detraibile").Value)
                        basModulo.Deducibile(Iriga) = CBool(Riga.Cells("Deducibile").Value)
                        basModulo.EsigibilitaIVA(Iriga) = Strings.Left(CStr(Riga.Cells("EsigibilitaIVA").Value), 1)
                    End If
                End If
            End If
        Next

        ' With Rettifica set, the typed send ID is written to the FRONTESPIZIO row of the current
        ' filing; doubling single quotes keeps a value such as O'Neil inside the SQL string
        ' literal.
        If Rettifica Then
            basModulo.Base.Execute("UPDATE FRONTESPIZIO SET IDINVIOSINGOLO='" & Replace(txtIDInvio.Text, "'", "''") & "' WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE)
            ' The shared connection is closed and reopened right after the update, so the next
            ' user of basModulo.Base gets a newly opened connection.
            basModulo.Base.Close()
            basModulo.Base.Open()
        End If

    End Sub

    
    ''' <summary>
    ''' The question defaults to No, and answering No leaves the form open with its edits intact;
    ''' Yes closes and disposes the form without calling Salva.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        If MsgBox("Annullare le modifiche in corso?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Annulla") = MsgBoxResult.No Then
            Exit Sub
        End If
        Close()
        Dispose()

    End Sub

    ''' <summary>
    ''' A company name and a personal name cannot be filled together: any text here clears and locks
    ''' Nome and Cognome, and emptying the box unlocks them again.
    ''' </summary>
    Private Sub txtCF_Denominazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCF_Denominazione.TextChanged

        txtCF_Nome.Enabled = True
        txtCF_Cognome.Enabled = True


        If Len(txtCF_Denominazione.Text) > 0 Then
            txtCF_Nome.Text = ""
            txtCF_Cognome.Text = ""

            txtCF_Nome.Enabled = False
            txtCF_Cognome.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Handles both name boxes, so Denominazione is unlocked first and locked again if either box
    ''' has text; it stays locked until both are empty. Clearing Denominazione fires its own
    ''' handler, which sees an empty box and leaves the name boxes enabled.
    ''' </summary>
    Private Sub txtCF_Nome_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCF_Cognome.TextChanged, txtCF_Nome.TextChanged
        txtCF_Denominazione.Enabled = True


        If Len(txtCF_Nome.Text) > 0 Then
            txtCF_Denominazione.Text = ""

            txtCF_Denominazione.Enabled = False
        End If
        If Len(txtCF_Cognome.Text) > 0 Then
            txtCF_Denominazione.Text = ""

            txtCF_Denominazione.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Same exclusion as for the counterparty, applied to the tax representative's company name
    ''' against its first and last name.
    ''' </summary>
    Private Sub txtCF_RappresentanteFiscale_Denominazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCF_RappresentanteFiscale_Denominazione.TextChanged

        txtCF_RappresentanteFiscale_Nome.Enabled = True
        txtCF_RappresentanteFiscale_Cognome.Enabled = True


        If Len(txtCF_RappresentanteFiscale_Denominazione.Text) > 0 Then
            txtCF_RappresentanteFiscale_Nome.Text = ""
            txtCF_RappresentanteFiscale_Cognome.Text = ""

            txtCF_RappresentanteFiscale_Nome.Enabled = False
            txtCF_RappresentanteFiscale_Cognome.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Mirrors the counterparty rule: the representative's company name stays locked while either
    ''' name box has text.
    ''' </summary>
    Private Sub txtCF_RappresentanteFiscale_Nome_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCF_RappresentanteFiscale_Cognome.TextChanged, txtCF_RappresentanteFiscale_Nome.TextChanged
        txtCF_RappresentanteFiscale_Denominazione.Enabled = True


        If Len(txtCF_RappresentanteFiscale_Nome.Text) > 0 Then
            txtCF_RappresentanteFiscale_Denominazione.Text = ""

            txtCF_RappresentanteFiscale_Denominazione.Enabled = False
        End If
        If Len(txtCF_RappresentanteFiscale_Cognome.Text) > 0 Then
            txtCF_RappresentanteFiscale_Denominazione.Text = ""

            txtCF_RappresentanteFiscale_Denominazione.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' LostFocus fires whenever the box is left, even unchanged, so the lookup runs again each
    ''' time.
    ''' </summary>
    Private Sub txtCF_CodiceFiscale_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCF_CodiceFiscale.LostFocus
        CaricaAnagrafica()
    End Sub
    Private Sub txtCF_IdFiscaleIVA_IdCodice_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCF_IdFiscaleIVA_IdCodice.LostFocus
        CaricaAnagrafica()
    End Sub

    ''' <summary>
    ''' Only empty boxes are filled, so anything the user already typed is kept; while Modifica is
    ''' set the lookup is skipped entirely.
    ''' </summary>
    Private Sub CaricaAnagrafica()


        Try
            If Modifica Then Exit Sub

            Dim NomeTabella As String = "ACQUISTI_TESTATA"
            Dim rec As New ADODB.Recordset

            ' Any state other than Acquisti reads the sales headers.
            If Not Acquisti Then
                NomeTabella = "VENDITE_TESTATA"
            End If

            If Len(txtCF_IdFiscaleIVA_IdCodice.Text) > 0 Then
                ' Match on the VAT code first and fall back to the fiscal code. Ordering by
                ' IDCOMUNICAZIONE then IDTESTATA descending takes the most recent filing.
                rec.Open("SELECT TOP 1 * From " & NomeTabella & " WHERE CF_IdFiscaleIVA_IdCodice='" & Replace(txtCF_IdFiscaleIVA_IdCodice.Text, "'", "''") & "' ORDER BY IDCOMUNICAZIONE DESC, IDTESTATA DESC", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            ElseIf Len(txtCF_CodiceFiscale.Text) > 0 Then
                rec.Open("SELECT TOP 1 *  From " & NomeTabella & " WHERE CF_CodiceFiscale='" & Replace(txtCF_CodiceFiscale.Text, "'", "''") & "' ORDER BY IDCOMUNICAZIONE DESC, IDTESTATA DESC", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            Else
                ' With neither identifier typed there is nothing to match on, so no query runs.
                Exit Sub
            End If

            ' A box is filled only if it is still empty and the stored column is not NULL; with a
            ' typed VAT code and a blank fiscal code, the fiscal code comes from the record. Each
            ' assignment fires the TextChanged handlers above, so the name exclusion is applied
            ' step by step in this order.
            If rec.EOF = False Then
                If Len(txtCF_CodiceFiscale.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_CodiceFiscale").Value) Then txtCF_CodiceFiscale.Text = rec.Fields("CF_CodiceFiscale").Value
                If Len(txtCF_IdFiscaleIVA_IdCodice.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_IdFiscaleIVA_IdCodice").Value) Then txtCF_IdFiscaleIVA_IdCodice.Text = rec.Fields("CF_IdFiscaleIVA_IdCodice").Value

                If Len(txtCF_Denominazione.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_Denominazione").Value) Then txtCF_Denominazione.Text = rec.Fields("CF_Denominazione").Value
                If Len(txtCF_Nome.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_NOME").Value) Then txtCF_Nome.Text = rec.Fields("CF_NOME").Value
                If Len(txtCF_Cognome.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_Cognome").Value) Then txtCF_Cognome.Text = rec.Fields("CF_Cognome").Value

                If Len(txtCF_Sede_Indirizzo.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_Sede_Indirizzo").Value) Then txtCF_Sede_Indirizzo.Text = rec.Fields("CF_Sede_Indirizzo").Value
                If Len(txtCF_Sede_NumeroCivico.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_Sede_NumeroCivico").Value) Then txtCF_Sede_NumeroCivico.Text = rec.Fields("CF_Sede_NumeroCivico").Value
                If Len(txtCF_Sede_CAP.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_Sede_CAP").Value) Then txtCF_Sede_CAP.Text = rec.Fields("CF_Sede_CAP").Value
                If Len(txtCF_Sede_Comune.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_Sede_COMUNE").Value) Then txtCF_Sede_Comune.Text = rec.Fields("CF_Sede_COMUNE").Value
                If Len(txtCF_Sede_Provincia.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_Sede_PROVINCIA").Value) Then txtCF_Sede_Provincia.Text = rec.Fields("CF_Sede_PROVINCIA").Value
                If Len(txtCF_Sede_Nazione.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_Sede_Nazione").Value) Then txtCF_Sede_Nazione.Text = rec.Fields("CF_Sede_Nazione").Value

                If Len(txtCF_StabileOrganizzazione_Indirizzo.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_StabileOrganizzazione_Indirizzo").Value) Then txtCF_StabileOrganizzazione_Indirizzo.Text = rec.Fields("CF_StabileOrganizzazione_Indirizzo").Value
                If Len(txtCF_StabileOrganizzazione_NumeroCivico.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_StabileOrganizzazione_NumeroCivico").Value) Then txtCF_StabileOrganizzazione_NumeroCivico.Text = rec.Fields("CF_StabileOrganizzazione_NumeroCivico").Value
                If Len(txtCF_StabileOrganizzazione_CAP.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_StabileOrganizzazione_CAP").Value) Then txtCF_StabileOrganizzazione_CAP.Text = rec.Fields("CF_StabileOrganizzazione_CAP").Value
                If Len(txtCF_StabileOrganizzazione_Comune.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_StabileOrganizzazione_COMUNE").Value) Then txtCF_StabileOrganizzazione_Comune.Text = rec.Fields("CF_StabileOrganizzazione_COMUNE").Value
                If Len(txtCF_StabileOrganizzazione_Provincia.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_StabileOrganizzazione_PROVINCIA").Value) Then txtCF_StabileOrganizzazione_Provincia.Text = rec.Fields("CF_StabileOrganizzazione_PROVINCIA").Value
                If Len(txtCF_StabileOrganizzazione_Nazione.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_StabileOrganizzazione_Nazione").Value) Then txtCF_StabileOrganizzazione_Nazione.Text = rec.Fields("CF_StabileOrganizzazione_Nazione").Value

                If Len(txtCF_RappresentanteFiscale_IdPaese.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_RappresentanteFiscale_IdPaese").Value) Then txtCF_RappresentanteFiscale_IdPaese.Text = rec.Fields("CF_RappresentanteFiscale_IdPaese").Value
                If Len(txtCF_RappresentanteFiscale_IdCodice.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_RappresentanteFiscale_IdCodice").Value) Then txtCF_RappresentanteFiscale_IdCodice.Text = rec.Fields("CF_RappresentanteFiscale_IdCodice").Value
                If Len(txtCF_RappresentanteFiscale_Denominazione.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_RappresentanteFiscale_Denominazione").Value) Then txtCF_RappresentanteFiscale_Denominazione.Text = rec.Fields("CF_RappresentanteFiscale_Denominazione").Value
                If Len(txtCF_RappresentanteFiscale_Nome.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_RappresentanteFiscale_Nome").Value) Then txtCF_RappresentanteFiscale_Nome.Text = rec.Fields("CF_RappresentanteFiscale_Nome").Value
                If Len(txtCF_RappresentanteFiscale_Cognome.Text) = 0 Then If Not IsDBNull(rec.Fields("CF_RappresentanteFiscale_Cognome").Value) Then txtCF_RappresentanteFiscale_Cognome.Text = rec.Fields("CF_RappresentanteFiscale_Cognome").Value

            End If
            rec.Close()
            rec = Nothing

        Catch ex As Exception
            ' Any failure, including a missing column, is reported through GestioneERRORE under
            ' this routine's name, and the boxes filled before the failure keep their new values.
            GestioneERRORE(0, ex.Message, "CaricaAnagrafica", False)
        End Try

    End Sub

    Private Sub txtCF_IdFiscaleIVA_IdCodice_TextChanged(sender As Object, e As EventArgs) Handles txtCF_IdFiscaleIVA_IdCodice.TextChanged
    End Sub

    ''' <summary>
    ''' A nonzero position shows the TabPageAnn tab and looks up the generated file of the current
    ''' filing, using type DTE for sales and DTR for purchases. The tab is not hidden again when the
    ''' position is cleared.
    ''' </summary>
    Private Sub txtRettifica_Posizione_TextChanged(sender As Object, e As EventArgs) Handles txtRettifica_Posizione.TextChanged
        Try
            Dim sTipo As String = " AND TIPO='DTR' "
            If Vendite Then
                sTipo = " AND TIPO='DTE' "
            End If
            If Len(txtRettifica_Posizione.Text) > 0 Then
                ' The check compares text, so only a literal "0" counts as zero; "00" still runs
                ' the lookup.
                If txtRettifica_Posizione.Text <> "0" Then
                    TabPageAnn.TabVisible = True
                    Dim rec As New ADODB.Recordset
                    rec.Open("SELECT * FROM FILECREATI WHERE IDMODELLO=" & IDCOMUNICAZIONE & sTipo, basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                    ' Only the first matching row is read, and an existing txtRettifica_IdFile
                    ' value is kept when NOMEFILEXML is NULL or empty.
                    If rec.EOF = False Then
                        If Not IsDBNull(rec.Fields("NOMEFILEXML").Value) Then
                            If Len(rec.Fields("NOMEFILEXML").Value) > 0 Then
                                txtRettifica_IdFile.Text = rec.Fields("NOMEFILEXML").Value
                            End If
                        End If
                    End If
                    rec.Close()
                    rec = Nothing
                End If
            End If
        Catch ex As Exception
            ' Errors are reported under this handler's name, and the text change itself stands.
            GestioneERRORE(0, ex.Message, "txtRettifica_Posizione_TextChanged", False)
        End Try
    End Sub
End Class
