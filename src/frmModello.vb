Public Class frmModello
    Inherits System.Windows.Forms.Form

    Public Sub AggiungiRiga(ByVal bModifica As Boolean, ByVal bVendite As Boolean, ByVal bAcquisti As Boolean, ByVal Salva As Boolean)
        Throw New NotImplementedException("issue [C]")
    End Sub
End Class
