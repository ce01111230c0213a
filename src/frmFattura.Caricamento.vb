' Loads one invoice entry into an edit form. The constructor and Rigo fill the lookup lists. Rigo
' then copies the header values and up to eleven VAT summary slots held on the form into the text
' boxes, the date pickers and the rptcListaCormpo grid. For a new entry it starts with a single
' blank grid row instead. The Natura and EsigibilitaIVA grid columns are edited through drop-down
' lists whose labels equal the strings TestoNatura and TestoEsigibilitaIVA return, and
' DropDownHide copies the chosen label into the current row. Toolbar commands and a double-click
' add blank rows or delete the first selected row, and cell edits trigger a Refetch so the grid
' redraws.
Partial Public Class frmFattura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The defaults describe a new sales entry. The combos are filled only after
    ''' InitializeComponent because they write into controls it creates, and Rigo later overwrites
    ''' these flags and refills the lists.
    ''' </summary>
    Public Sub New()
        Rettifica = False
        Modifica = False
        Vendite = True
        Acquisti = False
        InitializeComponent()
        RiempiComboTipoDocumento()
        RiempiComboNatura()
        RiempiComboEsigibilita()
    End Sub
    ''' <summary>
    ''' Double-clicking the grid appends a blank row, the same as the cmdInserisci command.
    ''' </summary>
    Public Sub rptcListaCormpo_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rptcListaCormpo.MouseDoubleClick
        InserisciRigoVuoto()
    End Sub
    ''' <summary>
    ''' Prepares the form for one entry: bModifica loads the values held on the form, otherwise the
    ''' form starts blank. bAcquisti selects type DTR instead of DTE for the lookups, and mRettifica
    ''' adds a second lookup whose identifier takes precedence.
    ''' </summary>
    Public Sub Rigo(ByVal bModifica As Boolean,
                ByVal bVendite As Boolean, ByVal bAcquisti As Boolean, ByVal mIDCOMUNICAZIONE As Long, ByVal Periodo As String,
                ByVal mRettifica As Boolean)
        On Error GoTo ERR_TESTA
        Dim I As Integer, Dta As Date, rsFatture As ADODB.Recordset

        Dta = FormatDateTime(Now, vbShortDate)
        rsFatture = New ADODB.Recordset
        Dim TIPO_DOC As String = "DTE"
        ' Example: bAcquisti True gives TIPO_DOC "DTR", which becomes the TIPO filter in both
        ' queries below.
        If bAcquisti Then
            TIPO_DOC = "DTR"
        End If


        ' For a new entry, both dates are set to 31/12/2017 whenever the current year is after
        ' 2017, and in other years the pickers keep whatever value they already had. An edited
        ' entry starts from today, then Data and DataRegistrazione override that when they hold
        ' valid dates.
        If bModifica = False Then
            If Year(Dta) > 2017 Then
                dtpData.Value = CDate("31/12/2017")
                dtpDataReg.Value = CDate("31/12/2017")
            End If
        Else
            dtpData.Value = Dta
            dtpDataReg.Value = Dta
        End If

        lblPeriodo.Text = Periodo
        IDCOMUNICAZIONE = mIDCOMUNICAZIONE

        ' The parameters are stored in the form fields before anything else runs, because the code
        ' below reads the fields, not the parameters.
        Modifica = bModifica
        Vendite = bVendite
        Acquisti = bAcquisti
        Rettifica = mRettifica

        ' Each fill clears its list first, so calling Rigo again does not duplicate entries. It
        ' also resets the document type to TD01 before the saved value is applied.
        Call RiempiComboTipoDocumento()
        Call RiempiComboNatura()
        Call RiempiComboEsigibilita()

        If Vendite = True Then
            Text = "Fatture emesse"
        End If
        ' Acquisti is tested after Vendite, so if both flags are True the title shows received
        ' invoices. If neither is set, the title stays as it was.
        If Acquisti = True Then
            Text = "Fatture ricevute"
        End If
        If Modifica = True Then

            txtCF_IdFiscaleIVA_IdPaese.Text = CF_IdFiscaleIVA_IdPaese
            txtCF_IdFiscaleIVA_IdCodice.Text = CF_IdFiscaleIVA_IdCodice
            txtCF_CodiceFiscale.Text = CF_CodiceFiscale
            txtCF_Denominazione.Text = CF_Denominazione
            txtCF_Nome.Text = CF_Nome
            txtCF_Cognome.Text = CF_Cognome
            txtCF_Sede_Indirizzo.Text = CF_Sede_Indirizzo
            txtCF_Sede_NumeroCivico.Text = CF_Sede_NumeroCivico
            txtCF_Sede_CAP.Text = CF_Sede_CAP
            txtCF_Sede_Comune.Text = CF_Sede_Comune
            txtCF_Sede_Provincia.Text = CF_Sede_Provincia
            txtCF_Sede_Nazione.Text = CF_Sede_Nazione
            txtCF_StabileOrganizzazione_Indirizzo.Text = CF_StabileOrganizzazione_Indirizzo
            txtCF_StabileOrganizzazione_NumeroCivico.Text = CF_StabileOrganizzazione_NumeroCivico
            txtCF_StabileOrganizzazione_CAP.Text = CF_StabileOrganizzazione_CAP
            txtCF_StabileOrganizzazione_Comune.Text = CF_StabileOrganizzazione_Comune
            txtCF_StabileOrganizzazione_Provincia.Text = CF_StabileOrganizzazione_Provincia
            txtCF_StabileOrganizzazione_Nazione.Text = CF_StabileOrganizzazione_Nazione
            txtCF_RappresentanteFiscale_IdPaese.Text = CF_RappresentanteFiscale_IdPaese
            txtCF_RappresentanteFiscale_IdCodice.Text = CF_RappresentanteFiscale_IdCodice
            txtCF_RappresentanteFiscale_Denominazione.Text = CF_RappresentanteFiscale_Denominazione
            txtCF_RappresentanteFiscale_Nome.Text = CF_RappresentanteFiscale_Nome
            txtCF_RappresentanteFiscale_Cognome.Text = CF_RappresentanteFiscale_Cognome

            ' The saved code must match one of the values given to Items.Add, such as "TD04"; the
            ' combo has just been reset to TD01.
            cmbTipoDocumento.SelectedValue = TipoDocumento

            If IsDate(Data) Then dtpData.Value = FormatDateTime(Data, vbShortDate)
            txtNumero.Text = Numero
            ' Sales entries get no editable registration date. For purchases, the saved date is
            ' applied only when it parses as a date, otherwise the earlier value remains.
            If Vendite = True Then
                lblDataRegistrazione.Enabled = False
                dtpDataReg.Enabled = False
            Else
                lblDataRegistrazione.Enabled = True
                dtpDataReg.Enabled = True
                If IsDate(DataRegistrazione) Then dtpDataReg.Value = DataRegistrazione
            End If


            txtRettifica_IdFile.Text = Rettifica_IdFile
            txtRettifica_Posizione.Value = Rettifica_Posizione


            ' Only the first matching row is read.
            rsFatture.Open("SELECT * FROM FILECREATI WHERE IDMODELLO=" & IDCOMUNICAZIONE & " AND TIPO='" & TIPO_DOC & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            ' An empty result or a null IDINVIOSINGOLO leaves txtIDInvio unchanged.
            If Not rsFatture.EOF Then
                If Not IsDBNull(rsFatture.Fields("IDINVIOSINGOLO").Value) Then
                    txtIDInvio.Text = rsFatture.Fields("IDINVIOSINGOLO").Value
                End If
            End If
            rsFatture.Close()
            rsFatture = Nothing
            ' For a correction, the FRONTESPIZIO lookup runs second, so a non-null identifier
            ' found there replaces the one from FILECREATI.
            If Rettifica = True Then
                rsFatture = New ADODB.Recordset
                rsFatture.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='" & TIPO_DOC & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rsFatture.EOF Then
                    If Not IsDBNull(rsFatture.Fields("IDINVIOSINGOLO").Value) Then
                        txtIDInvio.Text = rsFatture.Fields("IDINVIOSINGOLO").Value
                    End If
                End If
                rsFatture.Close()
                rsFatture = Nothing
            End If

            ' Eleven slots, indexes 0 to 10, are scanned. A slot becomes a row when
            ' ImponibileImporto + Imposta + Aliquota is nonzero, or failing that when Natura is
            ' not blank. Example: 0, 0, 0 with Natura "N2" gives a row showing "N2 non soggette",
            ' while 100, -100, 0 sum to zero and are skipped unless Natura is set.
            For I = 0 To 10
                If ImponibileImporto(I) + Imposta(I) + Aliquota(I) <> 0 Then
                    Dim Rowl As Janus.Windows.GridEX.GridEXRow = rptcListaCormpo.AddItem
                    Rowl.BeginEdit()
                    Rowl.Cells("ImponibileImporto").Value = ImponibileImporto(I)
                    Rowl.Cells("Imposta").Value = Imposta(I)
                    Rowl.Cells("Aliquota").Value = Aliquota(I)
                    ' Stored codes are turned into the same labels the drop-downs offer; an
                    ' unknown code becomes an empty cell.
                    Rowl.Cells("Natura").Value = TestoNatura(Natura(I))
                    ' Detraibile is shown as text with two decimals, so 40 appears as 40.00 in the
                    ' current culture's number format.
                    Rowl.Cells("Detraibile").Value = FormatNumber(Detraibile(I), 2)
                    Rowl.Cells("Deducibile").Value = Deducibile(I)
                    Rowl.Cells("EsigibilitaIVA").Value = TestoEsigibilitaIVA(EsigibilitaIVA(I))
                    Rowl.EndEdit()
                Else
                    If Trim(Natura(I)) <> "" Then
                        Dim Rowl As Janus.Windows.GridEX.GridEXRow = rptcListaCormpo.AddItem
                        Rowl.BeginEdit()
                        Rowl.Cells("ImponibileImporto").Value = ImponibileImporto(I)
                        Rowl.Cells("Imposta").Value = Imposta(I)
                        Rowl.Cells("Aliquota").Value = Aliquota(I)
                        Rowl.Cells("Natura").Value = TestoNatura(Natura(I))
                        Rowl.Cells("Detraibile").Value = FormatNumber(Detraibile(I), 2)
                        Rowl.Cells("Deducibile").Value = Deducibile(I)
                        Rowl.Cells("EsigibilitaIVA").Value = TestoEsigibilitaIVA(EsigibilitaIVA(I))
                        Rowl.EndEdit()
                    End If
                End If
            Next
        Else
            If Vendite = True Then
                lblDataRegistrazione.Enabled = False
                dtpDataReg.Enabled = False
            Else
                lblDataRegistrazione.Enabled = True
                dtpDataReg.Enabled = True
            End If
            ' A new entry starts with one blank row ready for input.
            InserisciRigoVuoto()
        End If
        Exit Sub
ERR_TESTA:
        Cursor.Current = Cursors.Default
        ' GestioneERRORE decides the outcome. Any answer other than "N" resumes at the statement
        ' after the failing one, so later fields still load, while "N" ends Rigo at that point.
        If GestioneERRORE(Err.Number, Err.Description, "Rigo", False) <> "N" Then
            Resume Next
        End If
    End Sub
    ''' <summary>
    ''' Maps a nature code from N1 to N7 to its full label. Any other value, blank included, yields
    ''' an empty string.
    ''' </summary>
    Private Function TestoNatura(ByVal CodiceNatura As String) As String
        TestoNatura = ""
        If CodiceNatura = "N1" Then TestoNatura = "N1 escluse ex art.15"
        If CodiceNatura = "N2" Then TestoNatura = "N2 non soggette"
        If CodiceNatura = "N3" Then TestoNatura = "N3 non imponibili"
        If CodiceNatura = "N4" Then TestoNatura = "N4 esenti"
        If CodiceNatura = "N5" Then TestoNatura = "N5 regime del margine / IVA non esposta in fattura"
        If CodiceNatura = "N6" Then TestoNatura = "N6 inversione contabile (reverse charge)"
        If CodiceNatura = "N7" Then TestoNatura = "N7 IVA assolta in altro stato UE"
    End Function
    ''' <summary>
    ''' Maps I, D or S to the full label of the VAT due-date regime. Any other value yields an empty
    ''' string.
    ''' </summary>
    Private Function TestoEsigibilitaIVA(ByVal CodiceNatura As String) As String
        TestoEsigibilitaIVA = ""
        If CodiceNatura = "I" Then TestoEsigibilitaIVA = "I IVA ad esigibilità immediata"
        If CodiceNatura = "D" Then TestoEsigibilitaIVA = "D IVA ad esigibilità differita"
        If CodiceNatura = "S" Then TestoEsigibilitaIVA = "S scissione dei pagamenti"
    End Function
    ''' <summary>
    ''' The second argument of each Add is the value that SelectedValue matches in Rigo; the first
    ''' is the text the user sees.
    ''' </summary>
    Private Sub RiempiComboTipoDocumento()
        cmbTipoDocumento.Items.Clear()
        cmbTipoDocumento.Items.Add("TD01 - fattura", "TD01")
        cmbTipoDocumento.Items.Add("TD04 - nota di credito", "TD04")
        cmbTipoDocumento.Items.Add("TD05 - nota di debito", "TD05")
        cmbTipoDocumento.Items.Add("TD07 - fattura semplificata", "TD07")
        cmbTipoDocumento.Items.Add("TD08 - nota di credito semplificata", "TD08")
        cmbTipoDocumento.Items.Add("TD10 - fattura di acquisto intracomunitario beni", "TD10")
        cmbTipoDocumento.Items.Add("TD11 - fattura di acquisto intracomunitario servizi", "TD11")
        cmbTipoDocumento.Items.Add("TD12 - documento riepilogatico (art.6, DPR 695/1996)", "TD12")
        cmbTipoDocumento.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' The leading empty item lets the user clear a row's nature. Each label must stay identical to
    ''' TestoNatura's output so that loaded rows and picked rows show the same text.
    ''' </summary>
    Private Sub RiempiComboNatura()
        Dim Riga As Janus.Windows.GridEX.GridEXRow

        With rptcListaCormpo.DropDowns("cmbNatura")
            .ClearItems()

            Riga = .AddItem
            Riga.BeginEdit()
            Riga.Cells("cmbNatura").Value = ""
            Riga.EndEdit()

            Riga = .AddItem
            Riga.BeginEdit()
            Riga.Cells("cmbNatura").Value = "N1 escluse ex art.15"
            Riga.EndEdit()

            Riga = .AddItem
            Riga.BeginEdit()
            Riga.Cells("cmbNatura").Value = "N2 non soggette"
            Riga.EndEdit()

            Riga = .AddItem
            Riga.BeginEdit()
            Riga.Cells("cmbNatura").Value = "N3 non imponibili"
            Riga.EndEdit()

            Riga = .AddItem
            Riga.BeginEdit()
            Riga.Cells("cmbNatura").Value = "N4 esenti"
            Riga.EndEdit()

            Riga = .AddItem
            Riga.BeginEdit()
            Riga.Cells("cmbNatura").Value = "N5 regime del margine / IVA non esposta in fattura"
            Riga.EndEdit()

            Riga = .AddItem
            Riga.BeginEdit()
            Riga.Cells("cmbNatura").Value = "N6 inversione contabile (reverse charge)"
            Riga.EndEdit()

            Riga = .AddItem
            Riga.BeginEdit()
            Riga.Cells("cmbNatura").Value = "N7 IVA assolta in altro stato UE"
            Riga.EndEdit()

        End With
    End Sub
    ''' <summary>
    ''' Same layout as RiempiComboNatura, but the label is written to the first cell by index rather
    ''' than by key. The labels mirror TestoEsigibilitaIVA.
    ''' </summary>
    Private Sub RiempiComboEsigibilita()
        Dim Riga As Janus.Windows.GridEX.GridEXRow

        With rptcListaCormpo.DropDowns("cmdEsigibilitaIVA")
            .ClearItems()

            Riga = .AddItem
            Riga.BeginEdit()
            Riga.Cells(0).Value = ""
            Riga.EndEdit()

            Riga = .AddItem
            Riga.BeginEdit()
            Riga.Cells(0).Value = "I IVA ad esigibilità immediata"
            Riga.EndEdit()

            Riga = .AddItem
            Riga.BeginEdit()
            Riga.Cells(0).Value = "D IVA ad esigibilità differita"
            Riga.EndEdit()

            Riga = .AddItem
            Riga.BeginEdit()
            Riga.Cells(0).Value = "S scissione dei pagamenti"
            Riga.EndEdit()
        End With
    End Sub

    ''' <summary>
    ''' When a drop-down closes on the Natura or EsigibilitaIVA column, the chosen label is copied
    ''' into both Value and Text of the current row's cell, and then the grid is refetched. Other
    ''' columns are ignored.
    ''' </summary>
    Private Sub rptcListaCormpo_DropDownHide(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.DropDownHideEventArgs) Handles rptcListaCormpo.DropDownHide

        Try
            Select Case e.Column.Key
                Case "Natura"
                    Dim Dropdown As Janus.Windows.GridEX.GridEXDropDown = rptcListaCormpo.DropDowns("cmbNatura")
                    Dim RowS As Janus.Windows.GridEX.GridEXRow = rptcListaCormpo.GetRow
                    ' The first selected drop-down item is used. If this lookup throws, the empty
                    ' Catch ends the handler before BeginEdit, so the row keeps its old value.
                    Dim RowDropDown As Janus.Windows.GridEX.GridEXRow = Dropdown.SelectedItems(0).GetRow
                    If RowS Is Nothing Then Exit Sub
                    If RowDropDown Is Nothing Then Exit Sub

                    RowS.BeginEdit()
                    RowS.Cells("Natura").Value = RowDropDown.Cells("cmbNatura").Value
                    RowS.Cells("Natura").Text = RowDropDown.Cells("cmbNatura").Value
                    RowS.EndEdit()
                    rptcListaCormpo.Refetch()
                Case "EsigibilitaIVA"
                    Dim Dropdown As Janus.Windows.GridEX.GridEXDropDown = rptcListaCormpo.DropDowns("cmdEsigibilitaIVA")
                    Dim RowS As Janus.Windows.GridEX.GridEXRow = rptcListaCormpo.GetRow
                    Dim RowDropDown As Janus.Windows.GridEX.GridEXRow = Dropdown.SelectedItems(0).GetRow
                    If RowS Is Nothing Then Exit Sub
                    If RowDropDown Is Nothing Then Exit Sub

                    RowS.BeginEdit()
                    RowS.Cells("EsigibilitaIVA").Value = RowDropDown.Cells(0).Value
                    RowS.Cells("EsigibilitaIVA").Text = RowDropDown.Cells(0).Value
                    RowS.EndEdit()
                    rptcListaCormpo.Refetch()
            End Select

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Refetching after every cell edit makes the grid redisplay the committed value.
    ''' </summary>
    Private Sub rptcListaCormpo_CellUpdated(sender As Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles rptcListaCormpo.CellUpdated
        rptcListaCormpo.Refetch()
    End Sub

    ''' <summary>
    ''' cmdInserisci appends a blank row, and cmdElimina deletes one row; other command keys do
    ''' nothing here.
    ''' </summary>
    Private Sub uiCommandManagerStandard_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles uiCommandManagerStandard.CommandClick

        Select Case e.Command.Key

            Case "cmdInserisci"
                InserisciRigoVuoto()

            Case "cmdElimina"

                '''''''''''''ELIMINA RIGA''''''''''''''''''''''''''''''''''
                Dim Riga As Janus.Windows.GridEX.GridEXRow
                ' An empty grid has nothing to delete.
                If rptcListaCormpo.RowCount = 0 Then Exit Sub

                ' From here, runtime errors are skipped and execution continues with the next
                ' statement.
                On Error Resume Next

                ' Only the first selected row is deleted, even when several are selected.
                Riga = rptcListaCormpo.SelectedItems(0).GetRow
                If Riga Is Nothing Then Exit Sub

                Err.Raise(0)

                Riga.BeginEdit()
                Riga.Delete()
                Riga.EndEdit()
                rptcListaCormpo.Refetch()


        End Select

    End Sub

End Class
