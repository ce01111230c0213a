Imports System.IO

''' <summary>Each test class that touches the program's globals gets a new data folder and database.</summary>
Public MustInherit Class BaseDatiTest
    Implements IDisposable

    Protected Sub New()
        ' The "N" format gives 32 hex digits without hyphens, so every test instance gets its own
        ' folder under the temp path.
        PathAllegati = Path.Combine(Path.GetTempPath(), "cf2017test_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(PathAllegati & "\FileRicevute")
        Directory.CreateDirectory(PathAllegati & "\Filezip")
        ' ApriDatabase runs after the folders exist and sets the global Base, which Valore and
        ' Dispose both use.
        ApriDatabase()
    End Sub

    Protected Function Valore(ByVal Sql As String) As Object
        Dim Rs As New ADODB.Recordset
        Rs.Open(Sql, Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' A query with no rows gives Nothing instead of failing on EOF.
        Valore = If(Rs.EOF, Nothing, Rs(0).Value)
        Rs.Close()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The database is closed before its folder is deleted, together with everything in it.
        Base.Close()
        Directory.Delete(PathAllegati, True)
    End Sub
End Class
