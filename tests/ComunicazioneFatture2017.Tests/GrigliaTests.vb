Imports System.Windows.Forms
Imports Xunit

''' <summary>The grids as the forms use them: the submissions list and the VAT lines of an invoice.</summary>
<Collection("Globali")>
Public Class GrigliaTests
    Inherits BaseDatiTest

    <Fact>
    Public Sub RichiamaModelli_MostraInvioDichiaranteEXmlConITestiDegliEsiti()
        ' Submission 10 groups files 1, 6 and 2 of the same zip, with declarants Alfa, Beta, Alfa.
        ' File 3 belongs to the other transmitter. Receipts exist only for IDs 10, 11 and 30.
        For Each Sql As String In {"INSERT INTO AZIENDE (CODICEAZ, CFTRASMITTENTE) VALUES ('AZ1', 'RSSMRA80A01H501U'), ('AZ2', 'VRDLGU70B02F205X')",
                                   "INSERT INTO FILECREATI (IDMODELLO, TIPO, IDCODICE, CODICEAZ, Dichiarante_CodiceFiscale, DENOMINAZIONE, NOMEFILEXML, NOMEFILEZIP, PROGRESSIVOINVIO, IDINVIO, IDINVIOSINGOLO, ERROREINVIO, PROGRESSIVOINVIOZIP) VALUES " &
                                   "(1, 'DTE', 'RSSMRA80A01H501U', 'AZ1', 'RSSMRA80A01H501U', 'Alfa srl', 'a1.xml', 'a.zip', 1, '10', '11', 'EI04', 1), " &
                                   "(6, 'DTE', 'RSSMRA80A01H501U', 'AZ2', 'VRDLGU70B02F205X', 'Beta spa', 'b2.xml', 'a.zip', 5, '10', '14', 'EI04', 1), " &
                                   "(2, 'DTR', 'RSSMRA80A01H501U', 'AZ1', 'RSSMRA80A01H501U', 'Alfa srl', 'a2.xml', 'a.zip', 2, '10', '12', 'EI04', 1), " &
                                   "(3, 'DTE', 'VRDLGU70B02F205X', 'AZ2', 'VRDLGU70B02F205X', 'Beta spa', 'b1.xml', 'b.zip', 1, '20', '21', '', 1), " &
                                   "(4, 'DTE', 'RSSMRA80A01H501U', 'AZ1', 'RSSMRA80A01H501U', 'Alfa srl', 'a3.xml', 'c.zip', 3, '30', '31', '', 2), " &
                                   "(5, 'DTE', 'RSSMRA80A01H501U', 'AZ1', 'RSSMRA80A01H501U', 'Alfa srl', 'a4.xml', 'd.zip', 4, '40', '41', '', 3)",
                                   "INSERT INTO RICEVUTE (IDINVIO, RICEVUTAESITO, RICEVUTAERRORE, NOMEFILERICEVUTA) VALUES ('10', 'SF02', 'EE02', NULL), ('11', 'SF03', '', NULL), ('30', 'SF02', '', 'r30.xml')"}
            Base.Execute(Sql)
        Next
        IO.File.WriteAllText(PathAllegati & "\FileRicevute\r30.xml", "<Ricevuta><Esito>ES01</Esito></Ricevuta>")
        Using Invii As New frmGestioneInvii
            Invii.Show()
            ' Choosing transmitter RSSMRA80A01H501U drops submission 20, leaving top-level rows
            ' 10, 30 and 40.
            Invii.cmbCF.SelectedValue = "RSSMRA80A01H501U"

            Dim Righe() As Janus.Windows.GridEX.GridEXRow = Invii.rptcListaModelli.GetRows
            ' Cell 3 holds the submission's IDINVIO.
            Assert.Equal({"10", "30", "40"}, Righe.Select(Function(r) CStr(r.Cells(3).Value)))
            ' Each submission has its own receipt's colour: none without a receipt, after a verified one.
            Assert.Equal(Drawing.Color.Green, Righe(1).Cells(0).FormatStyle.ForeColor)
            Assert.True(Righe(2).Cells(0).FormatStyle.ForeColor.IsEmpty)
            Dim Invio As Janus.Windows.GridEX.GridEXRow = Righe(0)
            Assert.Equal("10", Invio.Cells(3).Value)
            ' The stored code EI04 is shown as text, and the receipt's esito and error codes are
            ' merged into one described value.
            Assert.Equal("TIPO FILE NON CORRETTO", Invio.Cells("ERROREINVIO").Value)
            Assert.Equal("Elaborato EE02: Utente non abilitato", Invio.Cells("RICEVUTAESITO").Value)
            ' The declarants' files come interleaved (Alfa, Beta, Alfa); each stays under its own declarant.
            Assert.Equal({"Alfa srl", "Beta spa"}, Invio.GetChildRows.Select(Function(r) CStr(r.Cells("DENOMINAZIONE").Value)))
            Dim Dichiarante As Janus.Windows.GridEX.GridEXRow = Invio.GetChildRows()(0)
            Dim Xml() As Janus.Windows.GridEX.GridEXRow = Dichiarante.GetChildRows
            ' Under Alfa, the DTE and DTR files appear as issued and received invoices.
            Assert.Equal({"Fatture emesse", "Fatture ricevute"}, Xml.Select(Function(r) CStr(r.Cells("TIPO").Value)))
            ' File 11 has an SF03 receipt and shows Errore; file 12 has no receipt and shows
            ' nothing.
            Assert.Equal({"Errore", ""}, Xml.Select(Function(r) CStr(r.Cells("RICEVUTAESITO").Value)))
            ' Same object, so both xml rows hang under one declarant row and are not split by the
            ' interleaving.
            Assert.Same(Dichiarante, Xml(1).Parent)
        End Using
    End Sub

    <Fact>
    Public Sub EsportaFilexml_CartellaNonScrivibile_SegnalaLErroreERiabilitaLaFinestra()
        Base.Execute("INSERT INTO AZIENDE (CODICEAZ, CFTRASMITTENTE) VALUES ('AZ1', 'RSSMRA80A01H501U')")
        Base.Execute("INSERT INTO FILECREATI (IDMODELLO, TIPO, IDCODICE, Dichiarante_CodiceFiscale, NOMEFILEXML, NOMEFILEZIP, PROGRESSIVOINVIO, IDINVIO, IDINVIOSINGOLO, PROGRESSIVOINVIOZIP) VALUES (1, 'DTE', 'RSSMRA80A01H501U', 'RSSMRA80A01H501U', 'a1.xml', 'a.zip', 1, '10', '11', 1)")
        ' A zip file on disk, so the export has something to copy.
        IO.File.WriteAllText(PathAllegati & "\Filezip\a.zip", "zip")
        ' The folder that the dialog offers, and the user confirms, is one that nobody may write to.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", "/sys")
        Using Invii As New frmGestioneInvii
            Invii.Show()
            Invii.rptcListaModelli.Row = 0
            ' The folder dialog is confirmed, and the error prompt answered Yes (go on), as they show.
            Dim Risposta As New Timer With {.Interval = 200, .Enabled = True}
            ' Whichever of the two windows is open gets its AcceptButton clicked. If neither is
            ' open, or the window has no AcceptButton, the tick does nothing.
            AddHandler Risposta.Tick, Sub() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Text = "Browse For Folder" OrElse F.Text = "Gestione errore")?.AcceptButton?.PerformClick()
            Try
                Invii.EsportaFilexml()
            Finally
                Risposta.Dispose()
                ' Cleared in Finally, so the later tests of the collection never see the variable.
                Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Nothing)
            End Try

            ' After the failure the window must be enabled again, and the error must be logged
            ' under the method's name.
            Assert.True(Invii.Enabled)
            Assert.Contains("EsportaFilexml", IO.File.ReadAllText(PathAllegati & "\TrasmissioneDatiFatture2017.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub RigheIva_NuovoRigoNaturaSceltaEliminaRigo()
        Using Fattura As New frmFattura
            Fattura.Show()
            Fattura.Rigo(False, True, False, 1, "Secondo Semestre", False)
            Dim Griglia As Janus.Windows.GridEX.GridEX = Fattura.rptcListaCormpo
            Assert.Equal(1, Griglia.RowCount)

            Comando(Griglia, "Nuovo rigo")
            Assert.Equal(2, Griglia.RowCount)

            ' The Natura list of the new line, as the user picks in it.
            Dim Vista As DataGridView = Griglia.Controls.OfType(Of DataGridView).Single
            ' The grid's inner DataGridView: the Natura column, on row index 1, which is the new
            ' line.
            Vista.CurrentCell = Vista(Vista.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.HeaderText = "Natura").Index, 1)
            Vista.BeginEdit(False)
            Dim Natura1 As Object = Griglia.GetRow(0).Cells("Natura").Value
            CType(Vista.EditingControl, ComboBox).SelectedItem = "N2 non soggette"
            Application.DoEvents()
            ' Then a click on a cell of line 1: the pick stays in line 2 alone.
            Vista.CurrentCell = Vista(Vista.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.HeaderText = "Imponibile").Index, 0)
            Application.DoEvents()
            ' The dropdown's selection reflects the pick.
            Assert.Equal("N2 non soggette", Griglia.DropDowns("cmbNatura").SelectedItems(0).GetRow.Cells("cmbNatura").Value)
            Assert.Equal("N2 non soggette", Griglia.GetRow(1).Cells("Natura").Text)
            Assert.Equal(Natura1, Griglia.GetRow(0).Cells("Natura").Value)

            Griglia.Row = 0
            Comando(Griglia, "Elimina rigo")
            Assert.Equal("N2 non soggette", Assert.Single(Griglia.GetRows).Cells("Natura").Value)
        End Using
    End Sub

    ''' <summary>Opens the grid's context menu and clicks the item with that text.</summary>
    Private Sub Comando(ByVal Griglia As Control, ByVal Testo As String)
        ' The menu is opened at the grid's corner, so its items are clicked as in an open menu,
        ' then it is closed.
        Griglia.ContextMenuStrip.Show(Griglia, Drawing.Point.Empty)
        Griglia.ContextMenuStrip.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = Testo).PerformClick()
        Griglia.ContextMenuStrip.Close()
    End Sub
End Class
