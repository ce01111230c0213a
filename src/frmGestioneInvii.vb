' Lists the submitted files recorded in FILECREATI as a three-level grid: one top row per
' submission id, one child row per declarant tax code, and one grandchild row per single XML with
' its receipt outcome. Outcomes are read from RICEVUTE and from receipt files under
' PathAllegati\FileRicevute. RichiamaModelli rebuilds the whole grid from the database: it calls
' CompilaStato for each top row and CompilaFigli, which calls CompilaFigliXML, for the rows
' beneath, and Colori recolours the result last. The tax-code combo filters which submissions are
' loaded, and SQL values pass through TestoSQL. Grid links download outcomes, preview a receipt
' through a stylesheet, open a cancellation dialog or export the zip, and each action that changes
' data ends by reloading the grid.
Imports System.IO
Imports ADODB
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports Janus.Windows
Imports Janus.Windows.GridEX
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles

Public Class frmGestioneInvii

    ''' <summary>
    ''' Resets NFilefirmatoEsterno to an empty string and fills the tax-code combo, which loads the
    ''' grid straight away when only one code exists.
    ''' </summary>
    Private Sub frmGestioneInvii_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo errore
        NFilefirmatoEsterno = ""
        CompilaComboCF()

        Exit Sub
' When GestioneERRORE returns anything other than "N", execution resumes at the statement after
' the failing one. On "N" it reaches End, which terminates the whole application.
errore:
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - frmInvioTelematico_Load", False) <> "N" Then
            Resume Next
        End If
        End
    End Sub

    ''' <summary>
    ''' Fills cmbCF with a blank entry followed by each distinct CFTRASMITTENTE from AZIENDE; GROUP
    ''' BY removes duplicates and ORDER BY sorts them. With exactly one code that code is
    ''' preselected and its submissions are loaded. With zero or several codes the blank entry is
    ''' selected and the grid stays empty until the user chooses a code.
    ''' </summary>
    Private Sub CompilaComboCF()
        On Error GoTo errore
        Dim RTData As New ADODB.Recordset

        cmbCF.Items.Clear()
        ' The blank entry at index 0 stands for no filter. RichiamaModelli adds no IDCODICE
        ' condition when the selected value is blank, which happens when the refresh button is
        ' pressed while it is selected.
        cmbCF.Items.Add("", "")
        RTData.Open("SELECT CFTRASMITTENTE FROM AZIENDE GROUP BY CFTRASMITTENTE ORDER BY CFTRASMITTENTE", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, -1)
        While RTData.EOF = False
            cmbCF.Items.Add(RTData.Fields("CFTRASMITTENTE").Value, RTData.Fields("CFTRASMITTENTE").Value)
            RTData.MoveNext()
        End While
        RTData.Close()
        RTData = Nothing
        ' Clearing the grid here means that, when several codes exist, rows from an earlier load
        ' do not stay visible next to a blank combo.
        rptcListaModelli.ClearItems()
        ' A count of 2 means the blank entry plus exactly one tax code. The Trim check stops a
        ' load when that single code is itself blank.
        If cmbCF.Items.Count = 2 Then
            cmbCF.SelectedIndex = 1
            If Trim(cmbCF.SelectedValue) <> "" Then
                RichiamaModelli()
            End If
        Else
            cmbCF.SelectedValue = ""
        End If

        Exit Sub
errore:
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - CompilaComboCF", False) <> "N" Then
            Resume Next
        End If
        End
    End Sub

    ''' <summary>
    ''' Rebuilds the whole grid. It reads every FILECREATI record with a non-empty IDINVIO, filtered
    ''' by IDCODICE when a tax code is selected, and turns each new submission id into a top row
    ''' filled by CompilaStato. Records with a zip name also get child and grandchild rows through
    ''' CompilaFigli. The cursor is reset and the form re-enabled after the Try, so a caller that
    ''' disabled the form gets it back enabled even when loading fails.
    ''' </summary>
    Public Sub RichiamaModelli()
        Try
            Dim RTMod As New ADODB.Recordset
            Dim lR As GridEXRow
            Dim lFiltro As String = ""

            ' Starting from an empty grid means any row the lookup below finds was added during
            ' this same load.
            rptcListaModelli.ClearItems()
            If Trim(cmbCF.SelectedValue) <> "" Then
                ' The selected code is placed inside quotes after TestoSQL. For example, a code
                ' A'B produces " AND IDCODICE='A''B' ".
                lFiltro = " AND IDCODICE='" & TestoSQL(cmbCF.SelectedValue) & "' "
            End If
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' LEN(IDINVIO) > 0 keeps only records that already have a submission id. Several
            ' records can share one IDINVIO, since CompilaFigli reads them all by that id.
            RTMod.Open("SELECT * FROM FILECREATI WHERE LEN(IDINVIO)> 0" & lFiltro, Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, -1)
            While RTMod.EOF = False
                ' A top row is added only when CercaInItem returns Nothing for this id. Later
                ' records of the same submission are skipped here, because CompilaFigli already
                ' reads all of them.
                lR = CercaInItem(rptcListaModelli, 3, RTMod.Fields("IDINVIO").Value)
                If lR Is Nothing Then
                    lR = rptcListaModelli.AddItem
                    lR.BeginEdit()
                    lR.CheckState = RowCheckState.Unchecked
                    lR.Cells("fulltext").Value = ""
                    lR.Cells("IDCOMUNICAZIONE").Value = RTMod.Fields("IDMODELLO").Value
                    ' CompilaStato fills the status cells by IDINVIO, including the IDINVIO cell
                    ' itself. It must run before the CompilaFigli call below, which reads that
                    ' cell back from the row.
                    CompilaStato(RTMod.Fields("idinvio").Value, lR)
                    ' A null zip progressive is stored as "0". The Verifica and bulk-check calls
                    ' that pass this cell to the download routines therefore get a number rather
                    ' than DBNull.
                    If Not IsDBNull(RTMod.Fields("PROGRESSIVOINVIOZIP").Value) Then
                        lR.Cells("PROGRESSIVOINVIOZIP").Value = RTMod.Fields("PROGRESSIVOINVIOZIP").Value
                    Else
                        lR.Cells("PROGRESSIVOINVIOZIP").Value = "0"
                    End If
                    ' fulltext is built by appending every root column's current value. It runs
                    ' after CompilaStato and the progressive are set, so their text is included.
                    ' Cells written later are not part of it.
                    For y As Integer = 0 To rptcListaModelli.RootTable.Columns.Count - 1
                        lR.Cells("fulltext").Value = lR.Cells("fulltext").Value & (CStr(lR.Cells(y).Value))
                    Next
                    ' Only records with a zip file name get child rows. A submission without one
                    ' stays a single top row with no tax-code row beneath it.
                    If Not IsDBNull(RTMod.Fields("NOMEFILEZIP").Value) Then
                        If Len(RTMod.Fields("NOMEFILEZIP").Value) > 0 Then
                            CompilaFigli(lR, lR.Cells("IDINVIO").Value, RTMod.Fields("IDMODELLO").Value)
                        End If
                    End If
                    lR.EndEdit()
                End If
                RTMod.MoveNext()
            End While
            RTMod.Close()
            RTMod = Nothing
            ' All three levels are expanded. Row 0 is selected only when at least one row exists.
            rptcListaModelli.ExpandRecords()
            If rptcListaModelli.RowCount > 0 Then
                rptcListaModelli.Row = 0
            End If
            ' Colori runs last because it walks the finished hierarchy and reads the RICEVUTA
            ' cells that CompilaStato and CompilaFigliXML wrote.
            Colori()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "Richiamamodelli", False)
        End Try
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Adds, under top row RWp, one row per distinct declarant tax code. Under each of those it
    ''' adds one XML row for every FILECREATI record of the submission that has an IDINVIOSINGOLO.
    ''' Records are handled in query order, so tax-code rows appear in the order their codes are
    ''' first met.
    ''' </summary>
    Private Sub CompilaFigli(ByVal RWp As GridEXRow, ByVal IDInvio As String, ByVal IDComunicazione As Long)
        Try
            Dim RTFile As New ADODB.Recordset
            Dim newRow As GridEXRow = Nothing
            ' The hidden ListView maps each tax code already given a row to that row's index.
            Dim itmListComu As New System.Windows.Forms.ListView
            itmListComu.View = View.Details
            itmListComu.Columns.Add("CodiceFiscale")
            itmListComu.Columns.Add("indice")

            'carico tutti i files allegati al file zip e ne creo le righe sottostanti
            RTFile.Open("SELECT * FROM FILECREATI WHERE IDINVIO='" & TestoSQL(IDInvio) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly, -1)
            While RTFile.EOF = False

                'creo la riga che raggruppa gli xml di ogni codice fiscale
                Dim itmFindC1 As System.Windows.Forms.ListViewItem = itmListComu.FindItemWithText("§" & RTFile.Fields("Dichiarante_CodiceFiscale").Value & "§")
                If itmFindC1 Is Nothing Then
                    ' The tax-code row goes into the first child table. Its cells come from the
                    ' first record met for that code; DENOMINAZIONE, DataCreazione and CODICEAZ of
                    ' later records with the same code are not shown.
                    newRow = rptcListaModelli.AddItem(RWp, rptcListaModelli.RootTable.ChildTables(0))
                    newRow.BeginEdit()
                    newRow.Cells("Dichiarante_CodiceFiscale").Value = RTFile.Fields("Dichiarante_CodiceFiscale").Value
                    newRow.Cells("DENOMINAZIONE").Value = RTFile.Fields("DENOMINAZIONE").Value
                    newRow.Cells("DataCreazione").Value = RTFile.Fields("DataCreazione").Value
                    newRow.Cells("CODICEAZ").Value = RTFile.Fields("CODICEAZ").Value
                    newRow.EndEdit()

                    itmFindC1 = New System.Windows.Forms.ListViewItem
                    itmFindC1.Text = "§" & RTFile.Fields("Dichiarante_CodiceFiscale").Value & "§"
                    ' The row index is kept as text in the second column and converted back with
                    ' CInt when the same code appears again.
                    itmFindC1.SubItems.Add(newRow.RowIndex)
                    itmListComu.Items.Add(itmFindC1)
                Else
                    ' A tax code met again takes its XML rows under its own row, found by its index.
                    newRow = RWp.GetChildRows()(CInt(itmFindC1.SubItems(1).Text))
                End If


                ' A record without IDINVIOSINGOLO still creates or reuses its tax-code row, but
                ' adds no XML row beneath it.
                If Not IsDBNull(RTFile.Fields("IDINVIOSINGOLO").Value) Then
                    If Len(RTFile.Fields("IDINVIOSINGOLO").Value) > 0 Then
                        ' Every per-record value is passed in, so CompilaFigliXML only queries
                        ' RICEVUTE and does not read FILECREATI again.
                        CompilaFigliXML(newRow, IDInvio, RTFile.Fields("NOMEFILEXML").Value, RTFile.Fields("IDINVIOSINGOLO").Value, RTFile.Fields("PROGRESSIVOINVIOZIP").Value, RTFile.Fields("progressivoinvio").Value, RTFile.Fields("annullamento").Value, RTFile.Fields("tipo").Value, RTFile.Fields("IDMODELLO").Value)
                    End If
                End If

                RTFile.MoveNext()
            End While
            RTFile.Close()
            RTFile = Nothing

        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "CompilaFigli", False)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one XML row under tax-code row RWp and fills it from the passed values plus the first
    ''' RICEVUTE record for IDINVIOSINGOLO. It turns outcome codes into labels and reads the receipt
    ''' file when one exists. The cancel link is offered only for non-cancellation rows whose
    ''' receipt text starts with ES01 or ES02.
    ''' </summary>
    Private Sub CompilaFigliXML(ByVal RWp As GridEXRow, ByVal IDInvio As String, ByVal NOMEFILEXML As String, ByVal IDINVIOSINGOLO As String, ByVal mPROGRESSIVOINVIOZIP As Long, ByVal mPROGRESSIVOINVIO As Long, ByVal Annullamento As Boolean, ByVal Tipo As String, ByVal IDMODELLO As Long)
        Try
            Dim RT1 As New ADODB.Recordset
            Dim PathFirmati As String = PathAllegati & "\FileRicevute"
            Dim lPathCompletoFileRicevuta As String = ""
            Dim newRow As GridEXRow

            newRow = rptcListaModelli.AddItem(RWp, rptcListaModelli.RootTable.ChildTables(0).ChildTables(0))
            newRow.BeginEdit()
            newRow.Cells("NOMEFILEXML").Value = NOMEFILEXML
            newRow.Cells("IDINVIO").Value = IDINVIOSINGOLO
            newRow.Cells("Verifica").Value = "Verifica"
            newRow.Cells("TIPO").Value = ""
            ' Tipo codes other than DTE, DTR and ANNULLAMENTO leave TIPO empty.
            Select Case Tipo
                Case "DTE"
                    newRow.Cells("TIPO").Value = "Fatture emesse"
                Case "DTR"
                    newRow.Cells("TIPO").Value = "Fatture ricevute"
                Case "ANNULLAMENTO"
                    newRow.Cells("TIPO").Value = "Annullamento"
            End Select
            ' Receipt cells start as empty strings, so a row without a RICEVUTE record still has
            ' text in the RICEVUTA cell that FormattingRow and Colori read.
            newRow.Cells("RICEVUTA").Value = ""
            newRow.Cells("NOMEFILERICEVUTA").Value = ""
            newRow.Cells("PROGRESSIVOINVIOZIP").Value = mPROGRESSIVOINVIOZIP
            newRow.Cells("PROGRESSIVOINVIO").Value = mPROGRESSIVOINVIO
            newRow.Cells("RICEVUTAESITO").Value = ""
            newRow.Cells("NOMEFILERICEVUTA").Value = ""
            newRow.Cells("IDMODELLO").Value = IDMODELLO
            newRow.Cells("ESPORTAXML").Value = "Esporta"
            RT1.Open("SELECT * FROM RICEVUTE WHERE IDINVIO='" & TestoSQL(IDINVIOSINGOLO) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly, -1)
            If RT1.EOF = False Then
                If Not IsDBNull(RT1.Fields("RICEVUTAESITO").Value) Then
                    newRow.Cells("RICEVUTAESITO").Value = RT1.Fields("RICEVUTAESITO").Value
                End If
                ' A known SF code is replaced by its label; for example, SF02 becomes "Elaborato".
                ' Any other value is shown unchanged.
                Select Case newRow.Cells("RICEVUTAESITO").Value
                    Case "SF01"
                        newRow.Cells("RICEVUTAESITO").Value = "In elaborazione"
                    Case "SF02"
                        newRow.Cells("RICEVUTAESITO").Value = "Elaborato"
                    Case "SF03"
                        newRow.Cells("RICEVUTAESITO").Value = "Errore"
                End Select
                If Not IsDBNull(RT1.Fields("RICEVUTAERRORE").Value) Then
                    newRow.Cells("RICEVUTAERRORE").Value = RT1.Fields("RICEVUTAERRORE").Value
                End If
                ' An EE error code is appended to the outcome label. For example, SF03 with EE01
                ' gives "Errore EE01: Servizio non disponibile".
                Select Case newRow.Cells("RICEVUTAERRORE").Value
                    Case "EE01"
                        newRow.Cells("RICEVUTAESITO").Value = newRow.Cells("RICEVUTAESITO").Value & " EE01: Servizio non disponibile"
                    Case "EE02"
                        newRow.Cells("RICEVUTAESITO").Value = newRow.Cells("RICEVUTAESITO").Value & " EE02: Utente non abilitato"
                End Select

                If Not IsDBNull(RT1.Fields("NOMEFILERICEVUTA").Value) Then
                    newRow.Cells("NOMEFILERICEVUTA").Value = RT1.Fields("NOMEFILERICEVUTA").Value
                End If
                newRow.Cells("RICEVUTA").Value = ""
                newRow.Cells("INVIAANNULLAMENTO").Value = ""
                ' The receipt file is looked for only when an outcome exists, at
                ' PathAllegati\FileRicevute plus the stored receipt name. RICEVUTA ends up holding
                ' the text that RestituisciEsito returns for that file.
                If Len(newRow.Cells("RICEVUTAESITO").Value) > 0 Then
                    lPathCompletoFileRicevuta = PathFirmati & "\" & newRow.Cells("NOMEFILERICEVUTA").Value
                    If System.IO.File.Exists(lPathCompletoFileRicevuta) Then
                        newRow.Cells("RICEVUTA").Value = "Apri ricevuta"
                        newRow.Cells("RICEVUTA").Value = RestituisciEsito(lPathCompletoFileRicevuta)
                        ' A row that is itself a cancellation never gets the cancel link. For
                        ' other rows the first four characters decide: a RICEVUTA text starting
                        ' "ES02" gives "Annulla invio", while "ES03" leaves the cell empty.
                        If Annullamento = False Then
                            Select Case Mid(newRow.Cells("RICEVUTA").Value, 1, 4)
                                Case "ES01", "ES02"
                                    newRow.Cells("INVIAANNULLAMENTO").Value = "Annulla invio"
                                Case Else

                            End Select
                        End If
                    End If
                End If
            End If
            RT1.Close()
            RT1 = Nothing
            ' EndEdit closes the edit opened at the top only after every cell, receipt cells
            ' included, has been written.
            newRow.EndEdit()

        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "CompilaFigliXML", False)
        End Try
    End Sub

    ''' <summary>
    ''' The refresh button rebuilds the grid with the current combo value. A blank value applies no
    ''' filter and loads every submission.
    ''' </summary>
    Private Sub cmbAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAggiorna.Click
        RichiamaModelli()
    End Sub

    ''' <summary>
    ''' Fills the status cells of top row newRow from the FILECREATI record for IDInvio, joined to
    ''' its RICEVUTE record. Null fields become empty strings and outcome and error codes become
    ''' labels. The receipt file is checked as in CompilaFigliXML. For a cancellation submission,
    ''' the ANNULLAMENTO cell names the file it cancelled.
    ''' </summary>
    Private Sub CompilaStato(ByVal IDInvio As String, ByVal newRow As GridEXRow)
        Try
            Dim PathFirmati As String = PathAllegati & "\FileRicevute"
            Dim lPathCompletoFileRicevuta As String = ""
            Dim RTE As New ADODB.Recordset
            Dim RTAnnullato As New ADODB.Recordset
            ' The LEFT JOIN keeps the FILECREATI record even when no receipt exists, leaving the
            ' RICEVUTE fields null. The aliases IDINV and DATARIC keep FILECREATI.IDINVIO apart
            ' from RICEVUTE.IDINVIO, which has the same name. Only the first joined record is
            ' used.
            RTE.Open("Select FILECREATI.NOMEFILEFIRMATO, FILECREATI.IDINVIO As IDINV, FILECREATI.DATAORARICEZIONEINVIO As DATARIC, " & _
                     "FILECREATI.ERROREINVIO, FILECREATI.IDINVIOSINGOLO, FILECREATI.NOMEFILEZIP, FILECREATI.PROGRESSIVOINVIO, " & _
                     "FILECREATI.ANNULLAMENTO, RICEVUTE.IDINVIO, RICEVUTE.RICEVUTAESITO, RICEVUTE.RICEVUTAERRORE, " & _
                     "RICEVUTE.NOMEFILERICEVUTA, FILECREATI.PROGRESSIVOINVIOZIPANNULLATO, FILECREATI.PROGRESSIVOINVIOANNULLATO " & _
                     "FROM FILECREATI LEFT JOIN RICEVUTE On FILECREATI.IDINVIO = RICEVUTE.IDINVIO WHERE FILECREATI.IDINVIO='" & TestoSQL(IDInvio) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly, -1)

            If RTE.EOF = False Then
                If Not IsDBNull(RTE.Fields("NOMEFILEFIRMATO").Value) Then
                    newRow.Cells("NOMEFILEFIRMATO").Value = RTE.Fields("NOMEFILEFIRMATO").Value
                Else
                    newRow.Cells("NOMEFILEFIRMATO").Value = ""
                End If
                If Not IsDBNull(RTE.Fields("IDINV").Value) Then
                    newRow.Cells("IDINVIO").Value = RTE.Fields("IDINV").Value
                Else
                    newRow.Cells("IDINVIO").Value = ""
                End If
                If Not IsDBNull(RTE.Fields("DATARIC").Value) Then
                    newRow.Cells("DATAORARICEZIONE").Value = RTE.Fields("DATARIC").Value
                Else
                    newRow.Cells("DATAORARICEZIONE").Value = ""
                End If

                If Not IsDBNull(RTE.Fields("ERROREINVIO").Value) Then
                    newRow.Cells("ERROREINVIO").Value = RTE.Fields("ERROREINVIO").Value
                Else
                    newRow.Cells("ERROREINVIO").Value = ""
                End If
                ' An empty send error means none was recorded, so the cell shows "Inviato". EI
                ' codes become upper-case labels, and unknown codes stay as they are.
                Select Case newRow.Cells("ERROREINVIO").Value
                    Case ""
                        newRow.Cells("ERROREINVIO").Value = "Inviato"
                    Case "EI01"
                        newRow.Cells("ERROREINVIO").Value = "FILE VUOTO"
                    Case "EI02"
                        newRow.Cells("ERROREINVIO").Value = "SERVIZIO NON DISPONIBILE"
                    Case "EI03"
                        newRow.Cells("ERROREINVIO").Value = "UTENTE NON ABILITATO"
                    Case "EI04"
                        newRow.Cells("ERROREINVIO").Value = "TIPO FILE NON CORRETTO"
                End Select


                If Not IsDBNull(RTE.Fields("RICEVUTAESITO").Value) Then
                    newRow.Cells("RICEVUTAESITO").Value = RTE.Fields("RICEVUTAESITO").Value
                Else
                    newRow.Cells("RICEVUTAESITO").Value = ""
                End If

                Select Case newRow.Cells("RICEVUTAESITO").Value
                    Case "SF01"
                        newRow.Cells("RICEVUTAESITO").Value = "In elaborazione"
                    Case "SF02"
                        newRow.Cells("RICEVUTAESITO").Value = "Elaborato"
                    Case "SF03"
                        newRow.Cells("RICEVUTAESITO").Value = "Errore"
                End Select
                If Not IsDBNull(RTE.Fields("RICEVUTAERRORE").Value) Then
                    newRow.Cells("RICEVUTAERRORE").Value = RTE.Fields("RICEVUTAERRORE").Value
                Else
                    newRow.Cells("RICEVUTAERRORE").Value = ""
                End If
                ' An EE code extends the outcome label; for example, SF01 with EE02 gives "In
                ' elaborazione EE02: Utente non abilitato".
                Select Case newRow.Cells("RICEVUTAERRORE").Value
                    Case "EE01"
                        newRow.Cells("RICEVUTAESITO").Value = newRow.Cells("RICEVUTAESITO").Value & " EE01: Servizio non disponibile"
                    Case "EE02"
                        newRow.Cells("RICEVUTAESITO").Value = newRow.Cells("RICEVUTAESITO").Value & " EE02: Utente non abilitato"
                End Select

                If Not IsDBNull(RTE.Fields("NOMEFILERICEVUTA").Value) Then
                    newRow.Cells("NOMEFILERICEVUTA").Value = RTE.Fields("NOMEFILERICEVUTA").Value
                Else
                    newRow.Cells("NOMEFILERICEVUTA").Value = ""
                End If
                newRow.Cells("VERIFICA").Value = "Verifica"
                newRow.Cells("RICEVUTA").Value = ""
                newRow.Cells("INVIAANNULLAMENTO").Value = ""
                ' This receipt check matches CompilaFigliXML, except that the cancellation flag
                ' comes from the joined ANNULLAMENTO field instead of a parameter.
                If Len(newRow.Cells("RICEVUTAESITO").Value) > 0 Then
                    lPathCompletoFileRicevuta = PathFirmati & "\" & newRow.Cells("NOMEFILERICEVUTA").Value
                    If System.IO.File.Exists(lPathCompletoFileRicevuta) Then
                        newRow.Cells("RICEVUTA").Value = "Apri ricevuta"
                        newRow.Cells("RICEVUTA").Value = RestituisciEsito(lPathCompletoFileRicevuta)
                        If RTE.Fields("ANNULLAMENTO").Value = False Then
                            Select Case Mid(newRow.Cells("RICEVUTA").Value, 1, 4)
                                Case "ES01", "ES02"
                                    newRow.Cells("INVIAANNULLAMENTO").Value = "Annulla invio"
                                Case Else

                            End Select
                        End If
                    End If
                End If
                ' For a cancellation submission, the cell first gets the signed file name of the
                ' zip pointed to by PROGRESSIVOINVIOZIPANNULLATO. It then gets the XML name of the
                ' file pointed to by PROGRESSIVOINVIOANNULLATO. When both progressives are above
                ' zero, the XML name overwrites the signed file name.
                newRow.Cells("ANNULLAMENTO").Value = ""
                If RTE.Fields("ANNULLAMENTO").Value = True Then
                    If Not IsDBNull(RTE.Fields("PROGRESSIVOINVIOZIPANNULLATO").Value) Then
                        If RTE.Fields("PROGRESSIVOINVIOZIPANNULLATO").Value > 0 Then
                            RTAnnullato = New ADODB.Recordset
                            ' The lookup is limited to the tax code selected in cmbCF. With a
                            ' blank selection it matches only records where IDCODICE=''.
                            RTAnnullato.Open("SELECT TOP 1 * FROM FILECREATI WHERE PROGRESSIVOINVIOZIP=" & RTE.Fields("PROGRESSIVOINVIOZIPANNULLATO").Value & " AND IDCODICE='" & TestoSQL(cmbCF.SelectedValue) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly, -1)
                            If RTAnnullato.EOF = False Then
                                newRow.Cells("ANNULLAMENTO").Value = RTAnnullato.Fields("NOMEFILEFIRMATO").Value
                            End If
                            RTAnnullato.Close()
                            RTAnnullato = Nothing
                        End If
                    End If
                    If Not IsDBNull(RTE.Fields("PROGRESSIVOINVIOANNULLATO").Value) Then
                        If RTE.Fields("PROGRESSIVOINVIOANNULLATO").Value > 0 Then
                            RTAnnullato = New ADODB.Recordset
                            RTAnnullato.Open("SELECT TOP 1 * FROM FILECREATI WHERE PROGRESSIVOINVIO=" & RTE.Fields("PROGRESSIVOINVIOANNULLATO").Value & " AND IDCODICE='" & TestoSQL(cmbCF.SelectedValue) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly, -1)
                            If RTAnnullato.EOF = False Then
                                newRow.Cells("ANNULLAMENTO").Value = RTAnnullato.Fields("NOMEFILEXML").Value
                            End If
                            RTAnnullato.Close()
                            RTAnnullato = Nothing
                        End If
                    End If
                End If
            End If
            RTE.Close()
            RTE = Nothing
            Exit Sub
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "CompilaStato", False)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Colours every cell of a row whose RICEVUTA text starts with ES01 (green), ES02 (orange) or
    ''' ES03 (red). Rows without a RICEVUTA cell or with empty text are left alone. Any other prefix
    ''' applies a style whose fore colour is the default empty Color. Exceptions are caught and
    ''' ignored.
    ''' </summary>
    Private Sub rptcListaModelli_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles rptcListaModelli.FormattingRow
        Try
            Dim ColoreTesto As System.Drawing.Color
            If e Is Nothing Then
                Exit Sub
            End If
            If e.Row Is Nothing Then
                Exit Sub
            End If
            If e.Row.Cells("RICEVUTA") Is Nothing Then
                Exit Sub
            End If
            If e.Row.Cells("RICEVUTA").Value Is Nothing Then
                Exit Sub
            End If
            If Len(e.Row.Cells("RICEVUTA").Value) = 0 Then
                Exit Sub
            End If

            Select Case Mid(e.Row.Cells("RICEVUTA").Value, 1, 4)
                Case "ES01"
                    ColoreTesto = System.Drawing.Color.Green
                Case "ES02"
                    ColoreTesto = System.Drawing.Color.Orange
                Case "ES03"
                    ColoreTesto = System.Drawing.Color.Red
            End Select

            ' The new style copies the RICEVUTA column's cell style and changes only the fore
            ' colour, so all cells of the row share one style object.
            Dim newStyle As New Janus.Windows.GridEX.GridEXFormatStyle(e.Row.Cells("RICEVUTA").Column.CellStyle)
            newStyle.ForeColor = ColoreTesto
            For y As Integer = 0 To e.Row.Cells.Count - 1
                e.Row.Cells(y).FormatStyle = newStyle
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Walks all three grid levels after a load. Each top row starts from the colour of its own
    ''' RICEVUTA prefix. An XML row beneath it with ES02 turns the colour orange, and one with ES03
    ''' turns it red and clears the top row's cancel link.
    ''' </summary>
    Private Sub Colori()
        Dim ColoreTesto As Drawing.Color

        Try
            Dim RowSingle As GridEXRow
            Dim arrSing() As GridEXRow = rptcListaModelli.GetRows
            Dim RowUno As GridEXRow
            Dim RowDue As GridEXRow
            Dim arrUno() As GridEXRow
            Dim arrDue() As GridEXRow

            Dim ChiudiAnnullamento As Boolean = False

            For x As Integer = 0 To arrSing.Length - 1
                RowSingle = arrSing(x)
                ' The cancel flag and the colour are reset for each top row, so an ES03 only affects
                ' the top row it belongs to.
                ChiudiAnnullamento = False
                Select Case Mid(RowSingle.Cells("RICEVUTA").Value, 1, 4)
                    Case "ES01"
                        ColoreTesto = System.Drawing.Color.Green
                    Case "ES02"
                        ColoreTesto = System.Drawing.Color.Orange
                    Case "ES03"
                        ColoreTesto = System.Drawing.Color.Red
                    Case Else
                        ColoreTesto = Drawing.Color.Empty
                End Select

                arrUno = RowSingle.GetChildRows
                For p As Integer = 0 To arrUno.Length - 1
                    RowUno = arrUno(p)
                    arrDue = RowUno.GetChildRows
                    For Z As Integer = 0 To arrDue.Length - 1
                        RowDue = arrDue(Z)
                        ' The colour is not reset between XML rows, so an XML row with ES01 or any
                        ' other prefix keeps the colour already current. For example, a green top
                        ' row with XML rows ES01, ES03, ES01 gives them green, red, red, and the
                        ' top row ends red.
                        Select Case Mid(RowDue.Cells("RICEVUTA").Value, 1, 4)
                            Case "ES02"
                                ColoreTesto = System.Drawing.Color.Orange
                            Case "ES03"
                                ColoreTesto = System.Drawing.Color.Red
                                ChiudiAnnullamento = True
                        End Select
                        ' A style is built for each XML row. It is applied to that XML row only
                        ' when its RICEVUTA is non-empty, but to the top row every time, so the
                        ' top row keeps the style of the last XML row visited.
                        Dim newStyle As New Janus.Windows.GridEX.GridEXFormatStyle(RowDue.Cells("RICEVUTA").Column.CellStyle)
                        newStyle.ForeColor = ColoreTesto
                        If Len(RowDue.Cells("RICEVUTA").Value) > 0 Then
                            For y As Integer = 0 To RowDue.Cells.Count - 1
                                RowDue.Cells(y).FormatStyle = newStyle
                            Next
                        End If
                        For y As Integer = 0 To RowSingle.Cells.Count - 1
                            RowSingle.Cells(y).FormatStyle = newStyle
                        Next
                        ' Once ChiudiAnnullamento is True it stays True for the rest of this top
                        ' row. Clearing INVIAANNULLAMENTO makes the cancel link handler exit for
                        ' any zip that contains an ES03 file.
                        If ChiudiAnnullamento = True Then
                            RowSingle.BeginEdit()
                            RowSingle.Cells("INVIAANNULLAMENTO").Value = ""
                            RowSingle.EndEdit()
                        End If
                    Next
                Next
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles link clicks on the current row by column key. Verifica downloads the row's outcome
    ''' and reloads. RICEVUTA previews the receipt XML through a stylesheet. INVIAANNULLAMENTO opens
    ''' frmAnnullamento prefilled from the row and its ancestors, and ESPORTAXML exports the zip of
    ''' the row's submission.
    ''' </summary>
    Private Sub rptcListaModelli_LinkClicked(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles rptcListaModelli.LinkClicked
        Dim lR As GridEXRow = rptcListaModelli.GetRow
        If lR Is Nothing Then
            Exit Sub
        End If
        Select Case e.Column.Key
            Case "Verifica"
                ' AmbienteDITest chooses between ScaricaEsitoSdiTest and ScaricaEsitoSdi. Both
                ' receive the row's IDINVIO and zip progressive with True as the third argument,
                ' while the bulk check in cmbVerifica_Click passes False.
                If AmbienteDITest = True Then
                    ScaricaEsitoSdiTest(lR.Cells("IDINVIO").Value, lR.Cells("PROGRESSIVOINVIOZIP").Value, True)
                Else
                    ScaricaEsitoSdi(lR.Cells("IDINVIO").Value, lR.Cells("PROGRESSIVOINVIOZIP").Value, True)
                End If

                ' Reloading rebuilds every row, so the new outcome appears and the selection moves
                ' back to the first row.
                RichiamaModelli()
            Case "RICEVUTA"
                Dim lPathElab As String = Environment.GetEnvironmentVariable("TEMP")
                Dim lNomeFileTemp As String
                Dim lNomeFileTempCompleto As String
                ' The stylesheet copy in TEMP is deleted first because File.Copy without the
                ' overwrite flag throws when the target exists. Each click therefore copies it
                ' again from the application folder.
                If System.IO.File.Exists(lPathElab & "\DatiFatturaMessaggi_v2.0.xsl") Then
                    Kill(lPathElab & "\DatiFatturaMessaggi_v2.0.xsl")
                End If
                If Not System.IO.File.Exists(lPathElab & "\DatiFatturaMessaggi_v2.0.xsl") Then
                    System.IO.File.Copy(Application.StartupPath & "\DatiFatturaMessaggi_v2.0.xsl", lPathElab & "\DatiFatturaMessaggi_v2.0.xsl")
                End If

                If Not IsDBNull(lR.Cells("NOMEFILERICEVUTA").Value) Then
                    If Len(lR.Cells("NOMEFILERICEVUTA").Value) > 0 Then
                        lNomeFileTemp = lR.Cells("NOMEFILERICEVUTA").Value
                        Dim FileXml As String = PathAllegati & "\FileRicevute\" & lNomeFileTemp

                        If System.IO.File.Exists(FileXml) Then
                            Dim CaricaMyDocument As XmlDocument = New XmlDocument
                            CaricaMyDocument.Load(FileXml)
                            ' The processing instruction's href is relative, so it resolves
                            ' against TEMP, where the stylesheet was just copied and the receipt
                            ' is saved. Inserting it after the first child places it right after
                            ' the XML declaration when the file starts with one.
                            Dim pi As XmlProcessingInstruction = CaricaMyDocument.CreateProcessingInstruction("xml-stylesheet", "type='text/xsl' href='DatiFatturaMessaggi_v2.0.xsl'")
                            CaricaMyDocument.InsertAfter(pi, CaricaMyDocument.FirstChild)

                            lNomeFileTempCompleto = lPathElab & "\" & lNomeFileTemp
                            If System.IO.File.Exists(lNomeFileTempCompleto) Then
                                Kill(lNomeFileTempCompleto)
                            End If

                            ' The receipt is saved under its own name in TEMP, replacing any
                            ' earlier copy; the file in FileRicevute is not modified.
                            CaricaMyDocument.Save(lNomeFileTempCompleto)
                            AttivaAnteprima(lNomeFileTempCompleto)
                        Else
                            MsgBox("File " & FileXml & " non trovato", MsgBoxStyle.Information, "Controllo:")
                        End If

                    End If
                End If
            Case "INVIAANNULLAMENTO"
                Dim NOMEFILEXML As String
                Dim PROGRESSIVOINVIOZIP As Long
                Dim PROGRESSIVOINVIO As Long
                Dim IDINVIO As String
                Dim DATAORARICEZIONE As Date
                Dim CODICEAZIENDA As String = ""
                Dim DICHIARANTE As String = ""
                Dim DATAINVIO As String = ""
                Dim DENOMINAZIONE As String = ""
                Dim IDCOMUNICAZIONE As Long
                Dim frmAn As New frmAnnullamento
                lR = rptcListaModelli.GetRow
                ' Only rows whose INVIAANNULLAMENTO cell has text can start a cancellation.
                ' CompilaStato and CompilaFigliXML fill that cell, and Colori may clear it.
                If Len(lR.Cells("INVIAANNULLAMENTO").Value) = 0 Then
                    Exit Sub
                End If

                ' The row's depth decides where the data comes from. For an XML row, the parent is
                ' its tax-code row, which supplies company data, and the grandparent is the top
                ' row, which supplies the reception date and communication id. For a top row the
                ' parent is Nothing and the else branch runs.
                Dim tmpr As GridEXRow = lR.Parent
                If Not tmpr Is Nothing Then
                    CODICEAZIENDA = tmpr.Cells("codiceaz").Value
                    DICHIARANTE = tmpr.Cells("Dichiarante_CodiceFiscale").Value
                    DATAINVIO = tmpr.Cells("DataCreazione").Value
                    DENOMINAZIONE = tmpr.Cells("Denominazione").Value
                    tmpr = tmpr.Parent
                End If

                If Not tmpr Is Nothing Then
                    NOMEFILEXML = lR.Cells("NOMEFILEXML").Value
                    PROGRESSIVOINVIO = lR.Cells("ProgressivoInvio").Value
                    ' A single XML is cancelled by its own progressive, with the zip progressive
                    ' passed as 0. A whole submission uses the zip progressive, with
                    ' PROGRESSIVOINVIO passed as 0.
                    PROGRESSIVOINVIOZIP = 0
                    IDINVIO = lR.Cells("IdInvio").Value
                    DATAORARICEZIONE = tmpr.Cells("DATAORARICEZIONE").Value
                    IDCOMUNICAZIONE = tmpr.Cells("IDCOMUNICAZIONE").Value
                Else
                    NOMEFILEXML = lR.Cells("NOMEFILEFIRMATO").Value
                    PROGRESSIVOINVIO = 0
                    PROGRESSIVOINVIOZIP = lR.Cells("ProgressivoInvioZIP").Value
                    IDINVIO = lR.Cells("IdInvio").Value
                    DATAORARICEZIONE = lR.Cells("DATAORARICEZIONE").Value
                    IDCOMUNICAZIONE = lR.Cells("IDCOMUNICAZIONE").Value
                    ' For a top row, the company details are read from its first tax code row, if it
                    ' has one (a submission without a zip name has none).
                    Dim lRigaList() As GridEXRow = lR.GetChildRows
                    If lRigaList.Length > 0 Then tmpr = lRigaList(0)
                    If Not tmpr Is Nothing Then
                        CODICEAZIENDA = tmpr.Cells("codiceaz").Value
                        DICHIARANTE = tmpr.Cells("Dichiarante_CodiceFiscale").Value
                        DATAINVIO = tmpr.Cells("DataCreazione").Value
                        DENOMINAZIONE = tmpr.Cells("Denominazione").Value
                    End If
                End If
                ' The dialog receives the selected tax code and all collected values before
                ' ShowDialog, which blocks until the dialog closes. The grid is then reloaded.
                frmAn.lblCF.Text = cmbCF.SelectedValue
                frmAn.RichiamaModelli(NOMEFILEXML, PROGRESSIVOINVIO, PROGRESSIVOINVIOZIP, IDINVIO, _
                                      DATAORARICEZIONE, CODICEAZIENDA, DICHIARANTE, DATAINVIO, _
                                      DENOMINAZIONE, IDCOMUNICAZIONE)
                frmAn.ShowDialog(Me)
                RichiamaModelli()
            ' An ESPORTAXML link exports the zip of the submission it belongs to; the toolbar
            ' command calls the same method.
            Case "ESPORTAXML"
                EsportaFilexml()
        End Select
    End Sub

    ''' <summary>
    ''' Returns True only when the first FILECREATI record for model nIDModello has a non-empty
    ''' idinvio. No record, a null or empty id, or an error all give False.
    ''' </summary>
    Private Function ControlloEffettivoInvio(ByVal nIDModello As Long, ByVal IDCODICE As String) As Boolean
        ControlloEffettivoInvio = False
        Try
            Dim RTF As New ADODB.Recordset
            RTF.Open("SELECT * FROM FILECREATI WHERE IDMODELLO=" & nIDModello & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly, -1)
            If RTF.EOF = False Then
                If Not IsDBNull(RTF.Fields("idinvio").Value) Then
                    If Len(RTF.Fields("idinvio").Value) > 0 Then
                        ControlloEffettivoInvio = True
                    End If
                End If
            End If
            RTF.Close()
            RTF = Nothing
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "ControlloEffettivoInvio", False)
        End Try
    End Function

    ''' <summary>
    ''' Requests every outcome still missing: each top row and each XML row whose RICEVUTA is empty
    ''' gets a download call with False as the third argument. Tax-code rows are not checked
    ''' themselves. Base is closed and reopened before the grid is reloaded. The form is re-enabled
    ''' after the Try, even when an error occurs.
    ''' </summary>
    Private Sub cmbVerifica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVerifica.Click
        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim lR As GridEXRow
            Dim lRf As GridEXRow
            Dim lRfi As GridEXRow
            Dim arrCom() As GridEXRow = rptcListaModelli.GetRows
            Dim arrFat() As GridEXRow
            Dim arrRicevute() As GridEXRow

            For xx As Integer = 0 To arrCom.Length - 1
                lR = arrCom(xx)
                ' Rows whose RICEVUTA already has text are skipped, so only outcomes not yet read
                ' are requested.
                If Len(lR.Cells("RICEVUTA").Value) = 0 Then
                    If AmbienteDITest = True Then
                        ScaricaEsitoSdiTest(lR.Cells("IDINVIO").Value, lR.Cells("PROGRESSIVOINVIOZIP").Value, False)
                    Else
                        ScaricaEsitoSdi(lR.Cells("IDINVIO").Value, lR.Cells("PROGRESSIVOINVIOZIP").Value, False)
                    End If

                End If
                arrFat = lR.GetChildRows
                For xy As Integer = 0 To arrFat.Length - 1
                    lRf = arrFat(xy)
                    arrRicevute = lRf.GetChildRows
                    For xz As Integer = 0 To arrRicevute.Length - 1
                        lRfi = arrRicevute(xz)
                        If Len(lRfi.Cells("RICEVUTA").Value) = 0 Then
                            If AmbienteDITest = True Then
                                ScaricaEsitoSdiTest(lRfi.Cells("IDINVIO").Value, lRfi.Cells("PROGRESSIVOINVIOZIP").Value, False)
                            Else
                                ScaricaEsitoSdi(lRfi.Cells("IDINVIO").Value, lRfi.Cells("PROGRESSIVOINVIOZIP").Value, False)
                            End If
                        End If
                    Next
                Next
            Next
            MsgBox("Verifica effettuata", MsgBoxStyle.Information, "Controllio:")
            Base.Close()
            Base.Open()
            RichiamaModelli()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "cmbVerifica_Click", False)
        End Try
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets printDocument's name and centred header to the form title and its footer to today's
    ''' short date, switches it to landscape, and shows it in frmPrintPreview.
    ''' </summary>
    Private Sub cmdStampa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStampa.Click
        printDocument.DocumentName = Me.Text
        printDocument.PageHeaderCenter = Me.Text
        printDocument.PageFooterCenter = FormatDateTime(Now, DateFormat.ShortDate)
        printDocument.DefaultPageSettings.Landscape = True
        Dim frm As New frmPrintPreview
        frm.Show(printDocument, Me, Me.Text)
    End Sub

    ''' <summary>
    ''' Choosing the blank entry does not reload, so the grid keeps the previous code's rows until
    ''' another code is chosen or the refresh button is pressed.
    ''' </summary>
    Private Sub cmbCF_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCF.SelectedIndexChanged
        If Len(cmbCF.Text) > 0 Then
            RichiamaModelli()
        End If
    End Sub

    Private Sub cmbCF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCF.Click

    End Sub


    ''' <summary>
    ''' Copies the zip of the selected row's submission from PathAllegati\Filezip to a folder the
    ''' user picks, starting at the desktop. Any row level works, because the code first climbs to
    ''' the top row.
    ''' </summary>
    Public Sub EsportaFilexml()
        Dim lR As GridEXRow = rptcListaModelli.GetRow

        Dim lrInvio As GridEXRow = Nothing
        Dim lNomeFileZip As String = ""
        Dim RTFatture As New ADODB.Recordset

        If lR Is Nothing Then
            MsgBox("Nessun dato selezionato", MsgBoxStyle.Information, "Controllo:")
            Exit Sub
        End If

        Dim CartellaDestinazione As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)

        Dim fd As New System.Windows.Forms.FolderBrowserDialog
        fd.SelectedPath = CartellaDestinazione
        If fd.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        CartellaDestinazione = fd.SelectedPath


        Me.UseWaitCursor = True
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.Enabled = False

        Try
            ' The code climbs at most two parents. An XML row reaches its top row through its
            ' tax-code row, a tax-code row reaches it in one step, and a top row stays as it is.
            If Not lR.Parent Is Nothing Then
                lrInvio = lR.Parent
                If Not lrInvio.Parent Is Nothing Then
                    lrInvio = lrInvio.Parent
                End If
            End If
            If lrInvio Is Nothing Then
                lrInvio = lR
            End If

            ' The submission is found by the value in the top row's cell at index 3. The zip name
            ' comes from the first matching FILECREATI record and stays empty when none exists.
            RTFatture.Open("SELECT * FROM FILECREATI WHERE IDINVIO='" & TestoSQL(lrInvio.Cells(3).Value) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly, -1)
            If RTFatture.EOF = False Then
                lNomeFileZip = PathAllegati & "\Filezip\" & RTFatture.Fields("NOMEFILEZIP").Value
            End If
            RTFatture.Close() : RTFatture = Nothing

            ' If the target already exists, the user is asked whether to overwrite, with No as the
            ' default. Answering No leaves the file in place, so the copy is skipped. The closing
            ' message appears whether or not a file was copied.
            If Len(lNomeFileZip) > 0 Then
                If System.IO.File.Exists(lNomeFileZip) Then
                    If System.IO.File.Exists(CartellaDestinazione & "\" & Path.GetFileName(lNomeFileZip)) Then
                        If MsgBox("Il file " & CartellaDestinazione & "\" & Path.GetFileName(lNomeFileZip) & " esiste già, vuoi sovrascriverlo?", MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                            System.IO.File.Delete(CartellaDestinazione & "\" & Path.GetFileName(lNomeFileZip))
                        End If
                    End If
                    If Not System.IO.File.Exists(CartellaDestinazione & "\" & Path.GetFileName(lNomeFileZip)) Then FileCopy(lNomeFileZip, CartellaDestinazione & "\" & Path.GetFileName(lNomeFileZip))
                End If
            End If
            MsgBox("Creazione file terminata. Cartella destinazione file: " & CartellaDestinazione & "", MsgBoxStyle.Information, Me.Text)
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "EsportaFilexml", False)
        End Try
        ' The form is enabled again after the Try, so it never stays disabled after an error.
        Me.UseWaitCursor = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' The toolbar command "Esporta file XML" runs the same export as the ESPORTAXML grid link.
    ''' </summary>
    Private Sub UiCommandManager1_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles UiCommandManager1.CommandClick
        Select Case (e.Command.Key)

            Case "Esporta file XML"
                EsportaFilexml()

        End Select
    End Sub

    ''' <summary>
    ''' Prepares a value for a quoted SQL literal. Nothing and DBNull give an empty string; anything
    ''' else is converted with CStr and each single quote is doubled, so A'B becomes A''B.
    ''' </summary>
    Private Function TestoSQL(ByVal Valore As Object) As String
        If Valore Is Nothing OrElse IsDBNull(Valore) Then
            Return ""
        End If
        Return CStr(Valore).Replace("'", "''")
    End Function

End Class
