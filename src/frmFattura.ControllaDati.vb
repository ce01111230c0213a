' Validates and saves the invoice form (frmFattura) before it is handed back to frmModello. It
' also adds blank rows to the invoice lines grid, rptcListaCormpo. The OK handler calls
' ControllaDati first; only if it returns True does it save, notify frmModello, then close and
' dispose the form. ControllaDati checks the form in a fixed order: counterparty identity,
' document type, the dates against the period in lblPeriodo, then each grid row, then the
' countries through VerificaStaroEstero. It stops at the first blocking failure, shows a message,
' switches to the tab that holds the field and focuses it. Warnings the user chooses to accept
' instead set the shared Cerrori flag.
Partial Public Class frmFattura
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Appends a grid row whose amount, tax, deductible and deductibility cells are pre-filled.
    ''' These defaults already pass the row checks in ControllaDati for tax, rate coherence and
    ''' detraibile/deducibile. It then makes the new last row current and selected on the first
    ''' column, so typing starts there. Both Try blocks discard any exception, so a failure to move
    ''' the focus does not undo the row that was added.
    ''' </summary>
    Public Sub InserisciRigoVuoto()
        Try
            Dim rGX As Janus.Windows.GridEX.GridEXRow
            rGX = rptcListaCormpo.AddItem()
            rGX.BeginEdit()
            rGX.Cells("ImponibileImporto").Value = 0
            rGX.Cells("Imposta").Value = 0
            rGX.Cells("Natura").Value = ""
            rGX.Cells("Detraibile").Value = 0
            rGX.Cells("Deducibile").Value = False
            rGX.EndEdit()
            Try
                rptcListaCormpo.CurrentColumn = rptcListaCormpo.RootTable.Columns(0)
                rptcListaCormpo.Row = rptcListaCormpo.RowCount - 1
                rptcListaCormpo.SelectedItems.Clear()
                rptcListaCormpo.SelectedItems.Add(rGX.Position)
                rptcListaCormpo.Focus()
                rptcListaCormpo.Select()
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmdInserisciNuovoRigo_Click(sender As Object, e As EventArgs)

        ' The only work here is delegating to InserisciRigoVuoto, so a blank row added from this
        ' button matches one added from any other caller.
        InserisciRigoVuoto()

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' If validation fails, nothing is saved and the form stays open, with focus on the field
        ' that ControllaDati selected.
        If ControllaDati() = True Then
            Salva()
            ' Called only after Salva, so frmModello receives the row once the data has been
            ' saved, along with this form's Modifica, Vendite and Acquisti flags.
            frmModello.AggiungiRiga(Modifica, Vendite, Acquisti, True)
            Close()
            Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when every check passes or when the user accepts each warning. Any message
    ''' answered No, or any hard failure, returns False after focusing the offending control. The
    ''' result of the last VerificaStaroEstero call becomes the return value.
    ''' </summary>
    Private Function ControllaDati() As Boolean

        Dim Indice As Integer
        Dim ArrayRighi() As Janus.Windows.GridEX.GridEXRow
        Dim RigoF As Janus.Windows.GridEX.GridEXRow
        ' Rows are read once, before the checks, so the row loop below works on this snapshot of
        ' the grid.
        ArrayRighi = rptcListaCormpo.GetRows
        ControllaDati = True
        ' From here on, runtime errors jump to Gesterrore instead of leaving the function.
        On Error GoTo Gesterrore
        ControllaDati = True
        ' Cleared on each run, so it reflects only the warnings the user overrode during this
        ' validation.
        Cerrori = False
        '************************START CONTROLLI*************************************************************

        ' Anagrafica fornitore *************************************
        Select Case cmbTipoDocumento.SelectedValue
            ' For these two document types, a missing identity is only a warning. When both the
            ' VAT code and the fiscal code are empty and no name or company name is given, the
            ' user may still continue. The mandatory checks and the number check in Case Else do
            ' not run for them.
            Case "TD07", "TD08"
                If Len(txtCF_IdFiscaleIVA_IdCodice.Text) = 0 And Len(txtCF_CodiceFiscale.Text) = 0 Then
                    If Trim(txtCF_Cognome.Text) & Trim(txtCF_Nome.Text) = "" Then
                        If Trim(txtCF_Denominazione.Text) = "" Then
                            If MsgBox("Campo 2 - Cognome/nome o Denominazione obbligatorio in mancanza del codice fiscale o ID fiscale. Continuare?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Controllo") = MsgBoxResult.No Then
                                UiTabFattura.TabPages.Item("UiTabPage0").Selected = True
                                txtCF_Cognome.Focus()
                                Return False
                            Else
                            End If
                        Else
                        End If
                    Else
                    End If

                Else
                End If
            Case Else
                If Trim(txtCF_IdFiscaleIVA_IdPaese.Text) = "" Then
                    UiTabFattura.TabPages.Item("UiTabPage0").Selected = True
                    MsgBox("Id pasese obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    txtCF_IdFiscaleIVA_IdPaese.Focus()
                    Return False
                End If
                ' At least one of the two codes is required; for purchases, the check below then
                ' requires the VAT code specifically.
                If Len(txtCF_IdFiscaleIVA_IdCodice.Text) = 0 And Len(txtCF_CodiceFiscale.Text) = 0 Then
                    UiTabFattura.TabPages.Item("UiTabPage0").Selected = True
                    MsgBox("Codice Fiscale o Partita IVA obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    txtCF_IdFiscaleIVA_IdPaese.Focus()
                    Return False
                End If
                If Acquisti Then
                    If Len(txtCF_IdFiscaleIVA_IdCodice.Text) = 0 Then
                        UiTabFattura.TabPages.Item("UiTabPage0").Selected = True
                        MsgBox("Partita IVA obbligatoria.", MsgBoxStyle.Exclamation, "Controllo")
                        txtCF_IdFiscaleIVA_IdPaese.Focus()
                        Return False
                    End If
                Else
                End If
                ' This exact code value skips the VAT number format check entirely.
                If txtCF_IdFiscaleIVA_IdCodice.Text <> "999999999" Then
                    If Len(txtCF_IdFiscaleIVA_IdCodice.Text) > 0 Then
                        If CheckPartitaIVA(txtCF_IdFiscaleIVA_IdCodice.Text, txtCF_IdFiscaleIVA_IdPaese.Text) = False Then
                            If MsgBox("Partita IVA formalmente errato. Continuare?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Controllo") = MsgBoxResult.No Then
                                UiTabFattura.TabPages.Item("UiTabPage0").Selected = True
                                txtCF_IdFiscaleIVA_IdCodice.Focus()
                                Return False
                            Else
                                ' The user accepted a malformed VAT number, so validation
                                ' continues with the flag raised.
                                Cerrori = True
                            End If
                        Else
                        End If
                    Else
                    End If
                Else
                End If
                If txtCF_IdFiscaleIVA_IdPaese.Text = "IT" Then
                    If Len(txtCF_CodiceFiscale.Text) > 0 Then
                        ' An all-digit Italian fiscal code is checked as a VAT number with country
                        ' "IT"; an alphanumeric one goes to CheckCodFiscale. For example, an
                        ' 11-digit code is checked by CheckPartitaIVA.
                        If IsNumeric(txtCF_CodiceFiscale.Text) = False Then
                            If CheckCodFiscale(txtCF_CodiceFiscale.Text) = False Then
                                If MsgBox("Codice fiscale formalmente errato. Continuare?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Controllo") = MsgBoxResult.No Then
                                    UiTabFattura.TabPages.Item("UiTabPage0").Selected = True
                                    txtCF_CodiceFiscale.Focus()
                                    Return False
                                Else
                                    Cerrori = True
                                End If
                            Else
                            End If
                        Else
                            If CheckPartitaIVA(txtCF_CodiceFiscale.Text, "IT") = False Then
                                If MsgBox("Codice fiscale formalmente errato. Continuare?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Controllo") = MsgBoxResult.No Then
                                    UiTabFattura.TabPages.Item("UiTabPage0").Selected = True
                                    txtCF_CodiceFiscale.Focus()
                                    Return False
                                Else
                                    Cerrori = True
                                End If

                            Else
                            End If
                        End If
                    Else
                    End If
                Else
                End If
                ' Anagrafica fornitore *************************************

                ' numero fattura *************************************
                If Trim(txtNumero.Text) = "" Then
                    MsgBox("Numero obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    txtNumero.Focus()
                    Return False
                Else
                End If
                ' numero fattura *************************************

        End Select

        ' tipo documento *************************************
        If cmbTipoDocumento.SelectedValue = Nothing Then
            MsgBox("Tipo documento obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            cmbTipoDocumento.Focus()
            Return False
        Else
        End If
        If cmbTipoDocumento.SelectedValue = "" Then
            MsgBox("Tipo documento obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            cmbTipoDocumento.Focus()
            Return False
        Else
        End If
        ' tipo documento *************************************


        ' data fattura *************************************
        Dim datada As Date
        Dim dataAa As Date
        ' For sales, the document date must fall within the window chosen by lblPeriodo.Text, with
        ' both ends included. The literals are converted using the current culture's date format.
        ' If the label matches neither case, both bounds keep Date's default value, and any real
        ' date fails the range test.
        If Vendite Then
            If Year(dtpData.Value) >= 2018 Then
                MsgBox("Anno data non gestito.", MsgBoxStyle.Exclamation, "Controllo")
                dtpData.Focus()
                Return False
            End If
            Select Case lblPeriodo.Text
                Case "Primo Semestre"
                    datada = "01/10/2016"
                    dataAa = "30/06/2017"
                Case "Secondo Semestre"
                    datada = "01/04/2017"
                    dataAa = "31/12/2017"
            End Select
            Dim NelPeriodo As Boolean = False
            If dtpData.Value >= datada Then
                If dtpData.Value <= dataAa Then
                    NelPeriodo = True
                End If
            End If
            If NelPeriodo = False Then
                MsgBox("Data documento non compresa nel periodo: " & lblPeriodo.Text, MsgBoxStyle.Exclamation, "Controllo")
                dtpData.Focus()
                Return False
            End If

        Else

        End If
        ' For purchases, the registration date is checked instead, against different windows and a
        ' fixed year. The document date is compared with it afterwards.
        If Acquisti Then
            Select Case lblPeriodo.Text
                Case "Primo Semestre"
                    datada = "01/01/2017"
                    dataAa = "30/06/2017"
                Case "Secondo Semestre"
                    datada = "01/07/2017"
                    dataAa = "31/12/2017"
            End Select
            If Year(dtpDataReg.Value) <> 2017 Then
                MsgBox("Anno data registrazione non gestito.", MsgBoxStyle.Exclamation, "Controllo")
                dtpDataReg.Focus()
                Return False
            End If
            Dim NelPeriodo As Boolean = False
            If dtpDataReg.Value >= datada Then
                If dtpDataReg.Value <= dataAa Then
                    NelPeriodo = True
                End If
            End If
            If NelPeriodo = False Then
                MsgBox("Data registrazione non compresa nel periodo: " & lblPeriodo.Text, MsgBoxStyle.Exclamation, "Controllo")
                dtpDataReg.Focus()
                Return False
            End If

        End If
        If Acquisti Then
            ' Equal dates pass; only an invoice date later than the registration date is rejected.
            If dtpData.Value <= dtpDataReg.Value Then
            Else
                MsgBox("La data della fattura non può essere superiore alla data di registrazione.", MsgBoxStyle.Exclamation, "Controllo")
                dtpDataReg.Focus()
                Return False
            End If
        End If

        ' An empty grid is rejected before the row loop, so at least one line is always required.
        If ArrayRighi.Length = 0 Then
            MsgBox("None è stato inserito nessun rigo", MsgBoxStyle.Information, "Controllo:")
            rptcListaCormpo.Focus()
            Return False
        End If

        ' Rows are checked in grid order, and the first failing row stops validation. Messages
        ' report Indice + 1, so the first row shows as 1.
        For Indice = 0 To ArrayRighi.Length - 1
            RigoF = ArrayRighi(Indice)
            If Acquisti Then
                If Len(RigoF.Cells("Aliquota").Value) > 0 Then
                    If IsNumeric(RigoF.Cells("Aliquota").Value) Then
                        If RigoF.Cells("Aliquota").Value = 0 Then
                            If Len(RigoF.Cells("natura").Value) > 0 Then
                                ' Mid(..., 1, 2) compares only the first two characters, so any
                                ' nature code starting with "N6" counts here and in the checks
                                ' below.
                                If Mid(RigoF.Cells("natura").Value, 1, 2) = "N6" Then
                                    MsgBox("Codice errore 00400. Per le fatture ricevute non è possibile indicare la natura N6 a fronte di aliquota uguale a 0, riga " & Indice + 1, MsgBoxStyle.Information, "Controllo:")
                                    rptcListaCormpo.Focus()
                                    Return False
                                Else

                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' A zero rate needs a nature. A non-zero rate allows a nature only if it starts with
            ' "N6". For example, rate 22 with nature "N2" fails with 00401, while rate 22 with
            ' "N6" passes.
            If Len(RigoF.Cells("Aliquota").Value) > 0 Then
                If IsNumeric(RigoF.Cells("Aliquota").Value) Then
                    If RigoF.Cells("Aliquota").Value = 0 Then
                        If Len(RigoF.Cells("natura").Value) = 0 Then
                            MsgBox("Se l'aliquota è 0 indicare la natura riga " & Indice + 1, MsgBoxStyle.Information, "Controllo:")
                            rptcListaCormpo.Focus()
                            Return False
                        Else
                        End If
                    Else
                        If Len(RigoF.Cells("natura").Value) > 0 Then
                            If Mid(RigoF.Cells("natura").Value, 1, 2) <> "N6" Then
                                MsgBox("Codice errore 00401. Se l'aliquota è maggiore di 0 non indicare la natura riga " & Indice + 1, MsgBoxStyle.Information, "Controllo:")
                                rptcListaCormpo.Focus()
                                Return False
                            Else

                            End If
                        Else

                        End If
                    End If

                End If
            End If
            If Mid(RigoF.Cells("natura").Value, 1, 2) = "N6" Then
                ' Only the first character of EsigibilitaIVA is compared, so any value starting
                ' with "S" is rejected together with an N6 nature.
                If Mid(RigoF.Cells("EsigibilitaIVA").Value, 1, 1) = "S" Then
                    MsgBox("Codice errore 00420 la natura N6 (reverse charge) non valida con esigibilità iva S (scissione dei pagamenti)." & Indice + 1, MsgBoxStyle.Information, "Controllo:")
                    rptcListaCormpo.Focus()
                    Return False
                Else
                End If
            Else
            End If
            ' Rates must be percentages. A value of 0.22 is non-zero and below 1, so it is
            ' rejected; 22 passes, and 0 is left to the nature checks above.
            If RigoF.Cells("Aliquota").Value <> 0 And RigoF.Cells("Aliquota").Value < 1 Then
                MsgBox("Codice errore 00424 aliquota non indicata in termini di percentuali." & Indice + 1, MsgBoxStyle.Information, "Controllo:")
                rptcListaCormpo.Focus()
                Return False
            Else

            End If
            ' Rate, tax and taxable amount are passed in that order; any False result blocks
            ' saving.
            If Controllo00434(RigoF.Cells("Aliquota").Value, RigoF.Cells("IMPOSTA").Value, RigoF.Cells("ImponibileImporto").Value) = False Then
                MsgBox("Codice errore 00434 imposta e aliquota non coerenti." & Indice + 1, MsgBoxStyle.Information, "Controllo:")
                rptcListaCormpo.Focus()
                Return False
            Else

            End If

            ' A non-zero Detraibile together with Deducibile set to True is rejected; either one
            ' alone passes.
            If RigoF.Cells("DETRAIBILE").Value <> 0 Then
                If RigoF.Cells("DEDUCIBILE").Value = True Then
                    MsgBox("Codice errore 00435 il documento non può essere detraibile e deducibile contemporaneamente." & Indice + 1, MsgBoxStyle.Information, "Controllo:")
                    rptcListaCormpo.Focus()
                    Return False
                Else

                End If
            Else

            End If
        Next

        ' Country checks run for the seller first and then for its fiscal representative. Each
        ' failure selects the tab that holds that country field. The description string passed in
        ' identifies the document by type, number and date.
        ControllaDati = VerificaStaroEstero(txtCF_IdFiscaleIVA_IdPaese.Text, cmbTipoDocumento.SelectedValue, " Cedente ", " Documento " & cmbTipoDocumento.SelectedValue & " Nr. " & txtNumero.Text & " del " & dtpData.Value, Vendite, True)
        If ControllaDati = False Then
            UiTabFattura.TabPages.Item("UiTabPage0").Selected = True
            txtCF_IdFiscaleIVA_IdPaese.Focus()
            Return False
        Else
        End If
        ControllaDati = VerificaStaroEstero(txtCF_RappresentanteFiscale_IdPaese.Text, cmbTipoDocumento.SelectedValue, " Rappresentante fiscale Cedente ", " Documento " & cmbTipoDocumento.SelectedValue & " Nr. " & txtNumero.Text & " del " & dtpData.Value, Vendite, True)
        If ControllaDati = False Then
            UiTabFattura.TabPages.Item("UiTabPage2").Selected = True
            txtCF_RappresentanteFiscale_IdPaese.Focus()
            Return False
        Else
        End If
        Dim TipoDocumento As String
        TipoDocumento = "DTE"
        If Acquisti Then
            TipoDocumento = "DTR"
        Else
        End If
        ' Leaves the function before the handler, returning the True left by the last country
        ' check.
        Exit Function
Gesterrore:


        ' Restores the cursor and re-enables the form before GestioneERRORE shows anything, so the
        ' user can interact again.
        Cursor.Current = Cursors.Default
        Me.Enabled = True
        ' Any answer other than "N" resumes at the statement after the one that failed. "N"
        ' reaches End, which terminates the whole application.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " ControllaDati", False) <> "N" Then
            Resume Next
        End If
        End
    End Function

End Class
