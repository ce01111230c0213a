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

    ''' <summary>For IT: eleven digits, the last being the check digit of the first ten. Other countries pass.</summary>
    Public Function CheckPartitaIVA(ByVal PartitaIVA As String, ByVal IdPaese As String) As Boolean
        If UCase(Trim(IdPaese)) <> "IT" Then Return True
        If Not System.Text.RegularExpressions.Regex.IsMatch(PartitaIVA, "^[0-9]{11}$") Then Return False
        Dim Somma As Integer = 0
        For I As Integer = 0 To 9
            Dim Cifra As Integer = Val(PartitaIVA(I))
            ' Digits in even positions (1-based) are doubled, less 9 when the double passes 9.
            If I Mod 2 = 1 Then Cifra = If(Cifra * 2 > 9, Cifra * 2 - 9, Cifra * 2)
            Somma += Cifra
        Next
        Return (10 - Somma Mod 10) Mod 10 = Val(PartitaIVA(10))
    End Function

    ''' <summary>
    ''' Sixteen characters: surname and name letters, year, month letter, day (plus 40 for women), place,
    ''' control letter. The letters LMNPQRSTUV may stand for the digits 0 to 9 (omocodia).
    ''' </summary>
    Public Function CheckCodFiscale(ByVal CodiceFiscale As String) As Boolean
        Const Cifra As String = "[0-9LMNPQRSTUV]"
        Dim Codice As String = UCase(CodiceFiscale)
        If Not System.Text.RegularExpressions.Regex.IsMatch(Codice, "^[A-Z]{6}" & Cifra & "{2}[ABCDEHLMPRST]" & Cifra & "{2}[A-Z]" & Cifra & "{3}[A-Z]$") Then Return False
        ' Values of the characters in odd positions (1-based), 0-9 and A-Z alike: 0 or A is 1, 1 or B is 0, ...
        Dim Dispari() As Integer = {1, 0, 5, 7, 9, 13, 15, 17, 19, 21, 2, 4, 18, 20, 11, 3, 6, 8, 12, 14, 16, 10, 22, 25, 24, 23}
        Dim Somma As Integer = 0
        For I As Integer = 0 To 14
            ' In even positions a digit counts its value and a letter its place in the alphabet from 0.
            Dim Valore As Integer = If(Char.IsDigit(Codice(I)), AscW(Codice(I)) - AscW("0"c), AscW(Codice(I)) - AscW("A"c))
            Somma += If(I Mod 2 = 0, Dispari(Valore), Valore)
        Next
        Return Codice(15) = ChrW(AscW("A"c) + Somma Mod 26)
    End Function

    ''' <summary>True when the tax equals taxable amount times rate / 100, within one euro.</summary>
    Public Function Controllo00434(ByVal Aliquota As Object, ByVal Imposta As Object, ByVal ImponibileImporto As Object) As Boolean
        Dim Numero = Function(v As Object) If(IsNumeric(v), CDec(v), 0D)
        Return Math.Abs(Numero(ImponibileImporto) * Numero(Aliquota) / 100 - Numero(Imposta)) <= 1
    End Function

    ''' <summary>
    ''' An empty code passes; otherwise an ISO 3166-1 alpha-2 code (Greece also EL), and for TD10 and TD11
    ''' (intra-EU purchases) a member state of 2017 other than IT. A failure shows a message when asked.
    ''' </summary>
    Public Function VerificaStaroEstero(ByVal IdPaese As String, ByVal TipoDocumento As Object, ByVal Soggetto As String, ByVal Riferimento As String, ByVal Vendite As Boolean, ByVal Messaggio As Boolean) As Boolean
        Const PaesiUE As String = "AT BE BG CY CZ DE DK EE EL ES FI FR GB GR HR HU IE LT LU LV MT NL PL PT RO SE SI SK"
        Const Paesi As String = "AD AE AF AG AI AL AM AO AQ AR AS AT AU AW AX AZ BA BB BD BE BF BG BH BI BJ BL BM BN BO BQ BR BS BT BV BW BY BZ CA CC CD CF CG CH CI CK CL CM CN CO CR CU CV CW CX CY CZ DE DJ DK DM DO DZ EC EE EG EH ER ES ET FI FJ FK FM FO FR GA GB GD GE GF GG GH GI GL GM GN GP GQ GR GS GT GU GW GY HK HM HN HR HT HU ID IE IL IM IN IO IQ IR IS IT JE JM JO JP KE KG KH KI KM KN KP KR KW KY KZ LA LB LC LI LK LR LS LT LU LV LY MA MC MD ME MF MG MH MK ML MM MN MO MP MQ MR MS MT MU MV MW MX MY MZ NA NC NE NF NG NI NL NO NP NR NU NZ OM PA PE PF PG PH PK PL PM PN PR PS PT PW PY QA RE RO RS RU RW SA SB SC SD SE SG SH SI SJ SK SL SM SN SO SR SS ST SV SX SY SZ TC TD TF TG TH TJ TK TL TM TN TO TR TT TV TW TZ UA UG UM US UY UZ VA VC VE VG VI VN VU WF WS YE YT ZA ZM ZW EL"
        Dim Paese As String = UCase(Trim(IdPaese))
        Dim Errore As String = ""
        If Paese = "" Then Return True
        If Not (Paese Like "[A-Z][A-Z]" AndAlso Paesi.Split(" "c).Contains(Paese)) Then
            Errore = "Codice paese " & Paese & " non valido:"
        ElseIf (TipoDocumento = "TD10" Or TipoDocumento = "TD11") AndAlso Not PaesiUE.Split(" "c).Contains(Paese) Then
            Errore = "Per il tipo documento " & TipoDocumento & " indicare uno stato UE diverso da IT:"
        End If
        If Errore = "" Then Return True
        If Messaggio Then MsgBox(Errore & Soggetto & Riferimento, MsgBoxStyle.Exclamation, "Controllo")
        Return False
    End Function

    ''' <summary>A new IDCOMUNICAZIONE: one more than the highest in FRONTESPIZIO and in both invoice headers.</summary>
    Public Function TrovaIDContatore() As Long
        Dim Rs As New ADODB.Recordset
        Rs.Open("SELECT MAX(ID) FROM (SELECT MAX(IDCOMUNICAZIONE) AS ID FROM FRONTESPIZIO UNION ALL SELECT MAX(IDCOMUNICAZIONE) FROM VENDITE_TESTATA UNION ALL SELECT MAX(IDCOMUNICAZIONE) FROM ACQUISTI_TESTATA)", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        TrovaIDContatore = If(IsDBNull(Rs(0).Value), 0, CLng(Rs(0).Value)) + 1
        Rs.Close()
    End Function

End Module
