Imports System.IO
Imports LORVAVEX.PROCNASA.GLOBAL

''' <summary>
''' The SQL Server stand-in for the database tests: started once, in this process, on a free
''' port, with the library's schema (src/Database/*.sql, in name order). The library's
''' settings point at it, as a host program's settings would.
''' </summary>
Public Class Db
    Implements IDisposable

    Private Shared server As SqlStandIn.SqlServerStandIn

    Public Sub New()
        If server Is Nothing Then
            server = New SqlStandIn.SqlServerStandIn()
            Dim files As String() = Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database"), "*.sql")
            Array.Sort(files, StringComparer.Ordinal)
            server.Start(0, files)
        End If
        Dim cs As String = "Data Source=127.0.0.1," & server.Port & ";Initial Catalog=MINETRA;User ID=sa;Password=minetra;Encrypt=False"
        CLS_CONFIG.SystemConnectionString = cs
        CLS_CONFIG.CONN_STRING_BOOK = cs
        If gUsuario Is Nothing Then gUsuario = New CLS_USUARIO With {.Iniciales = "TS", .Login = "tester", .Nombre = "Test User"}
    End Sub

    ''' <summary>Runs a T-SQL script on the stand-in (the test's own rows).</summary>
    Public Sub Run(script As String)
        If server.RunScript(script, "test") > 0 Then Throw New InvalidOperationException("The test script failed (see the standard error).")
    End Sub

    Public Function Table(sql As String) As DataTable
        Return LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sql, CLS_CONFIG.CONN_STRING_BOOK)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

<CollectionDefinition("Database")>
Public Class DatabaseCollection
    Implements ICollectionFixture(Of Db)
End Class
