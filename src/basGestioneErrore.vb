' Logs an error and decides whether the caller may continue. GestioneERRORE appends a line with
' the number, description, source, the SenzaMessaggio flag, date and time to a text file under
' PathAllegati. It then returns "N" to stop or "Y" to continue, and callers such as Conversioni
' resume only on a value other than "N".
Imports System.IO

Module basGestioneErrore
    Public Function GestioneERRORE(ByVal Numero As Integer, ByVal Descrizione As String, ByVal Dadove As String, Optional ByVal SenzaMessaggio As Boolean = False) As String
        Dim s As String
        Dim oSc As StreamWriter
        GestioneERRORE = "N"
        ' The log line is written before any check and outside the Try, so every call is recorded.
        oSc = File.AppendText(PathAllegati & "\TrasmissioneDatiFatture2017.txt")
        s = "Errore nr." & Numero & ", " & Descrizione & " " & Dadove & "  try:" & SenzaMessaggio & " " & Today & " " & TimeOfDay
        oSc.WriteLine(s)
        oSc.Flush()
        oSc.Close()

        Try
            ' For this number the function shows a message and returns "N" without asking, so the
            ' caller ends the program.
            If Numero = -2147467259 Then
                MsgBox("Attenzione il server dati non è più in linea. Il programma verrà chiuso. (" & Dadove & " " & Descrizione & ").", MsgBoxStyle.Exclamation, "Errore di rete o disco")
                GestioneERRORE = "N"
                Exit Function
            End If

            ' With SenzaMessaggio True nothing is asked and the result stays "N".
            If SenzaMessaggio = False Then
                Dim oGest As MondoAbacoGestioneErrore.clsMondoAbacoGestioneErrore
                Dim Scelta As String

                oGest = New MondoAbacoGestioneErrore.clsMondoAbacoGestioneErrore
                ' The component returns the user's choice, and "N" ends the process right here.
                ' The release shown is read from the stored application settings and defaults to
                ' "1.0.0".
                Scelta = oGest.GestioneErroreRest_Y_N("Programma: " & "Trasmissione Dati Fatture 2017 " & vbCr & "Rel.: " & GetSetting("TrasmissioneDatiFatture2017", "Costanti", "Rel", "1.0.0") & vbCr & "GestioneErrore: " & Dadove & vbCr & "Errore: " & Numero & ", " & Descrizione & "")

                If Scelta = "N" Then
                    GestioneERRORE = "N"
                    End
                Else
                    GestioneERRORE = "Y"
                End If
            End If
        Catch ex As Exception
            ' When the prompt itself fails, an alert is shown and the result stays "N".
            MsgBox("Errore imprevisto.", MsgBoxStyle.Critical, "Controllo:")
        End Try

    End Function
End Module
