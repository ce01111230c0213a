Public Class frmAnnullamento
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblCF As New System.Windows.Forms.Label

    Public Sub RichiamaModelli(ByVal NOMEFILEXML As String, ByVal PROGRESSIVOINVIOZIP As Long, ByVal PROGRESSIVOINVIO As Long, ByVal IDINVIO As String,
                               ByVal DATAORARICEZIONE As Date, ByVal CODICECF As String, ByVal IDENTIFICATIVOSDI As String, ByVal DATAINVIO As String,
                               ByVal DENOMINAZIONE As String, ByVal IDCOMUNICAZIONE As Long)
        Throw New NotImplementedException("issue [E]")
    End Sub
End Class
