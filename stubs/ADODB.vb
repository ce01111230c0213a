' Stand-in for ADODB (Microsoft ActiveX Data Objects), which reached the program's Access database.
' Only the members that the program calls; the work is handed to SQLite through Mono.Data.Sqlite.
' Access SQL is kept as written: "SELECT TOP n ..." becomes "... LIMIT n", LEN is a SQL function,
' a source that is only a (bracketed) table name reads the whole table, ALTER COLUMN rebuilds the
' table and an added BIT column is NOT NULL DEFAULT 0. Errors are raised as
' COMException with ADO's numbers (-2147217900 for SQL, -2147467259 for a database that cannot be opened).
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
    End Enum

    Public Enum DataTypeEnum
        adInteger = 3
        adDouble = 5
        adDate = 7
        adBoolean = 11
        adBigInt = 20
        adVarWChar = 202
    End Enum

    Public Enum ParameterDirectionEnum
        adParamInput = 1
    End Enum

    <SqliteFunction(Name:="LEN", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class FunzioneLen
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Convert.ToString(args(0)).Length
        End Function
    End Class

    Public Class Connection
        Public Property ConnectionString As String
        Public Property CommandTimeout As Integer = 30
        Friend Db As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(FunzioneLen))
        End Sub

        Public Sub Open(Optional ByVal ConnectionString As String = Nothing)
            If ConnectionString IsNot Nothing Then Me.ConnectionString = ConnectionString
            Try
                Db = New SqliteConnection(Me.ConnectionString)
                Db.Open()
            Catch ex As Exception
                Db = Nothing
                Throw New COMException(ex.Message, -2147467259)
            End Try
        End Sub

        Public Sub Close()
            ' Closing a connection that is already closed raises no error here, unlike ADO, which
            ' raises one when Close is called on a closed Connection.
            If Db IsNot Nothing Then Db.Close()
            Db = Nothing
        End Sub

        ''' <summary>
        ''' Runs the statement. Access's "ALTER TABLE t ALTER COLUMN c type" rebuilds t with c of the new
        ''' declared type (SQLite has no ALTER COLUMN), and a BIT column added with "ADD COLUMN" is, as a
        ''' Yes/No column of Access, NOT NULL DEFAULT 0.
        ''' </summary>
        Public Sub Execute(ByVal CommandText As String)
            Dim m As Match = Regex.Match(CommandText, "^\s*ALTER\s+TABLE\s+\[?(\w+)\]?\s+ALTER\s+COLUMN\s+\[?(\w+)\]?\s+(.+?)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then CommandText = Ricostruzione(m.Groups(1).Value, m.Groups(2).Value, m.Groups(3).Value)
            CommandText = Regex.Replace(CommandText, "^(\s*ALTER\s+TABLE\s+\S+\s+ADD\s+COLUMN\s+\S+\s+BIT)\s*$", "$1 NOT NULL DEFAULT 0", RegexOptions.IgnoreCase)
            Esegui(Comando(CommandText, Nothing), Function(c) c.ExecuteNonQuery())
        End Sub

        ''' <summary>
        ''' SQLite's way to change a column's declared type: a new table with the same columns in the same
        ''' order, that one of the new type, gets the rows; the old table is dropped and the new one renamed.
        ''' </summary>
        Private Function Ricostruzione(ByVal Tabella As String, ByVal Colonna As String, ByVal Tipo As String) As String
            Dim Colonne As New List(Of String)
            Esegui(Comando("PRAGMA table_info([" & Tabella & "])", Nothing),
                Function(c)
                    Using r As SqliteDataReader = c.ExecuteReader()
                        While r.Read()
                            Colonne.Add("[" & r("name") & "] " & If(String.Equals(r("name"), Colonna, StringComparison.OrdinalIgnoreCase), Tipo, r("type")) &
                                        If(CBool(r("notnull")), " NOT NULL", "") & If(IsDBNull(r("dflt_value")), "", " DEFAULT " & r("dflt_value")))
                        End While
                    End Using
                    Return 0
                End Function)
            Dim Nuova As String = "[" & Tabella & "__nuova]"
            Return "BEGIN; CREATE TABLE " & Nuova & " (" & String.Join(", ", Colonne) & "); INSERT INTO " & Nuova & " SELECT * FROM [" & Tabella & "]; " &
                   "DROP TABLE [" & Tabella & "]; ALTER TABLE " & Nuova & " RENAME TO [" & Tabella & "]; COMMIT;"
        End Function

        ''' <summary>A SQLite command for Access SQL, with the "?" parameters in order.</summary>
        Friend Function Comando(ByVal Sql As String, ByVal Parametri As Parameters) As SqliteCommand
            If Db Is Nothing Then Throw New COMException("Connessione chiusa.", -2147467259)
            Dim m As Match = Regex.Match(Sql, "^\s*SELECT\s+TOP\s+(\d+)\s+(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then Sql = "SELECT " & m.Groups(2).Value & " LIMIT " & m.Groups(1).Value
            Dim c As New SqliteCommand(Sql, Db)
            c.CommandTimeout = CommandTimeout
            If Parametri IsNot Nothing Then
                For Each p As Parameter In Parametri
                    ' Only each parameter's value is bound, by position; Name, Type, Size and
                    ' Direction are ignored, whereas ADO converts the value to the parameter's
                    ' declared Type before sending it.
                    c.Parameters.Add(New SqliteParameter With {.Value = If(p.Value, DBNull.Value)})
                Next
            End If
            Return c
        End Function

        Friend Shared Function Esegui(Of T)(ByVal c As SqliteCommand, ByVal Azione As Func(Of SqliteCommand, T)) As T
            Try
                Return Azione(c)
            Catch ex As SqliteException
                Throw New COMException(ex.Message, -2147217900)
            Finally
                c.Dispose()
            End Try
        End Function
    End Class

    Public Class Parameter
        Public Property Name As String
        Public Property Type As DataTypeEnum
        Public Property Direction As ParameterDirectionEnum
        Public Property Size As Integer
        Public Property Value As Object
    End Class

    Public Class Parameters
        Inherits List(Of Parameter)
        Public Sub Append(ByVal p As Parameter)
            Add(p)
        End Sub
    End Class

    ''' <summary>SQL with "?" placeholders whose values are the appended parameters, in order.</summary>
    Public Class Command
        Public Property ActiveConnection As Connection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New Parameters

        Public Function CreateParameter(Optional ByVal Name As String = "", Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
            Return New Parameter With {.Name = Name, .Type = Type, .Direction = Direction, .Size = Size, .Value = Value}
        End Function

        ''' <summary>
        ''' Gives the number of rows changed, unlike ADO's Command.Execute, which returns a
        ''' Recordset and reports that number through its RecordsAffected argument.
        ''' </summary>
        Public Function Execute() As Integer
            Return Connection.Esegui(ActiveConnection.Comando(CommandText, Parameters), Function(c) c.ExecuteNonQuery())
        End Function
    End Class

    Public Class Field
        Private ReadOnly Rs As Recordset
        Private ReadOnly Indice As Integer
        Public ReadOnly Property Name As String
        Public ReadOnly Property DefinedSize As Integer

        Friend Sub New(ByVal Rs As Recordset, ByVal Indice As Integer, ByVal Name As String, ByVal DefinedSize As Integer)
            Me.Rs = Rs
            Me.Indice = Indice
            Me.Name = Name
            Me.DefinedSize = DefinedSize
        End Sub

        Public Property Value As Object
            Get
                Return Rs.Valore(Indice)
            End Get
            Set(ByVal v As Object)
                ' A value is taken even on a read-only recordset, unlike ADO, which raises an
                ' error when a field of an adLockReadOnly recordset is set.
                Rs.Imposta(Indice, v)
            End Set
        End Property
    End Class

    Public Class Fields
        Implements IEnumerable
        Friend ReadOnly Elenco As New List(Of Field)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                If TypeOf Index Is String Then
                    Dim f As Field = Elenco.Find(Function(x) String.Equals(x.Name, Index, StringComparison.OrdinalIgnoreCase))
                    If f Is Nothing Then Throw New COMException("Elemento " & Index & " non trovato nell'insieme.", -2146825023)
                    Return f
                End If
                Return Elenco(CInt(Index))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Elenco.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Elenco.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' Reads every row of the source at Open. For a lock other than read-only, each row keeps its rowid so that
    ''' Update writes the values set on the current row back to it; after AddNew, Update (or the next AddNew)
    ''' inserts the values set into the table named in the source's FROM.
    ''' </summary>
    Public Class Recordset
        Public ReadOnly Property Fields As New Fields
        Private Conn As Connection
        Private Tabella As String
        Private ReadOnly Righe As New List(Of Object())
        Private ReadOnly IdRighe As New List(Of Long)
        Private Posizione As Integer
        Private Modifiche As Dictionary(Of Integer, Object)
        Private Nuova As Boolean

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Return Fields(Index)
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return Not Nuova AndAlso Posizione >= Righe.Count
            End Get
        End Property

        ''' <summary>
        ''' CursorType and Options are ignored and every row is read at once, while in ADO the
        ''' cursor type decides which moves are allowed and whether changes made by others are seen.
        ''' </summary>
        Public Sub Open(ByVal Source As Object, Optional ByVal ActiveConnection As Connection = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly, Optional ByVal Options As Integer = -1)
            Dim Parametri As Parameters = Nothing
            Dim Sql As String
            If TypeOf Source Is Command Then
                Conn = If(ActiveConnection, DirectCast(Source, Command).ActiveConnection)
                Sql = DirectCast(Source, Command).CommandText
                Parametri = DirectCast(Source, Command).Parameters
            Else
                Conn = ActiveConnection
                Sql = CStr(Source)
            End If
            If Regex.IsMatch(Sql, "^\s*\[?\w+\]?\s*$") Then Sql = "SELECT * FROM " & Sql
            Dim m As Match = Regex.Match(Sql, "\bFROM\s+\[?(\w+)\]?", RegexOptions.IgnoreCase)
            Tabella = If(m.Success, m.Groups(1).Value, "")
            Dim ConId As Boolean = LockType <> LockTypeEnum.adLockReadOnly AndAlso Tabella <> ""
            If ConId Then Sql = Regex.Replace(Sql, "^\s*SELECT\s+(TOP\s+\d+\s+)?", "SELECT $1rowid AS __rowid, ", RegexOptions.IgnoreCase)
            Fields.Elenco.Clear()
            Righe.Clear()
            IdRighe.Clear()
            Connection.Esegui(Conn.Comando(Sql, Parametri),
                Function(c)
                    Using r As SqliteDataReader = c.ExecuteReader()
                        Dim Primo As Integer = If(ConId, 1, 0)
                        Dim Schema As DataTable = r.GetSchemaTable()
                        For i As Integer = Primo To r.FieldCount - 1
                            Fields.Elenco.Add(New Field(Me, i - Primo, r.GetName(i), CInt(If(IsDBNull(Schema.Rows(i)("ColumnSize")), 0, Schema.Rows(i)("ColumnSize")))))
                        Next
                        While r.Read()
                            Dim v(r.FieldCount - 1) As Object
                            r.GetValues(v)
                            If ConId Then IdRighe.Add(CLng(v(0)))
                            Righe.Add(v.Skip(Primo).ToArray())
                        End While
                    End Using
                    Return 0
                End Function)
            Posizione = 0
            Modifiche = Nothing
            Nuova = False
        End Sub

        Friend Function Valore(ByVal Indice As Integer) As Object
            If Modifiche IsNot Nothing AndAlso Modifiche.ContainsKey(Indice) Then Return Modifiche(Indice)
            If Nuova Then Return DBNull.Value
            If EOF Then Throw New COMException("BOF o EOF è True oppure il record corrente è stato eliminato.", -2146825267)
            Return Righe(Posizione)(Indice)
        End Function

        Friend Sub Imposta(ByVal Indice As Integer, ByVal v As Object)
            If Modifiche Is Nothing Then Modifiche = New Dictionary(Of Integer, Object)
            Modifiche(Indice) = If(v, DBNull.Value)
        End Sub

        Public Sub MoveNext()
            ' Moving past the last row raises no error here, unlike ADO, which raises one when
            ' MoveNext is called with EOF already True.
            Posizione += 1
        End Sub

        Public Sub AddNew()
            If Nuova Then Update()
            Nuova = True
            Modifiche = New Dictionary(Of Integer, Object)
        End Sub

        Public Sub Update()
            If Modifiche Is Nothing OrElse Modifiche.Count = 0 Then
                Nuova = False
                Exit Sub
            End If
            Dim Cmd As New Command With {.ActiveConnection = Conn}
            Dim Nomi As New List(Of String)
            For Each k As Integer In Modifiche.Keys
                Nomi.Add("[" & Fields(k).Name & "]")
                Cmd.Parameters.Append(Cmd.CreateParameter(Value:=Modifiche(k)))
            Next
            If Nuova Then
                Cmd.CommandText = "INSERT INTO [" & Tabella & "] (" & String.Join(", ", Nomi) & ") VALUES (" & String.Join(", ", Nomi.Select(Function(x) "?")) & ")"
                Cmd.Execute()
                Cmd.CommandText = "SELECT last_insert_rowid()"
                Cmd.Parameters.Clear()
                IdRighe.Add(Connection.Esegui(Conn.Comando(Cmd.CommandText, Nothing), Function(c) CLng(c.ExecuteScalar())))
                Dim Riga(Fields.Count - 1) As Object
                For i As Integer = 0 To Riga.Length - 1
                    Riga(i) = If(Modifiche.ContainsKey(i), Modifiche(i), DBNull.Value)
                Next
                Righe.Add(Riga)
                Posizione = Righe.Count - 1
            Else
                If EOF Then Throw New COMException("BOF o EOF è True oppure il record corrente è stato eliminato.", -2146825267)
                Cmd.CommandText = "UPDATE [" & Tabella & "] SET " & String.Join(", ", Nomi.Select(Function(x) x & "=?")) & " WHERE rowid=?"
                Cmd.Parameters.Append(Cmd.CreateParameter(Value:=IdRighe(Posizione)))
                Cmd.Execute()
                For Each k As Integer In Modifiche.Keys
                    Righe(Posizione)(k) = Modifiche(k)
                Next
            End If
            Modifiche = Nothing
            Nuova = False
        End Sub

        Public Sub Close()
            Fields.Elenco.Clear()
            Righe.Clear()
            Modifiche = Nothing
            Nuova = False
        End Sub
    End Class

End Namespace
