''' <summary>
''' Brings an existing database schema up to the running application at startup. Conversioni reads
''' the stored version from _RELEASE, runs each Conversione step in a fixed order, and then writes
''' the application's Major, Minor and Revision back to _RELEASE. Each step checks the schema first,
''' using VerifiEsistenzaCampo or VerificaDimensioneCampo, and alters a table only when that check
''' fails, so rerunning the steps leaves an upgraded database unchanged. All work goes through the
''' shared Base connection, which is closed and reopened after schema changes and inside each column
''' probe.
''' </summary>
Module basConversioni

    ''' <summary>
    ''' Holds a nine-digit key made of three zero-padded parts; for example, version 1.3.8 gives
    ''' "001003008".
    ''' </summary>
    Dim VersioneCheConverte As String
    Dim VersioneDatabase As String
    Dim Fase As String = "" 'Da utilizzare come traccia in caso di errore in conversione.
    Function Conversioni() As Boolean

        ' Any runtime error jumps to Errore, where the handler either resumes at the next
        ' statement or ends the program.
        On Error GoTo Errore

        Dim Rec As New ADODB.Recordset

        ' Uses Revision rather than Build as the third part, padded the same way as the values
        ' read from _RELEASE.
        VersioneCheConverte = Format(My.Application.Info.Version.Major, "000") & Format(My.Application.Info.Version.Minor, "000") & Format(My.Application.Info.Version.Revision, "000")

        'Mette la versione del database a zeri se naturalmente non è mai stato valorizzato. In questo caso si ipotizza che si stia ragionando
        '    su una copia 'completa' qundo lavarlo con versioni superiori stante le attuali release
        VersioneDatabase = "001000000"
        ' The default is kept unless the first _RELEASE row has Major, Minor and Revision all
        ' non-null and numeric. A single null or non-numeric part leaves "001000000".
        Rec.Open("SELECT * FROM _RELEASE", Base, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rec.EOF = False Then
            If IsDBNull(Rec.Fields("Major").Value) = False Then
                If IsNumeric(Rec.Fields("Major").Value) = True Then
                    If IsDBNull(Rec.Fields("Minor").Value) = False Then
                        If IsNumeric(Rec.Fields("Minor").Value) = True Then
                            If IsDBNull(Rec.Fields("Revision").Value) = False Then
                                If IsNumeric(Rec.Fields("Revision").Value) = True Then
                                    ' CInt strips any stored padding, so a stored "3" and a stored
                                    ' "003" both become "003".
                                    VersioneDatabase = Format(CInt(Rec.Fields("Major").Value), "000") & Format(CInt(Rec.Fields("Minor").Value), "000") & Format(CInt(Rec.Fields("Revision").Value), "000")
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        End If
        Rec.Close()


        ' Each step decides from the current schema whether to act, not from VersioneDatabase.
        Conversione0101()
        Conversione0102()
        Conversione0112()
        Conversione0122()
        Conversione010303()
        Conversione010307()
        Conversione010308()

        Conversioni = True

        If Conversioni = True Then

            ' Overwrites the first _RELEASE row, or adds a row when the table is empty.
            Rec.Open("SELECT * FROM _RELEASE", Base, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Rec.EOF = True Then
                Rec.AddNew()
            End If

            ' The values are stored as zero-padded text such as "003", which the read path above
            ' accepts through IsNumeric and CInt.
            Rec.Fields("Major").Value = Format(My.Application.Info.Version.Major, "000")
            Rec.Fields("Minor").Value = Format(My.Application.Info.Version.Minor, "000")
            Rec.Fields("Revision").Value = Format(My.Application.Info.Version.Revision, "000")
            Rec.Update()

            Rec.Close()
        End If

        Exit Function
Errore:
        ' An error raised inside a step without its own handler also lands here. Any answer other
        ' than "N" resumes with the next statement, so later steps and the version write still
        ' run.
        If GestioneERRORE(Err.Number, Err.Description, "Conversioni") <> "N" Then Resume Next
        End
    End Function

    Private Sub Conversione0101()

        ' Adds PERIODO only when the probe query fails, then sets every existing row to 'Primo
        ' Semestre'.
        If VerifiEsistenzaCampo("FRONTESPIZIO", "PERIODO") = False Then
            Base.Execute("ALTER TABLE FRONTESPIZIO ADD COLUMN PERIODO TEXT(30)")
            ' The connection is reopened between the ALTER and the following statement, and every
            ' step follows this pattern after a schema change.
            Base.Close()
            Base.Open()
            Base.Execute("UPDATE FRONTESPIZIO SET PERIODO='Primo Semestre'")
        End If

    End Sub

    Private Sub Conversione0102()

        ' Each table is checked separately, so a database that already has ERRORI on only one
        ' header table gets just the missing column.
        If VerifiEsistenzaCampo("VENDITE_TESTATA", "ERRORI") = False Then

            Base.Execute("ALTER TABLE VENDITE_TESTATA ADD COLUMN ERRORI BIT")
            Base.Close()
            Base.Open()
        End If


        If VerifiEsistenzaCampo("ACQUISTI_TESTATA", "ERRORI") = False Then

            Base.Execute("ALTER TABLE ACQUISTI_TESTATA ADD COLUMN ERRORI BIT")
            Base.Close()
            Base.Open()
        End If

    End Sub

    Private Sub Conversione0112()

        ' Each of the three LONG columns is probed on its own, so only absent ones are added.
        If VerifiEsistenzaCampo("FILECREATI", "PROGRESSIVOINVIOZIP") = False Then

            Base.Execute("ALTER TABLE FILECREATI ADD COLUMN PROGRESSIVOINVIOZIP LONG")
            Base.Close()
            Base.Open()
        End If

        If VerifiEsistenzaCampo("FILECREATI", "PROGRESSIVOINVIOZIPANNULLATO") = False Then

            Base.Execute("ALTER TABLE FILECREATI ADD COLUMN PROGRESSIVOINVIOZIPANNULLATO LONG")
            Base.Close()
            Base.Open()
        End If

        If VerifiEsistenzaCampo("FILECREATI", "PROGRESSIVOINVIOANNULLATO") = False Then

            Base.Execute("ALTER TABLE FILECREATI ADD COLUMN PROGRESSIVOINVIOANNULLATO LONG")
            Base.Close()
            Base.Open()
        End If

    End Sub

    Private Sub Conversione0122()

        ' Runs ALTER COLUMN whenever the defined size is not exactly 60, so it shrinks a wider
        ' column as well as widening a narrower one.
        If VerificaDimensioneCampo("ACQUISTI_TESTATA", "CF_Cognome", 60) = False Then
            Base.Execute("ALTER TABLE ACQUISTI_TESTATA ALTER COLUMN CF_Cognome TEXT(60)")
            Base.Close()
            Base.Open()
        End If

        If VerificaDimensioneCampo("VENDITE_TESTATA", "CF_Cognome", 60) = False Then
            Base.Execute("ALTER TABLE VENDITE_TESTATA ALTER COLUMN CF_Cognome TEXT(60)")
            Base.Close()
            Base.Open()
        End If

    End Sub

    Private Sub Conversione010303()
        ' Errors in this step are caught here and never reach Conversioni's handler.
        Try
            If VerificaDimensioneCampo("ACQUISTI_TESTATA", "Rettifica_IdFile", 255) = False Then
                Base.Execute("ALTER TABLE ACQUISTI_TESTATA ALTER COLUMN Rettifica_IdFile TEXT(255)")
                Base.Close()
                Base.Open()
            End If

            If VerificaDimensioneCampo("VENDITE_TESTATA", "Rettifica_IdFile", 255) = False Then
                Base.Execute("ALTER TABLE VENDITE_TESTATA ALTER COLUMN Rettifica_IdFile TEXT(255)")
                Base.Close()
                Base.Open()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Opens the whole table by name and compares DefinedSize of the first field whose name matches
    ''' case-insensitively. It returns False when that size differs or when no field matches; for
    ''' example, a TEXT(50) column checked against 60 gives False.
    ''' </summary>
    Private Function VerificaDimensioneCampo(ByVal Tabella As String, ByVal NOME As String, ByVal Dimensione As Integer) As Boolean
        Dim Rec As New ADODB.Recordset

        Dim Campo As ADODB.Field
        VerificaDimensioneCampo = False
        ' The table name is bracketed, and the recordset is opened as the table itself rather than
        ' through a SELECT.
        Rec.Open("[" & Tabella & "]", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        For Each Campo In Rec.Fields
            If UCase(Campo.Name) = UCase(NOME) Then
                If Campo.DefinedSize = Dimensione Then
                    VerificaDimensioneCampo = True
                Else
                    VerificaDimensioneCampo = False
                End If
                Exit For
            End If
        Next

        Rec.Close()
        Rec = Nothing
    End Function

    Public Function VerificaEsistenzaTabella(ByVal NOME As String) As Boolean
        Dim Rec As New ADODB.Recordset


        ' Existence is inferred only from whether a TOP 1 query opens without an exception.
        VerificaEsistenzaTabella = True

        Try
            Rec.Open("Select TOP 1 * FROM " & NOME & "", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Rec.Close()
        Catch ex As Exception
            VerificaEsistenzaTabella = False

        End Try

        Rec = Nothing
    End Function

    ''' <summary>
    ''' Builds "SELECT TOP 1 col1, col2 FROM [Table]" from the listed columns and returns True only
    ''' when the query opens. For example, ("FILECREATI", "X", "Y") gives "SELECT TOP 1 X, Y FROM
    ''' [FILECREATI]", and a single missing column makes the whole result False.
    ''' </summary>
    Public Function VerifiEsistenzaCampo(ByVal Tabella As String, ByVal ParamArray Campo() As Object) As Boolean
        ' Resume Next lets a failed Rec.Open fall through to the Err.Number test below. Err is not
        ' cleared first, so an error from closing or reopening Base also yields False.
        On Error Resume Next
        Dim Rec As New ADODB.Recordset
        Dim Conta As Integer
        Dim Parametri As String = ""
        Dim Costruita As String
        ' Reopens the shared connection with a 120-second command timeout before every probe.
        Base.Close()
        Base.CommandTimeout = 120

        Base.Open()

        For Conta = LBound(Campo) To UBound(Campo)

            ' The first column is taken without a leading separator; each later one is prefixed
            ' with ", ".
            If Conta = LBound(Campo) Then
                Parametri = Campo(Conta)
            Else
                Parametri = Parametri & ", " & Campo(Conta)
            End If
        Next

        Costruita = "SELECT TOP 1 " & Parametri & " FROM [" & Tabella & "]"

        Rec.Open(Costruita, Base, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)

        If Err.Number <> 0 Then
            VerifiEsistenzaCampo = False
        Else
            VerifiEsistenzaCampo = True
            Rec.Close()
            Rec = Nothing
        End If

    End Function

    Private Sub CreaChiave(ByVal Tabella As String, ByVal CampiChiaveDivisiDaVirgola As String)
        Dim Sql As String

        ' Drops the constraint named PrimaryKey and then recreates it over the given
        ' comma-separated columns, reopening the connection after each statement.
        Sql = "ALTER TABLE " & Tabella & " DROP CONSTRAINT PrimaryKey"
        On Error GoTo Errore
        Base.Execute(Sql)
        On Error GoTo 0

        Base.Close()
        Base.Open()

        Sql = "ALTER TABLE " & Tabella & " ADD CONSTRAINT PrimaryKey PRIMARY KEY (" & CampiChiaveDivisiDaVirgola & ")"
        On Error GoTo Errore
        Base.Execute(Sql)
        On Error GoTo 0
        Base.Close()
        Base.Open()
        Exit Sub
Errore:
        ' The listed error numbers resume at the next statement without a message. Any other error
        ' first shows Fase and the error description, then also resumes.
        If Err.Number = -2147217900 Or Err.Number = -2147217873 Then Resume Next

        If Err.Number = -2147467259 Then Resume Next

        MsgBox("Blocco nella " & Fase & " " & Err.Description & ". Contattare l'assistenza e comunicare la fase di blocco", MsgBoxStyle.Critical, "Errore Conversioni")

        Resume Next
    End Sub

    Private Sub Conversione010307()

        Dim Rec As New ADODB.Recordset


        ' Inserts the SPEZZAMENTO row only when it is missing, so an existing value is never
        ' overwritten. DESCRIZIONE takes LimiteMB and ANNO is fixed at 2017.
        Rec.Open("SELECT * FROM _COSTANTI WHERE CODICE='SPEZZAMENTO'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If Rec.EOF = True Then
            Rec.AddNew()
            Rec.Fields("CODICE").Value = "SPEZZAMENTO"
            Rec.Fields("DESCRIZIONE").Value = LimiteMB
            Rec.Fields("ANNO").Value = 2017
            Rec.Update()
        End If
        Rec.Close()
        Rec = Nothing


    End Sub

    Private Sub Conversione010308()
        ' Both new columns get explicit values for existing rows, 0 for RETTIFICA and empty text
        ' for IDINVIOSINGOLO, each only when its own probe fails.
        If VerifiEsistenzaCampo("FRONTESPIZIO", "RETTIFICA") = False Then
            Base.Execute("ALTER TABLE FRONTESPIZIO ADD COLUMN RETTIFICA BIT")
            Base.Close()
            Base.Open()
            Base.Execute("UPDATE FRONTESPIZIO SET RETTIFICA=0")
        End If

        If VerifiEsistenzaCampo("FRONTESPIZIO", "IDINVIOSINGOLO") = False Then
            Base.Execute("ALTER TABLE FRONTESPIZIO ADD COLUMN IDINVIOSINGOLO TEXT(50)")
            Base.Close()
            Base.Open()
            Base.Execute("UPDATE FRONTESPIZIO SET IDINVIOSINGOLO=''")
        End If

    End Sub
End Module
