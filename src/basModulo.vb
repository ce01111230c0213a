Imports System.Configuration
Imports System.IO

''' <summary>
''' Globals shared by the forms, the settings read at start and the entry point.
''' </summary>
Public Module basModulo

    Public Base As ADODB.Connection

    ' Impostazioni (App.config, appSettings).
    Public PathAllegati As String
    Public AmbienteDITest As Boolean
    Public IndirizzoServizio As String
    Public IndirizzoServizioTest As String
    Public UtenteServizio As String
    Public PasswordServizio As String

    ' Dimensione massima in MB dei file da inviare, registrata da Conversione010307.
    Public LimiteMB As Object = 5
    Public CodiceAz As Object
    Public NFilefirmatoEsterno As String

    ' Fattura in corso di modifica: scritta da frmFattura.Salva, letta da frmFattura.Rigo e frmModello.
    Public CF_IdFiscaleIVA_IdPaese As String
    Public CF_IdFiscaleIVA_IdCodice As String
    Public CF_CodiceFiscale As String
    Public CF_Denominazione As String
    Public CF_Nome As String
    Public CF_Cognome As String
    Public CF_Sede_Indirizzo As String
    Public CF_Sede_NumeroCivico As String
    Public CF_Sede_CAP As String
    Public CF_Sede_Comune As String
    Public CF_Sede_Provincia As String
    Public CF_Sede_Nazione As String
    Public CF_StabileOrganizzazione_Indirizzo As String
    Public CF_StabileOrganizzazione_NumeroCivico As String
    Public CF_StabileOrganizzazione_CAP As String
    Public CF_StabileOrganizzazione_Comune As String
    Public CF_StabileOrganizzazione_Provincia As String
    Public CF_StabileOrganizzazione_Nazione As String
    Public CF_RappresentanteFiscale_IdPaese As String
    Public CF_RappresentanteFiscale_IdCodice As String
    Public CF_RappresentanteFiscale_Denominazione As String
    Public CF_RappresentanteFiscale_Nome As String
    Public CF_RappresentanteFiscale_Cognome As String
    Public TipoDocumento As Object
    Public Data As Date
    Public DataRegistrazione As Date
    Public Numero As String
    Public Rettifica_IdFile As String
    Public Rettifica_Posizione As Object
    Public ERRORI As Boolean

    ' Righe IVA, posizioni da 0 a 10.
    Public ImponibileImporto(10) As Decimal
    Public Imposta(10) As Decimal
    Public Aliquota(10) As Decimal
    Public Natura(10) As String
    Public Detraibile(10) As Decimal
    Public Deducibile(10) As Boolean
    Public EsigibilitaIVA(10) As String

    Public Sub Main()
        LeggiImpostazioni()
        Directory.CreateDirectory(PathAllegati & "\FileRicevute")
        Directory.CreateDirectory(PathAllegati & "\Filezip")
        ApriDatabase()
        Conversioni()
        Application.EnableVisualStyles()
        Application.Run(frmModello)
    End Sub

    Public Sub LeggiImpostazioni()
        Dim Impostazioni = ConfigurationManager.AppSettings
        PathAllegati = Path.Combine(Application.StartupPath, Impostazioni("PathAllegati"))
        AmbienteDITest = CBool(Impostazioni("AmbienteDITest"))
        IndirizzoServizio = Impostazioni("IndirizzoServizio")
        IndirizzoServizioTest = Impostazioni("IndirizzoServizioTest")
        UtenteServizio = Impostazioni("UtenteServizio")
        PasswordServizio = Impostazioni("PasswordServizio")
    End Sub

    ''' <summary>
    ''' Opens Base on the database in PathAllegati, creating it from Schema.sql when the file is missing.
    ''' </summary>
    Public Sub ApriDatabase()
        Dim FileDatabase As String = PathAllegati & "\TrasmissioneDatiFatture2017.db"
        Dim Nuovo As Boolean = Not File.Exists(FileDatabase)
        Base = New ADODB.Connection
        Base.ConnectionString = "Data Source=" & FileDatabase
        Base.Open()
        If Nuovo Then Base.Execute(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema.sql")))
    End Sub

    Public Function CercaInItem(ByVal Griglia As Janus.Windows.GridEX.GridEX, ByVal Colonna As Integer, ByVal Valore As Object) As Janus.Windows.GridEX.GridEXRow
        For Each Riga As Janus.Windows.GridEX.GridEXRow In Griglia.GetRows
            If Riga.Cells(Colonna).Value = Valore Then Return Riga
        Next
        Return Nothing
    End Function

    Public Function CheckPartitaIVA(ByVal PartitaIVA As String, ByVal IdPaese As String) As Boolean
        Throw New NotImplementedException("issue [C]")
    End Function

    Public Function CheckCodFiscale(ByVal CodiceFiscale As String) As Boolean
        Throw New NotImplementedException("issue [C]")
    End Function

    Public Function Controllo00434(ByVal Aliquota As Object, ByVal Imposta As Object, ByVal ImponibileImporto As Object) As Boolean
        Throw New NotImplementedException("issue [C]")
    End Function

    Public Function VerificaStaroEstero(ByVal IdPaese As String, ByVal TipoDocumento As Object, ByVal Soggetto As String, ByVal Riferimento As String, ByVal Vendite As Boolean, ByVal Messaggio As Boolean) As Boolean
        Throw New NotImplementedException("issue [C]")
    End Function

    Public Function TrovaIDContatore() As Long
        Throw New NotImplementedException("issue [C]")
    End Function

End Module
