Imports System.Drawing.Printing

''' <summary>
''' Shows the pages of a print document, one under the other, each drawn by the document on an
''' image of the page's size (landscape pages too), and prints them with Stampa.
''' </summary>
Public Class frmPrintPreview
    Inherits System.Windows.Forms.Form

    Private ReadOnly Pagine As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .BackColor = Color.Gray}
    Private WithEvents cmdStampa As New Button With {.Text = "&Stampa", .Dock = DockStyle.Top}
    Private Documento As Janus.Windows.GridEX.GridEXPrintDocument
    Private Immagini As List(Of Bitmap)

    Public Sub New()
        Size = New Size(1000, 750)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(Pagine)
        Controls.Add(cmdStampa)
    End Sub

    Public Overloads Sub Show(ByVal document As Janus.Windows.GridEX.GridEXPrintDocument, ByVal owner As System.Windows.Forms.Form, ByVal title As String)
        Text = title
        Documento = document
        Dim Disegno As New PagineSuImmagini
        document.PrintController = Disegno
        document.Print()
        Immagini = Disegno.Immagini
        For Each Pagina As Bitmap In Immagini
            Pagine.Controls.Add(New PictureBox With {.Image = Pagina, .SizeMode = PictureBoxSizeMode.AutoSize, .Margin = New Padding(10)})
        Next
        Show(owner)
    End Sub

    ''' <summary>
    ''' Prints the pages shown, as images of the page's size, on the document's printer (the default one):
    ''' on a printer, Mono draws no text that is laid out in a box, as the document's cells are.
    ''' A landscape page goes turned onto the portrait sheet, as a landscape print lies on paper: on a
    ''' page flagged landscape, Mono has CUPS turn its pages once more and clip them.
    ''' </summary>
    Private Sub cmdStampa_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdStampa.Click
        Dim Pagina As Integer = 0
        Using Stampa As New PrintDocument With {.DocumentName = Documento.DocumentName, .DefaultPageSettings = CType(Documento.DefaultPageSettings.Clone(), PageSettings), .PrintController = New StandardPrintController}
            Stampa.DefaultPageSettings.Landscape = False
            AddHandler Stampa.PrintPage, Sub(s As Object, ev As PrintPageEventArgs)
                                             Using Immagine As New Bitmap(Immagini(Pagina))
                                                 If Immagine.Width > Immagine.Height Then Immagine.RotateFlip(RotateFlipType.Rotate270FlipNone)
                                                 ev.Graphics.DrawImage(Immagine, 0, 0, Immagine.Width, Immagine.Height)
                                             End Using
                                             Pagina += 1
                                             ev.HasMorePages = Pagina < Immagini.Count
                                         End Sub
            Stampa.Print()
        End Using
    End Sub

    ''' <summary>Gives the document one white image a page to draw on.</summary>
    Private Class PagineSuImmagini
        Inherits PrintController

        Public ReadOnly Immagini As New List(Of Bitmap)

        Public Overrides Function OnStartPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs) As Graphics
            ' Mono gives the paper's portrait size even for a landscape page.
            Dim Misura As Size = e.PageBounds.Size
            If e.PageSettings.Landscape AndAlso Misura.Width < Misura.Height Then Misura = New Size(Misura.Height, Misura.Width)
            Dim Pagina As New Bitmap(Misura.Width, Misura.Height)
            Immagini.Add(Pagina)
            Dim G As Graphics = Graphics.FromImage(Pagina)
            G.Clear(Color.White)
            Return G
        End Function

        Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
            e.Graphics.Dispose()
        End Sub
    End Class
End Class
