' Stand-in for MondoAbacoGestioneErrore, the error prompt component that basGestioneErrore calls:
' shows the message and asks whether to go on.
Namespace MondoAbacoGestioneErrore
    Public Class clsMondoAbacoGestioneErrore
        ''' <summary>Shows the message with Yes/No; returns "Y" to continue, "N" to stop.</summary>
        Public Function GestioneErroreRest_Y_N(ByVal Messaggio As String) As String
            If MsgBox(Messaggio & vbCr & vbCr & "Continuare?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Gestione errore") = MsgBoxResult.Yes Then Return "Y"
            Return "N"
        End Function
    End Class
End Namespace
