''' <summary>
''' Shows the pages of a print document in a PrintPreviewControl, with buttons to page through
''' them and to print.
''' </summary>
Public Class frmPrintPreview
    Inherits System.Windows.Forms.Form

    Private ReadOnly Anteprima As New PrintPreviewControl With {.Dock = DockStyle.Fill, .UseAntiAlias = True}

    Public Sub New()
        Dim Barra As New ToolStrip
        Barra.Items.Add("Stampa...", Nothing, AddressOf Stampa_Click)
        Barra.Items.Add("< Pagina precedente", Nothing, Sub() If Anteprima.StartPage > 0 Then Anteprima.StartPage -= 1)
        Barra.Items.Add("Pagina successiva >", Nothing, Sub() Anteprima.StartPage += 1)
        Size = New Size(1000, 750)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(Anteprima)
        Controls.Add(Barra)
    End Sub

    Public Overloads Sub Show(ByVal document As Janus.Windows.GridEX.GridEXPrintDocument, ByVal owner As System.Windows.Forms.Form, ByVal title As String)
        Text = title
        Anteprima.Document = document
        Show(owner)
    End Sub

    Private Sub Stampa_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using Dialogo As New PrintDialog With {.Document = Anteprima.Document}
            If Dialogo.ShowDialog(Me) = DialogResult.OK Then Anteprima.Document.Print()
        End Using
    End Sub
End Class
