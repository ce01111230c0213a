Public Class frmPrintPreview
    Inherits System.Windows.Forms.Form

    Public Overloads Sub Show(ByVal document As Janus.Windows.GridEX.GridEXPrintDocument, ByVal owner As System.Windows.Forms.Form, ByVal title As String)
        Throw New NotImplementedException("issue [B]")
    End Sub
End Class
