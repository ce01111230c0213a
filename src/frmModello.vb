Imports ADODB
Imports Janus.Windows.GridEX

''' <summary>
''' The main window: the communications in FRONTESPIZIO and the invoices of the chosen one, which
''' frmFattura creates and edits and AggiungiRiga writes back.
''' </summary>
Public Class frmModello

    ' The chosen communication, and the header of the invoice opened with Modifica.
    Private IDCOMUNICAZIONE As Long
    Private Periodo As String
    Private Rettifica As Boolean
    Private Vendite As Boolean
    Private IDTESTATA As Long

    Private Sub frmModello_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CaricaComunicazioni()
    End Sub

    ''' <summary>Lists the communications, each item's value its IDCOMUNICAZIONE, and keeps the choice.</summary>
    Friend Sub CaricaComunicazioni()
        Dim Rs As New ADODB.Recordset, Scelta As Object = cmbComunicazione.SelectedValue
        cmbComunicazione.Items.Clear()
        Rs.Open("SELECT IDCOMUNICAZIONE, TIPO, PERIODO, RETTIFICA FROM FRONTESPIZIO WHERE TIPO IN ('DTE','DTR') ORDER BY IDCOMUNICAZIONE", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        While Not Rs.EOF
            cmbComunicazione.Items.Add(Rs("IDCOMUNICAZIONE").Value & " - " & If(Rs("TIPO").Value = "DTE", "Fatture emesse", "Fatture ricevute") & " - " & Rs("PERIODO").Value & If(Rs("RETTIFICA").Value, " - RETTIFICA", ""), Rs("IDCOMUNICAZIONE").Value)
            Rs.MoveNext()
        End While
        Rs.Close()
        If Scelta IsNot Nothing Then cmbComunicazione.SelectedValue = Scelta
    End Sub

    Private Sub cmbComunicazione_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbComunicazione.SelectedIndexChanged
        If cmbComunicazione.SelectedIndex < 0 Then Exit Sub
        Dim Rs As ADODB.Recordset = Apri("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=?", LockTypeEnum.adLockReadOnly, cmbComunicazione.SelectedValue)
        IDCOMUNICAZIONE = Rs("IDCOMUNICAZIONE").Value
        CodiceAz = Rs("CODICEAZ").Value
        Periodo = Rs("PERIODO").Value & ""
        Rettifica = Rs("RETTIFICA").Value
        Vendite = Rs("TIPO").Value = "DTE"
        Rs.Close()
        CaricaFatture()
    End Sub

    ''' <summary>Shows the invoices of the chosen communication.</summary>
    Private Sub CaricaFatture()
        Dim Rs As ADODB.Recordset = Apri("SELECT * FROM " & Tabella("TESTATA") & " WHERE IDCOMUNICAZIONE=? ORDER BY IDTESTATA", LockTypeEnum.adLockReadOnly, IDCOMUNICAZIONE)
        rptcListaFatture.ClearItems()
        While Not Rs.EOF
            Dim Riga As GridEXRow = rptcListaFatture.AddItem
            Riga.BeginEdit()
            Riga.Cells("IDTESTATA").Value = Rs("IDTESTATA").Value
            Riga.Cells("Numero").Value = Rs("Numero").Value
            Riga.Cells("Data").Value = FormatDateTime(Rs("Data").Value, vbShortDate)
            Riga.Cells("TipoDocumento").Value = Rs("TipoDocumento").Value
            Riga.Cells("Controparte").Value = If(Trim(Rs("CF_Denominazione").Value & "") <> "", Rs("CF_Denominazione").Value, Trim(Rs("CF_Cognome").Value & " " & Rs("CF_Nome").Value))
            Riga.Cells("IdFiscale").Value = If(Trim(Rs("CF_IdFiscaleIVA_IdCodice").Value & "") <> "", Rs("CF_IdFiscaleIVA_IdPaese").Value & Rs("CF_IdFiscaleIVA_IdCodice").Value, Rs("CF_CodiceFiscale").Value)
            Riga.Cells("ERRORI").Value = Rs("ERRORI").Value
            Riga.EndEdit()
            Rs.MoveNext()
        End While
        Rs.Close()
    End Sub

    ''' <summary>
    ''' Opens the invoice as a window owned by this one, which stays disabled until it closes: frmFattura
    ''' closes itself where it means to, while ShowDialog would close it on any button with a DialogResult.
    ''' </summary>
    Private Sub cmdFattura_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNuova.Click, cmdModifica.Click, rptcListaFatture.MouseDoubleClick
        Dim Fattura As frmFattura = ApriFattura(sender IsNot cmdNuova)
        If Fattura Is Nothing Then Exit Sub
        AddHandler Fattura.FormClosed, Sub()
                                           Enabled = True
                                           ' A correction written by the form is a new communication.
                                           CaricaComunicazioni()
                                       End Sub
        Enabled = False
        Fattura.Show(Me)
    End Sub

    ''' <summary>
    ''' A frmFattura for the chosen communication: a new invoice, or the current one of the list loaded
    ''' into the basModulo fields, its IDTESTATA kept for AggiungiRiga. Nothing without a choice.
    ''' </summary>
    Friend Function ApriFattura(ByVal bModifica As Boolean) As frmFattura
        If IDCOMUNICAZIONE = 0 Then Return Nothing
        If bModifica Then
            Dim Riga As GridEXRow = rptcListaFatture.GetRow()
            If Riga Is Nothing Then Return Nothing
            IDTESTATA = Riga.Cells("IDTESTATA").Value
            CaricaFattura()
        End If
        ApriFattura = New frmFattura
        ApriFattura.Rigo(bModifica, Vendite, Not Vendite, IDCOMUNICAZIONE, Periodo, Rettifica)
    End Function

    ''' <summary>Loads the header IDTESTATA and its VAT lines into the basModulo fields and arrays.</summary>
    Private Sub CaricaFattura()
        Dim Rs As ADODB.Recordset = Apri("SELECT * FROM " & Tabella("TESTATA") & " WHERE IDCOMUNICAZIONE=? AND IDTESTATA=?", LockTypeEnum.adLockReadOnly, IDCOMUNICAZIONE, IDTESTATA)
        For Each Campo As Reflection.FieldInfo In CampiControparte()
            Campo.SetValue(Nothing, Rs(Campo.Name).Value & "")
        Next
        TipoDocumento = Rs("TipoDocumento").Value
        Data = Rs("Data").Value
        Numero = Rs("Numero").Value & ""
        If Not Vendite Then DataRegistrazione = Rs("DataRegistrazione").Value
        Rettifica_IdFile = Rs("Rettifica_IdFile").Value & ""
        Rettifica_Posizione = If(IsDBNull(Rs("Rettifica_Posizione").Value), 0, Rs("Rettifica_Posizione").Value)
        basModulo.ERRORI = Rs("ERRORI").Value
        Rs.Close()

        For Each Elenco As Array In New Array() {ImponibileImporto, Imposta, Aliquota, Natura, Detraibile, Deducibile, EsigibilitaIVA}
            Array.Clear(Elenco, 0, Elenco.Length)
        Next
        Rs = Apri("SELECT * FROM " & Tabella("CORPO") & " WHERE IDCOMUNICAZIONE=? AND IDTESTATA=? ORDER BY IDCORPO", LockTypeEnum.adLockReadOnly, IDCOMUNICAZIONE, IDTESTATA)
        For I As Integer = 0 To 10
            If Rs.EOF Then Exit For
            ImponibileImporto(I) = Rs("ImponibileImporto").Value
            Imposta(I) = Rs("Imposta").Value
            Aliquota(I) = Rs("Aliquota").Value
            Natura(I) = Rs("Natura").Value & ""
            Detraibile(I) = Rs("Detraibile").Value
            Deducibile(I) = Rs("Deducibile").Value
            EsigibilitaIVA(I) = Rs("EsigibilitaIVA").Value & ""
            Rs.MoveNext()
        Next
        Rs.Close()
    End Sub

    ''' <summary>
    ''' Writes the invoice that frmFattura.Salva left in basModulo into the chosen communication: a new
    ''' header with the next IDTESTATA, or the header opened with Modifica with its lines replaced.
    ''' </summary>
    Public Sub AggiungiRiga(ByVal bModifica As Boolean, ByVal bVendite As Boolean, ByVal bAcquisti As Boolean, ByVal Salva As Boolean)
        Try
            If Salva Then
                Dim Rs As ADODB.Recordset
                If Not bModifica Then
                    Rs = Apri("SELECT MAX(IDTESTATA) FROM " & Tabella("TESTATA") & " WHERE IDCOMUNICAZIONE=?", LockTypeEnum.adLockReadOnly, IDCOMUNICAZIONE)
                    IDTESTATA = If(IsDBNull(Rs(0).Value), 0, Rs(0).Value) + 1
                    Rs.Close()
                End If

                Rs = Apri("SELECT * FROM " & Tabella("TESTATA") & " WHERE IDCOMUNICAZIONE=? AND IDTESTATA=?", LockTypeEnum.adLockOptimistic, IDCOMUNICAZIONE, IDTESTATA)
                If Rs.EOF Then
                    Rs.AddNew()
                    Rs("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONE
                    Rs("IDTESTATA").Value = IDTESTATA
                End If
                Rs("CodiceAZ").Value = CodiceAz
                For Each Campo As Reflection.FieldInfo In CampiControparte()
                    Rs(Campo.Name).Value = Trim(Campo.GetValue(Nothing))
                Next
                Rs("TipoDocumento").Value = TipoDocumento
                Rs("Data").Value = Data
                Rs("Numero").Value = Numero
                If bAcquisti Then Rs("DataRegistrazione").Value = DataRegistrazione
                Rs("Rettifica_IdFile").Value = Rettifica_IdFile
                Rs("Rettifica_Posizione").Value = Rettifica_Posizione
                Rs("ERRORI").Value = basModulo.ERRORI
                Rs.Update()
                Rs.Close()

                Comando("DELETE FROM " & Tabella("CORPO") & " WHERE IDCOMUNICAZIONE=? AND IDTESTATA=?", IDCOMUNICAZIONE, IDTESTATA).Execute()
                Rs = Apri("SELECT * FROM " & Tabella("CORPO") & " WHERE IDCOMUNICAZIONE=? AND IDTESTATA=?", LockTypeEnum.adLockOptimistic, IDCOMUNICAZIONE, IDTESTATA)
                Dim k As Integer = 1
                For I As Integer = 0 To 10
                    ' The lines that Rigo shows: amounts or a nature.
                    If ImponibileImporto(I) + Imposta(I) + Aliquota(I) <> 0 Or Trim(Natura(I)) <> "" Then
                        Rs.AddNew()
                        Rs("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONE
                        Rs("IDTESTATA").Value = IDTESTATA
                        Rs("IDCORPO").Value = k
                        Rs("CodiceAZ").Value = CodiceAz
                        Rs("ImponibileImporto").Value = ImponibileImporto(I)
                        Rs("Imposta").Value = Imposta(I)
                        Rs("Aliquota").Value = Aliquota(I)
                        Rs("Natura").Value = Mid(Natura(I), 1, 2)
                        Rs("Detraibile").Value = Detraibile(I)
                        Rs("Deducibile").Value = Deducibile(I)
                        Rs("EsigibilitaIVA").Value = Mid(EsigibilitaIVA(I), 1, 1)
                        Rs.Update()
                        k += 1
                    End If
                Next
                Rs.Close()
            End If
            CaricaFatture()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "AggiungiRiga", False)
        End Try
    End Sub

    Private Sub cmdEsitoInvii_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEsitoInvii.Click
        Using Esito As New frmGestioneInvii
            Esito.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>The table of the chosen communication: VENDITE_ for DTE, ACQUISTI_ for DTR.</summary>
    Private Function Tabella(ByVal Parte As String) As String
        Return If(Vendite, "VENDITE_", "ACQUISTI_") & Parte
    End Function

    ''' <summary>The basModulo fields of the counterpart and its fiscal representative, named as their columns.</summary>
    Private Function CampiControparte() As IEnumerable(Of Reflection.FieldInfo)
        Return GetType(basModulo).GetFields().Where(Function(Campo) Campo.Name.StartsWith("CF_"))
    End Function

    ''' <summary>A command on Base whose "?" take the given ids in order.</summary>
    Private Function Comando(ByVal Sql As String, ByVal ParamArray Valori() As Object) As ADODB.Command
        Comando = New ADODB.Command With {.ActiveConnection = Base, .CommandText = Sql}
        For Each Valore As Object In Valori
            Comando.Parameters.Append(Comando.CreateParameter(, DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, , Valore))
        Next
    End Function

    Private Function Apri(ByVal Sql As String, ByVal Blocco As LockTypeEnum, ByVal ParamArray Valori() As Object) As ADODB.Recordset
        Apri = New ADODB.Recordset
        Apri.Open(Comando(Sql, Valori), , CursorTypeEnum.adOpenKeyset, Blocco)
    End Function
End Class
