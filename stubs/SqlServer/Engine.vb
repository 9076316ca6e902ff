' Stand-in for Microsoft SQL Server (NOT the real product), written for this project's tests.
' This file: the mini-interpreter. It runs parsed T-SQL statements on one shared SQLite
' database (Mono.Data.Sqlite): variables, IF/BEGIN..END, procedures, sp_executesql.
' Callers must hold SyncLock on the Engine while calling RunBatch / RunRpc / RunScript.
Option Strict Off
Option Infer On

Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace SqlStandIn

    Public Class Session
        Public NoCount As Boolean
        Public RowCount As Long
        Public Identity As Object
        Public Database As String = "master"
        Public FetchStatus As Long = -1 ' @@FETCH_STATUS
        Public Browse As Boolean, FmtOnly As Boolean ' SET NO_BROWSETABLE / SET FMTONLY (SqlClient's KeyInfo / SchemaOnly)
        Public Sub Reset()
            NoCount = False : RowCount = 0 : Identity = Nothing
        End Sub
    End Class

    Public Class Variable
        Public TypeName As String
        Public Value As Object
    End Class

    Public Class Scope
        Public ReadOnly Vars As New Dictionary(Of String, Variable)(StringComparer.OrdinalIgnoreCase)
        Public InProc As Boolean
        ' cursors: name -> (select tokens, rows once OPEN, next row index)
        Public ReadOnly Cursors As New Dictionary(Of String, CursorState)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Property DoneType As Integer
            Get
                Return If(InProc, TdsOut.T_DONEINPROC, TdsOut.T_DONE)
            End Get
        End Property
    End Class

    Public Class CursorState
        Public Query As List(Of Tok)
        Public Rows As List(Of Object())
        Public Pos As Integer
    End Class

    Public Class ProcParam
        Public Name As String
        Public TypeName As String
        Public HasDefault As Boolean
        Public DefaultValue As Object
    End Class

    Public Class ProcDef
        Public Name As String
        Public ReadOnly Params As New List(Of ProcParam)
        Public Body As List(Of Stmt)
    End Class

    Public Class Arg
        Public Name As String  ' "" for positional
        Public Value As Object
        Public IsDefault As Boolean
        Public Sub New(name As String, value As Object)
            Me.Name = If(name, "") : Me.Value = value
        End Sub
    End Class

    Public Class QueryResult
        Public Names As List(Of String)
        Public Decls As List(Of String)
        Public Rows As New List(Of Object())
        Public Affected As Integer
    End Class

    ''' <summary>Replaces SQLite's ASCII-only NOCASE: case-insensitive for all letters and trailing
    ''' blanks ignored, like SQL Server's default SQL_Latin1_General_CP1_CI_AS.</summary>
    <SqliteFunction(Name:="NOCASE", FuncType:=FunctionType.Collation)>
    Public Class CaseInsensitiveCollation
        Inherits SqliteFunction
        Public Overrides Function Compare(a As String, b As String) As Integer
            Return String.Compare(a.TrimEnd(" "c), b.TrimEnd(" "c), CultureInfo.InvariantCulture,
                                  CompareOptions.IgnoreCase Or CompareOptions.IgnoreKanaType Or CompareOptions.IgnoreWidth)
        End Function
    End Class

    Public Class Engine
        Public ReadOnly Db As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(CaseInsensitiveCollation))
        End Sub
        Public ReadOnly Procs As New Dictionary(Of String, ProcDef)(StringComparer.OrdinalIgnoreCase)

        Public Sub New()
            Db = New SqliteConnection("Data Source=:memory:")
            Db.Open()
            Exec("CREATE TABLE __procs (name TEXT COLLATE NOCASE PRIMARY KEY)")
            Exec("CREATE VIEW sysobjects AS SELECT rowid AS id, name COLLATE NOCASE AS name, CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS xtype, " &
                 "CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS type FROM sqlite_master " &
                 "WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%' AND name NOT IN ('__procs','sysobjects') " &
                 "UNION ALL SELECT -rowid, name, 'P', 'P' FROM __procs")
            ' INFORMATION_SCHEMA.TABLES / .VIEWS (the tokenizer names them INFORMATION_SCHEMA_TABLES / _VIEWS)
            Exec("CREATE VIEW INFORMATION_SCHEMA_TABLES AS SELECT 'MINETRA' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name COLLATE NOCASE AS TABLE_NAME, " &
                 "CASE type WHEN 'table' THEN 'BASE TABLE' ELSE 'VIEW' END AS TABLE_TYPE FROM sqlite_master " &
                 "WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%' AND name NOT LIKE '#%' AND name <> '__procs' AND name NOT LIKE 'INFORMATION^_SCHEMA%' ESCAPE '^' AND name <> 'sysobjects'")
            ' Both views give a fixed TABLE_CATALOG literal and TABLE_SCHEMA dbo for every object,
            ' whatever Session.Database holds. SQL Server reports the current database and each
            ' object's own schema.
            Exec("CREATE VIEW INFORMATION_SCHEMA_VIEWS AS SELECT TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME FROM INFORMATION_SCHEMA_TABLES WHERE TABLE_TYPE = 'VIEW'")
            ' sys.procedures / sys.parameters / sys.types (the tokenizer names them sys_procedures, ...); a procedure's parameters are numbered from 1
            Exec("CREATE TABLE __params (object_id INTEGER, name TEXT, parameter_id INTEGER, system_type_id INTEGER)")
            Exec("CREATE VIEW sys_procedures AS SELECT name, rowid AS object_id FROM __procs")
            Exec("CREATE VIEW sys_parameters AS SELECT object_id, name, parameter_id, system_type_id, system_type_id AS user_type_id FROM __params")
            Exec("CREATE TABLE sys_types (name TEXT COLLATE NOCASE, system_type_id INTEGER, user_type_id INTEGER)")
            Exec("INSERT INTO sys_types VALUES ('int',56,56),('bit',104,104),('datetime',61,61),('decimal',106,106),('float',62,62),('char',175,175),('varchar',167,167),('nvarchar',231,231),('sysname',231,256)")
        End Sub

        Private Sub Exec(sql As String, ParamArray ps As Object())
            Using cmd = Db.CreateCommand()
                cmd.CommandText = sql
                For k = 0 To ps.Length - 1 : cmd.Parameters.Add(New SqliteParameter("@p" & k, ps(k))) : Next
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ' ================================================================ entry points

        Public Sub RunBatch(text As String, ses As Session, out As TdsOut)
            Try
                Dim sc As New Scope
                ' Any error stops the rest of the batch here. SQL Server ends only the failing
                ' statement for most errors, such as a constraint violation, and runs on. Work
                ' already done is kept either way, since transactions are ignored.
                For Each s In Parser.ParseBatch(Tokenize(text))
                    Run(s, sc, ses, out)
                Next
                out.FinishBatch()
            Catch ex As Exception
                WriteError(ex, out)
                out.Fail(TdsOut.T_DONE)
            End Try
        End Sub

        ''' <summary>Runs one RPC request; on error writes ERROR + final DONEPROC and returns False.</summary>
        Public Function RunRpc(name As String, args As List(Of Arg), ses As Session, out As TdsOut) As Boolean
            Try
                CallProc(name, args, ses, out)
                Return True
            Catch ex As Exception
                WriteError(ex, out)
                out.Fail(TdsOut.T_DONEPROC)
                Return False
            End Try
        End Function

        ''' <summary>Runs a script batch outside any client (schema / data files). Returns an error message or Nothing.</summary>
        Public Function RunScript(text As String, ses As Session) As String
            Try
                Dim sc As New Scope
                For Each s In Parser.ParseBatch(Tokenize(text))
                    Run(s, sc, ses, New TdsOut)
                Next
                Return Nothing
            Catch ex As Exception
                Dim e = ToError(ex)
                Return "Msg " & e.Number & ": " & e.Message
            End Try
        End Function

        Public Shared Function ToError(ex As Exception) As TSqlError
            If TypeOf ex Is TSqlError Then Return CType(ex, TSqlError)
            If TypeOf ex Is SqliteException Then
                Dim msg = ex.Message.Replace(vbCr, "")
                Dim nl = msg.LastIndexOf(ChrW(10))
                If nl >= 0 AndAlso nl < msg.Length - 1 Then msg = msg.Substring(nl + 1)
                ' SQLite errors not recognised below become number 50000. That is the number SQL
                ' Server keeps for RAISERROR messages without their own number, not the number it
                ' would give for that failure.
                Dim num = 50000
                If msg.StartsWith("no such table") Then
                    num = 208
                ElseIf msg.StartsWith("no such column") Then
                    num = 207
                ElseIf msg.Contains("syntax error") OrElse msg.Contains("incomplete input") Then
                    num = 102
                ElseIf msg.StartsWith("UNIQUE constraint") Then
                    num = 2627
                ElseIf msg.StartsWith("NOT NULL constraint") Then
                    num = 515
                ElseIf msg.StartsWith("FOREIGN KEY constraint") OrElse msg.StartsWith("CHECK constraint") Then
                    num = 547
                End If
                Return New TSqlError(num, msg)
            End If
            Return New TSqlError(50000, ex.Message)
        End Function

        Private Shared Sub WriteError(ex As Exception, out As TdsOut)
            Dim e = ToError(ex)
            out.ErrorToken(e.Number, e.Message)
        End Sub

        ' ================================================================ statements

        Private Sub Run(s As Stmt, sc As Scope, ses As Session, out As TdsOut)
            Select Case s.Kind
                Case SK.Block
                    For Each x In s.Body : Run(x, sc, ses, out) : Next
                Case SK.IfElse
                    If EvalCond(s.Cond, sc, ses) Then
                        Run(s.ThenS, sc, ses, out)
                    ElseIf s.ElseS IsNot Nothing Then
                        Run(s.ElseS, sc, ses, out)
                    End If
                Case SK.CreateProc
                    DefineProc(s.Toks)
                Case SK.WhileLoop
                    Dim n = 0
                    While EvalCond(s.Cond, sc, ses)
                        ' SQL Server puts no cap on WHILE loops. Here, pass 1,000,001 of one WHILE
                        ' statement aborts the batch.
                        n += 1 : If n > 1000000 Then Throw New TSqlError(50000, "WHILE: too many iterations in the stand-in.")
                        Run(s.ThenS, sc, ses, out)
                    End While
                Case Else
                    RunSimple(s, sc, ses, out)
            End Select
        End Sub

        Private Sub RunSimple(s As Stmt, sc As Scope, ses As Session, out As TdsOut)
            Dim t = s.Toks
            Dim u = t(0).U
            ' a batch may start with a bare procedure name: usp_x 5, 'a'
            If s.First AndAlso t(0).IsName AndAlso Not Parser.StartWords.Contains(t(0).Text) AndAlso Procs.ContainsKey(t(0).Text) Then
                ExecTokens(t, 0, sc, ses, out) : Return
            End If
            Select Case u
                Case "DECLARE"
                    If t.Count > 2 AndAlso t(1).Kind <> TK.Var AndAlso t(2).Eq("CURSOR") Then DeclareCursor(t, sc) Else DoDeclare(t, sc, ses)
                Case "OPEN", "FETCH", "CLOSE", "DEALLOCATE"
                    CursorStmt(t, sc, ses)
                Case "RAISERROR" ' RAISERROR('msg', severity, state): severity above 10 is an error (number 50000)
                    Dim args = SplitTop(t, 2, Match(t, 1) - 1)
                    Dim msg = AsText(EvalExpr(args(0), sc, ses)).Replace("%%", "%")
                    ' A severity of 10 or less does nothing here, while SQL Server sends the text
                    ' to the client as an informational message. Placeholders such as %d or %s are
                    ' not filled from further arguments; only %% is unescaped.
                    If args.Count < 2 OrElse Convert.ToInt64(EvalExpr(args(1), sc, ses)) > 10 Then Throw New TSqlError(50000, msg)
                Case "UPDATE"
                    If Not (t.Count > 1 AndAlso t(1).Eq("STATISTICS")) Then RunStatement(t, sc, ses, out) ' UPDATE STATISTICS: nothing to do
                Case "SET"
                    If t.Count > 1 AndAlso t(1).Kind = TK.Var Then
                        If t.Count < 4 OrElse Not t(2).Eq("=") Then Throw New TSqlError(102, "Incorrect syntax near '" & t(1).Text & "'.")
                        Assign(sc, t(1).Text, EvalExpr(Slice(t, 3), sc, ses))
                        ses.RowCount = 1
                    ElseIf t.Count > 2 AndAlso t(1).Eq("NOCOUNT") Then
                        ses.NoCount = t(2).Eq("ON")
                    ElseIf t.Count > 2 AndAlso t(1).Eq("NO_BROWSETABLE") Then
                        ses.Browse = t(2).Eq("ON")
                    ElseIf t.Count > 2 AndAlso t(1).Eq("FMTONLY") Then
                        ses.FmtOnly = t(2).Eq("ON")
                    End If ' other SET options (XACT_ABORT, ANSI_NULLS, ...) are accepted and ignored
                Case "BEGIN", "COMMIT", "ROLLBACK"
                    ' transactions are accepted and ignored (one shared SQLite connection)
                Case "EXEC", "EXECUTE"
                    ExecTokens(t, 1, sc, ses, out)
                Case "DROP"
                    If t.Count > 2 AndAlso (t(1).Eq("PROC") OrElse t(1).Eq("PROCEDURE")) Then DropProcs(t) Else RunStatement(t, sc, ses, out)
                Case "CREATE"
                    If t.Count > 2 AndAlso t(1).Eq("TABLE") Then
                        Query(NewRewriter(sc, ses).CreateTableSql(t), New List(Of Tok), sc)
                    Else
                        RunStatement(t, sc, ses, out)
                    End If
                Case "SELECT"
                    If IsAssignSelect(t) Then AssignSelect(t, sc, ses) Else RunStatement(t, sc, ses, out)
                Case Else
                    RunStatement(t, sc, ses, out)
            End Select
        End Sub

        Private Function NewRewriter(sc As Scope, ses As Session) As Rewriter
            Return New Rewriter With {
                .RowCount = ses.RowCount, .Identity = ses.Identity, .FetchStatus = ses.FetchStatus, .InsertColumns = AddressOf InsertColumns,
                .IsStringVar = Function(n)
                                   Dim v As Variable = Nothing
                                   If Not sc.Vars.TryGetValue(n, v) Then Return False
                                   Return TypeOf v.Value Is String OrElse TypeBase(v.TypeName).Contains("CHAR") OrElse TypeBase(v.TypeName).Contains("TEXT")
                               End Function}
        End Function

        ''' <summary>The columns that an INSERT without a column list fills: Nothing when the table
        ''' has no identity or computed column (SQLite's own rule is then the same).</summary>
        Private Function InsertColumns(table As String) As List(Of String)
            Dim info = Query("PRAGMA table_xinfo(""" & table.Replace("""", """""") & """)", New List(Of Tok), New Scope)
            Dim cols As New List(Of String)
            For Each r In info.Rows ' cid, name, type, notnull, dflt, pk, hidden
                Dim isIdentity = Convert.ToInt64(r(5)) = 1 AndAlso String.Equals(CStr(r(2)), "INTEGER", StringComparison.OrdinalIgnoreCase)
                If Not isIdentity AndAlso Convert.ToInt64(r(6)) = 0 Then cols.Add(CStr(r(1)))
            Next
            Return If(cols.Count < info.Rows.Count, cols, Nothing)
        End Function

        ''' <summary>Runs an ordinary statement on SQLite; sends its result set or row count.</summary>
        Private Sub RunStatement(t As List(Of Tok), sc As Scope, ses As Session, out As TdsOut)
            If ses.FmtOnly AndAlso Not t(0).Eq("SELECT") Then Return ' SET FMTONLY ON: nothing is changed
            Dim rwr = NewRewriter(sc, ses)
            Dim rw = rwr.Rewrite(t)
            Dim res = Query(Render(rw), rw, sc)
            If ses.FmtOnly AndAlso res.Names IsNot Nothing Then res.Rows.Clear() ' only the columns
            Dim countFlag = If(ses.NoCount, 0, TdsOut.ST_COUNT)
            If res.Names IsNot Nothing Then
                out.ResultSet(BuildColumns(res.Names, res.Decls, res.Rows), res.Rows, If(ses.Browse, Browse(rw, res.Names), Nothing))
                ses.RowCount = res.Rows.Count
                out.Done(sc.DoneType, countFlag, &HC1, res.Rows.Count)
                Return
            End If
            Dim cmd = 0
            Select Case t(0).U
                Case "INSERT" : cmd = &HC3
                Case "DELETE" : cmd = &HC4
                Case "UPDATE" : cmd = &HC5
            End Select
            If cmd = 0 Then Return
            ses.RowCount = res.Affected
            ' @@IDENTITY takes SQLite's last rowid after any insert that added rows, even into a
            ' table with no identity column. SQL Server gives NULL in that case.
            If cmd = &HC3 AndAlso res.Affected > 0 Then ses.Identity = Query("SELECT last_insert_rowid()", New List(Of Tok), sc).Rows(0)(0)
            If cmd = &HC3 AndAlso rwr.Output IsNot Nothing Then ' OUTPUT inserted.c, ...: the inserted row's columns
                ' Only the row at last_insert_rowid() is returned, so a multi-row INSERT with
                ' OUTPUT yields one row. SQL Server returns every inserted row.
                Dim o = Query("SELECT " & String.Join(", ", rwr.Output.Select(Function(c) Quote(c))) & " FROM " & Quote(rwr.OutputTable) &
                              " WHERE rowid = last_insert_rowid() AND " & res.Affected & " > 0", New List(Of Tok), sc)
                out.ResultSet(BuildColumns(o.Names, o.Decls, o.Rows), o.Rows)
            End If
            out.Done(sc.DoneType, countFlag, cmd, res.Affected)
        End Sub

        Private Shared Function Quote(name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function

        ''' <summary>Browse-mode facts of SELECT ... FROM one table [WHERE/ORDER BY ...] (Nothing for any other form).</summary>
        Private Function Browse(rw As List(Of Tok), names As List(Of String)) As BrowseInfo
            Dim f = -1, d = 0
            For k = 1 To rw.Count - 1
                If rw(k).Kind = TK.Op AndAlso rw(k).Text = "(" Then d += 1
                If rw(k).Kind = TK.Op AndAlso rw(k).Text = ")" Then d -= 1
                If d = 0 AndAlso rw(k).Eq("FROM") Then f = k : Exit For
            Next
            If f < 0 OrElse f + 1 >= rw.Count OrElse Not rw(f + 1).IsName Then Return Nothing
            If f + 2 < rw.Count AndAlso Not (rw(f + 2).Eq("WHERE") OrElse rw(f + 2).Eq("ORDER")) Then Return Nothing
            Dim info = Query("PRAGMA table_info(" & Quote(rw(f + 1).Text) & ")", New List(Of Tok), New Scope)
            If info.Rows.Count = 0 Then Return Nothing
            Dim n = names.Count
            Dim b As New BrowseInfo With {.Table = rw(f + 1).Text, .InTable = New Boolean(n - 1) {}, .Key = New Boolean(n - 1) {}, .Identity = New Boolean(n - 1) {}}
            For k = 0 To n - 1
                For Each r In info.Rows ' cid, name, type, notnull, dflt, pk
                    If Not String.Equals(CStr(r(1)), names(k), StringComparison.OrdinalIgnoreCase) Then Continue For
                    b.InTable(k) = True
                    b.Key(k) = Convert.ToInt64(r(5)) > 0
                    b.Identity(k) = b.Key(k) AndAlso String.Equals(CStr(r(2)), "INTEGER", StringComparison.OrdinalIgnoreCase)
                Next
            Next
            Return b
        End Function

        ''' <summary>Executes SQL on SQLite binding the @variables that occur in toks.</summary>
        Private Function Query(sql As String, toks As List(Of Tok), sc As Scope) As QueryResult
            Dim res As New QueryResult
            Using cmd = Db.CreateCommand()
                cmd.CommandText = sql
                Dim bound As New HashSet(Of String)
                For Each x In toks
                    If x.Kind = TK.Var AndAlso bound.Add(x.Text) Then
                        cmd.Parameters.Add(New SqliteParameter(x.Text, ToDb(Lookup(sc, x.Text).Value)))
                    End If
                Next
                Using r = cmd.ExecuteReader()
                    If r.FieldCount > 0 Then
                        res.Names = New List(Of String) : res.Decls = New List(Of String)
                        For k = 0 To r.FieldCount - 1
                            res.Names.Add(r.GetName(k)) : res.Decls.Add(r.GetDataTypeName(k))
                        Next
                        While r.Read()
                            Dim row(r.FieldCount - 1) As Object
                            For k = 0 To r.FieldCount - 1
                                Dim v = r.GetValue(k)
                                row(k) = If(TypeOf v Is DBNull, Nothing, v)
                            Next
                            res.Rows.Add(row)
                        End While
                    End If
                    r.Close()
                    res.Affected = Math.Max(0, r.RecordsAffected)
                End Using
            End Using
            Return res
        End Function

        Private Shared Function ToDb(v As Object) As Object
            If v Is Nothing Then Return DBNull.Value
            Return ToStore(v)
        End Function

        ''' <summary>Normalises a .NET value to what the stand-in stores: Long, Double, String, Byte() or Nothing.</summary>
        Public Shared Function ToStore(v As Object) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
            If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
            If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte OrElse TypeOf v Is SByte OrElse TypeOf v Is UShort OrElse TypeOf v Is UInteger Then Return CLng(v)
            ' Decimal and money values become Double here, losing SQL Server's exact decimal
            ' arithmetic. For example, 0.1 + 0.2 is 0.30000000000000004, not 0.3.
            If TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return CDbl(v)
            If TypeOf v Is Date Then Return FormatDate(CDate(v))
            If TypeOf v Is Guid Then Return v.ToString()
            Return v
        End Function

        Private Shared Function Lookup(sc As Scope, name As String) As Variable
            Dim v As Variable = Nothing
            If Not sc.Vars.TryGetValue(name, v) Then Throw New TSqlError(137, "Must declare the scalar variable """ & name & """.")
            Return v
        End Function

        Private Shared Function TypeBase(typeName As String) As String
            If String.IsNullOrEmpty(typeName) Then Return ""
            Dim p = typeName.IndexOf("("c)
            Return If(p >= 0, typeName.Substring(0, p), typeName).Trim().ToUpperInvariant()
        End Function

        ''' <summary>Converts a value to a variable's declared type (the subset the stand-in stores).</summary>
        Private Shared Function CoerceTo(v As Object, typeName As String) As Object
            v = ToStore(v)
            If v Is Nothing Then Return Nothing
            Dim base = TypeBase(typeName)
            Try
                Select Case base
                    ' There is no range check. An INT or TINYINT variable holds any Long without
                    ' SQL Server's arithmetic overflow error, and a BIT variable keeps 5 as 5
                    ' where SQL Server stores 1.
                    Case "INT", "INTEGER", "BIGINT", "SMALLINT", "TINYINT", "BIT"
                        If TypeOf v Is String Then Return Long.Parse(CStr(v).Trim(), CultureInfo.InvariantCulture)
                        If TypeOf v Is Double Then Return CLng(Math.Truncate(CDbl(v)))
                    Case "DECIMAL", "NUMERIC", "MONEY", "SMALLMONEY", "FLOAT", "REAL"
                        If TypeOf v Is String Then Return Double.Parse(CStr(v).Trim(), CultureInfo.InvariantCulture)
                        If TypeOf v Is Long Then Return CDbl(v)
                    Case "DATETIME", "DATE", "SMALLDATETIME", "DATETIME2"
                        Dim d As Date
                        If TypeOf v Is String AndAlso ParseDate(CStr(v), d) Then Return FormatDate(d)
                    Case Else
                        ' Declared lengths are not applied. A varchar(3) variable keeps 'abcdef'
                        ' whole, where SQL Server cuts it to 'abc'.
                        If base.Contains("CHAR") OrElse base.Contains("TEXT") Then
                            If Not TypeOf v Is String Then Return AsText(v)
                        End If
                End Select
            Catch ex As FormatException
                Throw New TSqlError(245, "Conversion failed when converting the value '" & AsText(v) & "' to data type " & typeName.ToLowerInvariant() & ".")
            End Try
            Return v
        End Function

        Private Shared Sub Assign(sc As Scope, name As String, value As Object)
            Dim v = Lookup(sc, name)
            v.Value = CoerceTo(value, v.TypeName)
        End Sub

        Private Function EvalExpr(expr As List(Of Tok), sc As Scope, ses As Session) As Object
            If expr.Count = 0 Then Throw New TSqlError(102, "Incorrect syntax: missing expression.")
            Dim t As New List(Of Tok) From {W("SELECT")}
            t.AddRange(expr)
            Dim rw = NewRewriter(sc, ses).Rewrite(t)
            Dim res = Query(Render(rw), rw, sc)
            Return If(res.Rows.Count > 0, res.Rows(0)(0), Nothing)
        End Function

        Private Function EvalCond(cond As List(Of Tok), sc As Scope, ses As Session) As Boolean
            Dim t As New List(Of Tok) From {W("CASE"), W("WHEN"), Op("(")}
            t.AddRange(cond)
            t.AddRange({Op(")"), W("THEN"), New Tok(TK.Num, "1"), W("ELSE"), New Tok(TK.Num, "0"), W("END")})
            Return Convert.ToInt64(EvalExpr(t, sc, ses)) = 1
        End Function

        ''' <summary>Reads "@name type" pairs (DECLARE, sp_executesql @params, procedure headers).</summary>
        Private Shared Function TypeText(t As List(Of Tok)) As String
            Return Render(t).Replace(" ", "")
        End Function

        Private Sub DoDeclare(t As List(Of Tok), sc As Scope, ses As Session)
            For Each item In SplitTop(t, 1, t.Count - 1)
                If item.Count < 2 OrElse item(0).Kind <> TK.Var Then Throw New TSqlError(102, "Incorrect syntax near 'DECLARE'.")
                Dim j = 1
                If item(j).Eq("AS") Then j += 1
                Dim eq = item.FindIndex(Function(x) x.Eq("="))
                Dim typeToks = Slice(item, j, If(eq < 0, item.Count - 1, eq - 1))
                If typeToks.Count = 0 OrElse typeToks(0).Eq("TABLE") OrElse typeToks(0).Eq("CURSOR") Then
                    Throw New TSqlError(50000, "DECLARE of this kind is not supported by the stand-in: " & Render(item))
                End If
                Dim v As New Variable With {.TypeName = TypeText(typeToks)}
                sc.Vars(item(0).Text) = v
                If eq > 0 Then v.Value = CoerceTo(EvalExpr(Slice(item, eq + 1), sc, ses), v.TypeName)
            Next
        End Sub

        ' DECLARE c CURSOR [LOCAL|GLOBAL|FAST_FORWARD|...] FOR select
        Private Shared Sub DeclareCursor(t As List(Of Tok), sc As Scope)
            Dim f = t.FindIndex(Function(x) x.Eq("FOR"))
            If f < 0 OrElse f + 1 >= t.Count Then Throw New TSqlError(102, "Incorrect syntax near 'CURSOR'.")
            ' The cursor lives only in this Scope, so it vanishes with the batch or procedure that
            ' declared it. SQL Server cursors are GLOBAL under default database settings and last
            ' until DEALLOCATE.
            sc.Cursors(t(1).Text) = New CursorState With {.Query = Slice(t, f + 1)}
        End Sub

        ' OPEN c (runs its query now) / FETCH [NEXT] [FROM] c [INTO @a, ...] / CLOSE c / DEALLOCATE c
        Private Sub CursorStmt(t As List(Of Tok), sc As Scope, ses As Session)
            Dim j = 1
            ' Only NEXT is recognised. FETCH PRIOR, FIRST, LAST, ABSOLUTE or RELATIVE read the
            ' keyword as the cursor name and fail with 16916, although SQL Server runs them on
            ' scrollable cursors.
            If t(0).Eq("FETCH") AndAlso j < t.Count AndAlso t(j).Eq("NEXT") Then j += 1
            If t(0).Eq("FETCH") AndAlso j < t.Count AndAlso t(j).Eq("FROM") Then j += 1
            If j >= t.Count Then Throw New TSqlError(102, "Incorrect syntax near '" & t(0).Text & "'.")
            Dim c As CursorState = Nothing
            If Not sc.Cursors.TryGetValue(t(j).Text, c) Then Throw New TSqlError(16916, "A cursor with the name '" & t(j).Text & "' does not exist.")
            Select Case t(0).U
                Case "OPEN"
                    Dim rw = NewRewriter(sc, ses).Rewrite(c.Query)
                    c.Rows = Query(Render(rw), rw, sc).Rows : c.Pos = 0
                Case "CLOSE"
                    c.Rows = Nothing
                Case "DEALLOCATE"
                    sc.Cursors.Remove(t(j).Text)
                Case "FETCH"
                    If c.Rows Is Nothing Then Throw New TSqlError(16917, "Cursor is not open.")
                    If c.Pos >= c.Rows.Count Then ses.FetchStatus = -1 : Return
                    Dim row = c.Rows(c.Pos)
                    c.Pos += 1
                    ses.FetchStatus = 0
                    If j + 1 < t.Count AndAlso t(j + 1).Eq("INTO") Then
                        Dim targets = SplitTop(t, j + 2, t.Count - 1)
                        ' Extra columns or extra targets are skipped silently. SQL Server rejects
                        ' an INTO list whose count differs from the cursor's column count.
                        For k = 0 To Math.Min(targets.Count, row.Length) - 1 : Assign(sc, targets(k)(0).Text, row(k)) : Next
                    End If
            End Select
        End Sub

        ' SELECT @a = expr, @b = expr FROM ...  (assignment select: no result set)
        Private Shared Function SelectListStart(t As List(Of Tok)) As Integer
            Dim j = 1
            If j < t.Count AndAlso (t(j).Eq("DISTINCT") OrElse t(j).Eq("ALL")) Then j += 1
            If j + 1 < t.Count AndAlso t(j).Eq("TOP") Then j = If(t(j + 1).Eq("("), Match(t, j + 1) + 1, j + 2)
            Return j
        End Function

        Private Shared Function IsAssignSelect(t As List(Of Tok)) As Boolean
            Dim j = SelectListStart(t)
            Return j + 1 < t.Count AndAlso t(j).Kind = TK.Var AndAlso t(j + 1).Eq("=")
        End Function

        Private Sub AssignSelect(t As List(Of Tok), sc As Scope, ses As Session)
            Dim j = SelectListStart(t)
            Dim e = j, d = 0
            While e < t.Count
                If t(e).Eq("(") Then d += 1
                If t(e).Eq(")") Then d -= 1
                If d = 0 AndAlso t(e).Kind = TK.Word AndAlso {"FROM", "WHERE", "GROUP", "HAVING", "ORDER", "UNION"}.Contains(t(e).U) Then Exit While
                e += 1
            End While
            Dim nt = Slice(t, 0, j - 1)
            Dim targets As New List(Of String)
            For Each item In SplitTop(t, j, e - 1)
                If item.Count < 3 OrElse item(0).Kind <> TK.Var OrElse Not item(1).Eq("=") Then
                    Throw New TSqlError(141, "A SELECT statement that assigns a value to a variable must not be combined with data-retrieval operations.")
                End If
                If targets.Count > 0 Then nt.Add(Op(",", False))
                targets.Add(item(0).Text)
                nt.AddRange(Slice(item, 2))
            Next
            If e < t.Count Then nt.AddRange(Slice(t, e))
            Dim rw = NewRewriter(sc, ses).Rewrite(nt)
            Dim res = Query(Render(rw), rw, sc)
            For Each row In res.Rows
                For k = 0 To targets.Count - 1 : Assign(sc, targets(k), row(k)) : Next
            Next
            ses.RowCount = res.Rows.Count
        End Sub

        ' ================================================================ procedures

        Private Sub DefineProc(t As List(Of Tok))
            Dim isAlter = t(0).Eq("ALTER")
            Dim i = 2
            If i >= t.Count OrElse Not t(i).IsName Then Throw New TSqlError(102, "Incorrect syntax near 'PROCEDURE'.")
            Dim p As New ProcDef With {.Name = t(i).Text}
            i += 1
            Dim paren = i < t.Count AndAlso t(i).Eq("(")
            If paren Then i += 1
            While i < t.Count AndAlso t(i).Kind = TK.Var
                Dim pp As New ProcParam With {.Name = t(i).Text}
                i += 1
                If i < t.Count AndAlso t(i).Eq("AS") Then i += 1
                Dim ts = i
                While i < t.Count AndAlso Not (t(i).Eq(",") OrElse t(i).Eq("=") OrElse t(i).Eq(")") OrElse t(i).Eq("AS") OrElse t(i).Eq("OUTPUT") OrElse t(i).Eq("OUT") OrElse t(i).Eq("READONLY") OrElse t(i).Eq("WITH"))
                    If t(i).Eq("(") Then i = Match(t, i)
                    i += 1
                End While
                pp.TypeName = TypeText(Slice(t, ts, i - 1))
                If i < t.Count AndAlso t(i).Eq("=") Then
                    i += 1
                    Dim ds = i
                    While i < t.Count AndAlso Not (t(i).Eq(",") OrElse t(i).Eq(")") OrElse t(i).Eq("AS") OrElse t(i).Eq("OUTPUT") OrElse t(i).Eq("OUT") OrElse t(i).Eq("READONLY") OrElse t(i).Eq("WITH"))
                        i += 1
                    End While
                    pp.HasDefault = True
                    pp.DefaultValue = EvalExpr(Slice(t, ds, i - 1), New Scope, New Session)
                End If
                While i < t.Count AndAlso (t(i).Eq("OUTPUT") OrElse t(i).Eq("OUT") OrElse t(i).Eq("READONLY")) : i += 1 : End While
                If i < t.Count AndAlso t(i).Eq(",") Then i += 1
                p.Params.Add(pp)
            End While
            If paren AndAlso i < t.Count AndAlso t(i).Eq(")") Then i += 1
            While i < t.Count AndAlso Not t(i).Eq("AS") : i += 1 : End While ' WITH RECOMPILE etc.
            If i >= t.Count Then Throw New TSqlError(156, "Incorrect syntax: AS expected in CREATE PROCEDURE " & p.Name & ".")
            p.Body = Parser.ParseBatch(Slice(t, i + 1))
            If p.Body.Count > 0 Then p.Body(0).First = False
            ' ALTER of an unknown procedure simply creates it here. SQL Server raises an error for
            ' that.
            If Not isAlter AndAlso Procs.ContainsKey(p.Name) Then
                Throw New TSqlError(2714, "There is already an object named '" & p.Name & "' in the database.")
            End If
            Procs(p.Name) = p
            Exec("INSERT OR REPLACE INTO __procs(name) VALUES (@p0)", p.Name)
            Exec("DELETE FROM __params WHERE object_id NOT IN (SELECT rowid FROM __procs)")
            For k = 0 To p.Params.Count - 1
                ' sys_types lists only nine types, so a parameter of any other type (bigint,
                ' money, text and so on) gets system_type_id 0. No SQL Server type has that id.
                Exec("INSERT INTO __params SELECT rowid, @p1, @p2, IFNULL((SELECT system_type_id FROM sys_types WHERE name = @p3), 0) FROM __procs WHERE name = @p0", p.Name, p.Params(k).Name, k + 1, TypeBase(p.Params(k).TypeName))
            Next
        End Sub

        Private Sub DropProcs(t As List(Of Tok))
            Dim i = 2
            If i + 1 < t.Count AndAlso t(i).Eq("IF") AndAlso t(i + 1).Eq("EXISTS") Then i += 2
            Dim ifExists = i > 2
            For Each item In SplitTop(t, i, t.Count - 1)
                Dim name = item(item.Count - 1).Text
                If Not Procs.Remove(name) AndAlso Not ifExists Then
                    Throw New TSqlError(3701, "Cannot drop the procedure '" & name & "', because it does not exist or you do not have permission.")
                End If
                Exec("DELETE FROM __procs WHERE name = @p0", name)
                Exec("DELETE FROM __params WHERE object_id NOT IN (SELECT rowid FROM __procs)")
            Next
        End Sub

        ''' <summary>EXEC name arg, @p = arg ...  (start = index of the procedure name)</summary>
        Private Sub ExecTokens(t As List(Of Tok), start As Integer, sc As Scope, ses As Session, out As TdsOut)
            If start >= t.Count OrElse Not t(start).IsName Then Throw New TSqlError(102, "Incorrect syntax near 'EXEC'.")
            Dim name = t(start).Text
            Dim args As New List(Of Arg)
            If start + 1 < t.Count Then
                For Each item In SplitTop(t, start + 1, t.Count - 1)
                    ' OUTPUT is dropped, so the argument is passed in by value only and its new
                    ' value is never sent back. SQL Server returns output parameters to the
                    ' caller.
                    If item.Count > 0 AndAlso (item(item.Count - 1).Eq("OUTPUT") OrElse item(item.Count - 1).Eq("OUT")) Then item.RemoveAt(item.Count - 1)
                    Dim a As Arg
                    If item.Count >= 2 AndAlso item(0).Kind = TK.Var AndAlso item(1).Eq("=") Then
                        a = New Arg(item(0).Text, Nothing)
                        item = Slice(item, 2)
                    Else
                        a = New Arg("", Nothing)
                    End If
                    If item.Count = 1 AndAlso item(0).Eq("DEFAULT") Then
                        a.IsDefault = True
                    Else
                        a.Value = EvalExpr(item, sc, ses)
                    End If
                    args.Add(a)
                Next
            End If
            CallProc(name, args, ses, out)
        End Sub

        ''' <summary>Runs a stored procedure (or sp_executesql); ends with RETURNSTATUS + DONEPROC.</summary>
        Public Sub CallProc(name As String, args As List(Of Arg), ses As Session, out As TdsOut)
            Dim sc As New Scope With {.InProc = True}
            Dim body As List(Of Stmt)
            name = name.Replace("[", "").Replace("]", "").Trim()
            For Each prefix In {"dbo.", "sys."}
                If name.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then name = name.Substring(prefix.Length)
            Next
            Dim bare = name
            If String.Equals(bare, "sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                body = PrepareExecuteSql(args, sc)
            Else
                Dim p As ProcDef = Nothing
                If Not Procs.TryGetValue(name, p) Then Throw New TSqlError(2812, "Could not find stored procedure '" & name & "'.")
                Dim given As New Dictionary(Of String, Arg)(StringComparer.OrdinalIgnoreCase)
                Dim pos = 0
                For Each a In args
                    If a.Name = "" Then
                        If pos >= p.Params.Count Then Throw New TSqlError(8144, "Procedure or function " & p.Name & " has too many arguments specified.")
                        given(p.Params(pos).Name) = a : pos += 1
                    Else
                        If Not p.Params.Any(Function(x) String.Equals(x.Name, a.Name, StringComparison.OrdinalIgnoreCase)) Then
                            Throw New TSqlError(8145, a.Name & " is not a parameter for procedure " & p.Name & ".")
                        End If
                        given(a.Name) = a
                    End If
                Next
                For Each pp In p.Params
                    Dim a As Arg = Nothing
                    Dim v As New Variable With {.TypeName = pp.TypeName}
                    If given.TryGetValue(pp.Name, a) AndAlso Not a.IsDefault Then
                        v.Value = CoerceTo(a.Value, pp.TypeName)
                    ElseIf pp.HasDefault Then
                        v.Value = CoerceTo(pp.DefaultValue, pp.TypeName)
                    Else
                        Throw New TSqlError(201, "Procedure or function '" & p.Name & "' expects parameter '" & pp.Name & "', which was not supplied.")
                    End If
                    sc.Vars(pp.Name) = v
                Next
                body = p.Body
            End If
            Dim saveNoCount = ses.NoCount
            Try
                Dim temps = TempTables()
                Try
                    For Each s In body : Run(s, sc, ses, out) : Next
                Finally ' a procedure's own #temp tables end with it
                    For Each nm In TempTables().Except(temps) : Exec("DROP TABLE """ & nm.Replace("""", """""") & """") : Next
                End Try
            Finally
                ses.NoCount = saveNoCount
            End Try
            ' The return status is always 0, whatever the procedure did. SQL Server sends the
            ' value given by the procedure's RETURN statement.
            out.ReturnStatus(0)
            out.Done(TdsOut.T_DONEPROC, 0, &HE0, 0)
        End Sub

        Private Function TempTables() As List(Of String)
            Return Query("SELECT name FROM sqlite_master WHERE type = 'table' AND name LIKE '#%'", New List(Of Tok), New Scope).Rows.Select(Function(r) CStr(r(0))).ToList()
        End Function

        ''' <summary>sp_executesql @stmt, @params, @p1 = v1, ...: declares the parameters in sc, returns the parsed statements.</summary>
        Private Function PrepareExecuteSql(args As List(Of Arg), sc As Scope) As List(Of Stmt)
            Dim positional = args.Where(Function(a) a.Name = "" OrElse a.Name.Equals("@stmt", StringComparison.OrdinalIgnoreCase) OrElse a.Name.Equals("@params", StringComparison.OrdinalIgnoreCase)).ToList()
            If positional.Count = 0 OrElse Not TypeOf positional(0).Value Is String Then Throw New TSqlError(214, "Procedure expects parameter '@statement' of type 'ntext/nchar/nvarchar'.")
            Dim stmtText = CStr(positional(0).Value)
            If positional.Count > 1 AndAlso TypeOf positional(1).Value Is String Then
                Dim decl = Tokenize(CStr(positional(1).Value))
                For Each item In SplitTop(decl, 0, decl.Count - 1)
                    If item.Count = 0 OrElse item(0).Kind <> TK.Var Then Continue For
                    Dim typeToks = item.Skip(1).TakeWhile(Function(x) Not (x.Eq("OUTPUT") OrElse x.Eq("OUT") OrElse x.Eq("="))).ToList()
                    sc.Vars(item(0).Text) = New Variable With {.TypeName = TypeText(typeToks)}
                Next
            End If
            For Each a In args
                If positional.Contains(a) Then Continue For
                Dim v As Variable = Nothing
                If Not sc.Vars.TryGetValue(a.Name, v) Then
                    v = New Variable : sc.Vars(a.Name) = v
                End If
                v.Value = CoerceTo(a.Value, v.TypeName)
            Next
            Return Parser.ParseBatch(Tokenize(stmtText))
        End Function
    End Class
End Namespace
