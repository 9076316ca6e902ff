' Stand-in for Microsoft SQL Server (NOT the real product), written for this project's tests.
' This file: T-SQL tokenizer, statement parser and the T-SQL -> SQLite rewriter.
' Each rewrite is one small, separate step in Rewriter.Rewrite so later work can add forms.
Option Strict Off
Option Infer On

Namespace SqlStandIn

    ''' <summary>Error raised by the stand-in with a SQL Server style error number.</summary>
    Public Class TSqlError
        Inherits Exception
        Public ReadOnly Number As Integer
        Public Sub New(number As Integer, message As String)
            MyBase.New(message)
            Me.Number = number
        End Sub
    End Class

    Public Enum TK
        Word    ' keyword / identifier / @@function
        Ident   ' [quoted] or "quoted" identifier (Text holds the bare name)
        Str     ' '...' or N'...' literal (Text holds the unescaped content)
        Num
        Var     ' @variable (names compare case-insensitively)
        Op
    End Enum

    Public Class Tok
        Public Kind As TK
        Public Text As String
        Public Sp As Boolean ' whitespace before the token
        Public Sub New(k As TK, t As String, Optional sp As Boolean = True)
            Kind = k : Text = t : Me.Sp = sp
        End Sub
        Public Function Eq(w As String) As Boolean
            Return (Kind = TK.Word OrElse Kind = TK.Op) AndAlso String.Equals(Text, w, StringComparison.OrdinalIgnoreCase)
        End Function
        Public ReadOnly Property U As String
            Get
                Return If(Kind = TK.Word, Text.ToUpperInvariant(), "")
            End Get
        End Property
        Public ReadOnly Property IsName As Boolean
            Get
                Return Kind = TK.Word OrElse Kind = TK.Ident
            End Get
        End Property
    End Class

    Public Module TSql

        Public Function W(text As String, Optional sp As Boolean = True) As Tok
            Return New Tok(TK.Word, text, sp)
        End Function
        Public Function Op(text As String, Optional sp As Boolean = True) As Tok
            Return New Tok(TK.Op, text, sp)
        End Function

        Public Function Tokenize(sql As String) As List(Of Tok)
            Dim r As New List(Of Tok)
            Dim i = 0, n = sql.Length, sp = False
            While i < n
                Dim c = sql(i)
                If Char.IsWhiteSpace(c) Then sp = True : i += 1 : Continue While
                If c = "-"c AndAlso i + 1 < n AndAlso sql(i + 1) = "-"c Then
                    While i < n AndAlso sql(i) <> ChrW(10) : i += 1 : End While
                    sp = True : Continue While
                End If
                If c = "/"c AndAlso i + 1 < n AndAlso sql(i + 1) = "*"c Then
                    Dim e = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                    i = If(e < 0, n, e + 2) : sp = True : Continue While
                End If
                Dim start = i
                If c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso sql(i + 1) = "'"c) Then
                    If c <> "'"c Then i += 1
                    r.Add(New Tok(TK.Str, ReadQuoted(sql, i, "'"c), sp))
                ElseIf c = "["c Then
                    r.Add(New Tok(TK.Ident, ReadQuoted(sql, i, "]"c), sp))
                ElseIf c = """"c Then
                    r.Add(New Tok(TK.Ident, ReadQuoted(sql, i, """"c), sp))
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(sql(i + 1))) Then
                    If c = "0"c AndAlso i + 1 < n AndAlso (sql(i + 1) = "x"c OrElse sql(i + 1) = "X"c) Then
                        i += 2
                        While i < n AndAlso Uri.IsHexDigit(sql(i)) : i += 1 : End While
                        r.Add(New Tok(TK.Num, "X'" & sql.Substring(start + 2, i - start - 2) & "'", sp))
                    Else
                        While i < n AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c) : i += 1 : End While
                        If i + 1 < n AndAlso (sql(i) = "e"c OrElse sql(i) = "E"c) AndAlso (Char.IsDigit(sql(i + 1)) OrElse ((sql(i + 1) = "+"c OrElse sql(i + 1) = "-"c) AndAlso i + 2 < n AndAlso Char.IsDigit(sql(i + 2)))) Then
                            i += 2
                            While i < n AndAlso Char.IsDigit(sql(i)) : i += 1 : End While
                        End If
                        r.Add(New Tok(TK.Num, sql.Substring(start, i - start), sp))
                    End If
                ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                    i += 1
                    While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse "_@#$".IndexOf(sql(i)) >= 0) : i += 1 : End While
                    Dim w = sql.Substring(start, i - start)
                    If w.StartsWith("@") AndAlso Not w.StartsWith("@@") Then
                        r.Add(New Tok(TK.Var, w, sp))
                    Else
                        r.Add(New Tok(TK.Word, w, sp))
                    End If
                Else
                    Dim two = If(i + 1 < n, sql.Substring(i, 2), "")
                    If two = "<=" OrElse two = ">=" OrElse two = "<>" OrElse two = "!=" OrElse two = "||" OrElse two = "!<" OrElse two = "!>" Then
                        r.Add(New Tok(TK.Op, two, sp)) : i += 2
                    Else
                        r.Add(New Tok(TK.Op, c.ToString(), sp)) : i += 1
                    End If
                End If
                sp = False
            End While
            Return Normalize(r)
        End Function

        Private Function ReadQuoted(sql As String, ByRef i As Integer, close As Char) As String
            Dim sb As New StringBuilder
            Dim start = i
            i += 1
            While i < sql.Length
                If sql(i) = close Then
                    If i + 1 < sql.Length AndAlso sql(i + 1) = close Then
                        sb.Append(close) : i += 2 : Continue While
                    End If
                    i += 1
                    Return sb.ToString()
                End If
                sb.Append(sql(i)) : i += 1
            End While
            If close = "'"c Then Throw New TSqlError(105, "Unclosed quotation mark after the character string '" & sb.ToString() & "'.")
            Throw New TSqlError(105, "Unclosed quoted identifier starting at " & sql.Substring(start, Math.Min(20, sql.Length - start)))
        End Function

        ''' <summary>Drops the dbo. / [dbo]. schema prefix everywhere (also in dbo.T.col).</summary>
        Private Function Normalize(t As List(Of Tok)) As List(Of Tok)
            Dim r As New List(Of Tok)
            Dim i = 0
            While i < t.Count
                If t(i).IsName AndAlso String.Equals(t(i).Text, "tempdb", StringComparison.OrdinalIgnoreCase) AndAlso i + 2 < t.Count AndAlso t(i + 1).Kind = TK.Op AndAlso t(i + 1).Text = "." AndAlso t(i + 2).IsName Then
                    ' Tempdb.dbo.sysobjects: one database here, so the database part goes too
                    t(i + 2) = New Tok(t(i + 2).Kind, t(i + 2).Text, t(i).Sp)
                    i += 2
                    Continue While
                End If
                If t(i).IsName AndAlso (String.Equals(t(i).Text, "dbo", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(t(i).Text, "ebook", StringComparison.OrdinalIgnoreCase)) AndAlso i + 2 < t.Count AndAlso t(i + 1).Kind = TK.Op AndAlso t(i + 1).Text = "." AndAlso t(i + 2).IsName Then
                    ' ebook. (the dashboards' schema) is dropped like dbo.: EBOOK.T and ebook.t are one table
                    Dim nx = t(i + 2)
                    r.Add(New Tok(nx.Kind, nx.Text, t(i).Sp))
                    i += 3
                ElseIf t(i).IsName AndAlso String.Equals(t(i).Text, "INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase) AndAlso i + 2 < t.Count AndAlso t(i + 1).Kind = TK.Op AndAlso t(i + 1).Text = "." AndAlso t(i + 2).IsName Then
                    ' INFORMATION_SCHEMA.TABLES -> the view INFORMATION_SCHEMA_TABLES (Engine.New)
                    r.Add(New Tok(TK.Word, "INFORMATION_SCHEMA_" & t(i + 2).Text.ToUpperInvariant(), t(i).Sp))
                    i += 3
                ElseIf t(i).IsName AndAlso String.Equals(t(i).Text, "sys", StringComparison.OrdinalIgnoreCase) AndAlso i + 2 < t.Count AndAlso t(i + 1).Kind = TK.Op AndAlso t(i + 1).Text = "." AndAlso {"PROCEDURES", "PARAMETERS", "TYPES"}.Contains(t(i + 2).Text.ToUpperInvariant()) Then
                    ' sys.procedures -> the view sys_procedures (Engine.New)
                    r.Add(New Tok(TK.Word, "sys_" & t(i + 2).Text.ToLowerInvariant(), t(i).Sp))
                    i += 3
                Else
                    r.Add(t(i)) : i += 1
                End If
            End While
            Return r
        End Function

        Public Function Render(t As IList(Of Tok)) As String
            Dim sb As New StringBuilder
            For k = 0 To t.Count - 1
                Dim x = t(k)
                If k > 0 AndAlso (x.Sp OrElse (x.Kind <> TK.Op AndAlso t(k - 1).Kind <> TK.Op)) Then sb.Append(" "c)
                Select Case x.Kind
                    Case TK.Ident : sb.Append(""""c).Append(x.Text.Replace("""", """""")).Append(""""c)
                    Case TK.Str : sb.Append("'"c).Append(x.Text.Replace("'", "''")).Append("'"c)
                    Case TK.Word
                        If x.Text.StartsWith("#") Then sb.Append(""""c).Append(x.Text).Append(""""c) Else sb.Append(x.Text)
                    Case Else : sb.Append(x.Text)
                End Select
            Next
            Return sb.ToString()
        End Function

        ''' <summary>Index of the ")" matching the "(" at index open.</summary>
        Public Function Match(t As IList(Of Tok), open As Integer) As Integer
            Dim d = 0
            For k = open To t.Count - 1
                If t(k).Kind = TK.Op Then
                    If t(k).Text = "(" Then d += 1
                    If t(k).Text = ")" Then d -= 1 : If d = 0 Then Return k
                End If
            Next
            Throw New TSqlError(102, "Incorrect syntax: missing ')'.")
        End Function

        ''' <summary>Splits t(from..last) at commas of nesting depth 0.</summary>
        Public Function SplitTop(t As IList(Of Tok), from As Integer, last As Integer) As List(Of List(Of Tok))
            Dim r As New List(Of List(Of Tok))
            Dim cur As New List(Of Tok)
            Dim d = 0
            For k = from To last
                Dim x = t(k)
                If x.Kind = TK.Op AndAlso x.Text = "(" Then d += 1
                If x.Kind = TK.Op AndAlso x.Text = ")" Then d -= 1
                If d = 0 AndAlso x.Kind = TK.Op AndAlso x.Text = "," Then
                    r.Add(cur) : cur = New List(Of Tok)
                Else
                    cur.Add(x)
                End If
            Next
            If cur.Count > 0 OrElse r.Count > 0 Then r.Add(cur)
            Return r
        End Function

        Public Function Slice(t As IList(Of Tok), from As Integer, Optional last As Integer = -1) As List(Of Tok)
            Dim r As New List(Of Tok)
            If last < 0 Then last = t.Count - 1
            For k = from To last : r.Add(t(k)) : Next
            Return r
        End Function
    End Module

    ' ------------------------------------------------------------------ statements

    Public Enum SK
        Simple
        Block
        IfElse
        CreateProc
        WhileLoop ' WHILE Cond ThenS
    End Enum

    Public Class Stmt
        Public Kind As SK
        Public Toks As List(Of Tok)
        Public Body As New List(Of Stmt)
        Public Cond As List(Of Tok)
        Public ThenS As Stmt
        Public ElseS As Stmt
        Public First As Boolean ' first statement of a batch: a bare procedure name may be called here
    End Class

    ''' <summary>Splits a batch into statements (IF/ELSE, BEGIN..END blocks, simple statements).</summary>
    Public Class Parser
        Public Shared ReadOnly StartWords As New HashSet(Of String)(
            {"SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "DROP", "ALTER", "EXEC", "EXECUTE", "DECLARE",
             "SET", "IF", "BEGIN", "COMMIT", "ROLLBACK", "WITH", "TRUNCATE", "WHILE", "RAISERROR",
             "OPEN", "FETCH", "CLOSE", "DEALLOCATE"}, StringComparer.OrdinalIgnoreCase)
        ' OPEN/FETCH/CLOSE/DEALLOCATE start a statement only in a batch that declares a cursor
        Private Shared ReadOnly CursorWords As New HashSet(Of String)({"OPEN", "FETCH", "CLOSE", "DEALLOCATE"}, StringComparer.OrdinalIgnoreCase)
        Private hasCursor As Boolean

        Private ReadOnly t As List(Of Tok)
        Private p As Integer

        Private Sub New(toks As List(Of Tok))
            t = toks
        End Sub

        Public Shared Function ParseBatch(toks As List(Of Tok)) As List(Of Stmt)
            Dim ps As New Parser(toks)
            Dim r As New List(Of Stmt)
            Do
                ps.SkipSemis()
                If ps.p >= toks.Count Then Exit Do
                r.Add(ps.ParseStmt())
            Loop
            If r.Count > 0 Then r(0).First = True
            Return r
        End Function

        Private Sub SkipSemis()
            While p < t.Count AndAlso t(p).Kind = TK.Op AndAlso t(p).Text = ";" : p += 1 : End While
        End Sub

        Private Function PeekIs(w As String, k As Integer) As Boolean
            Return p + k < t.Count AndAlso t(p + k).Eq(w)
        End Function

        Private Function ParseStmt() As Stmt
            SkipSemis()
            If p >= t.Count Then Throw New TSqlError(102, "Incorrect syntax near the end of the batch.")
            Dim tk = t(p)
            If tk.Eq("DECLARE") AndAlso p + 2 < t.Count AndAlso t(p + 1).IsName AndAlso t(p + 2).Eq("CURSOR") Then hasCursor = True
            If tk.Eq("WHILE") Then
                p += 1
                Dim s As New Stmt With {.Kind = SK.WhileLoop, .Cond = Collect(False)}
                If s.Cond.Count = 0 Then Throw New TSqlError(102, "Incorrect syntax near 'WHILE'.")
                s.ThenS = ParseStmt()
                Return s
            End If
            If tk.Eq("IF") Then
                p += 1
                Dim s As New Stmt With {.Kind = SK.IfElse, .Cond = Collect(False)}
                If s.Cond.Count = 0 Then Throw New TSqlError(102, "Incorrect syntax near 'IF'.")
                s.ThenS = ParseStmt()
                SkipSemis()
                If PeekIs("ELSE", 0) Then p += 1 : s.ElseS = ParseStmt()
                Return s
            End If
            If tk.Eq("BEGIN") AndAlso Not (PeekIs("TRAN", 1) OrElse PeekIs("TRANSACTION", 1)) Then
                p += 1
                Dim s As New Stmt With {.Kind = SK.Block}
                Do
                    SkipSemis()
                    If p >= t.Count Then Throw New TSqlError(102, "Incorrect syntax: BEGIN without matching END.")
                    If t(p).Eq("END") Then p += 1 : Exit Do
                    s.Body.Add(ParseStmt())
                Loop
                Return s
            End If
            If (tk.Eq("CREATE") OrElse tk.Eq("ALTER")) AndAlso (PeekIs("PROC", 1) OrElse PeekIs("PROCEDURE", 1)) Then
                Dim s As New Stmt With {.Kind = SK.CreateProc, .Toks = Slice(t, p)}
                p = t.Count
                Return s
            End If
            If tk.Eq("ELSE") OrElse tk.Eq("END") Then Throw New TSqlError(156, "Incorrect syntax near the keyword '" & tk.Text & "'.")
            Return New Stmt With {.Kind = SK.Simple, .Toks = Collect(True)}
        End Function

        ''' <summary>Collects tokens of one simple statement (or an IF condition) up to the next statement start.</summary>
        Private Function Collect(forceFirst As Boolean) As List(Of Tok)
            Dim r As New List(Of Tok)
            Dim depth = 0, caseDepth = 0
            Dim first = If(forceFirst, t(p).Text.ToUpperInvariant(), "IF")
            Dim sawValues = False, sawSelect = (first = "SELECT"), sawSet = False
            If forceFirst Then r.Add(t(p)) : p += 1
            While p < t.Count
                Dim x = t(p)
                If x.Kind = TK.Op Then
                    If x.Text = "(" Then depth += 1
                    If x.Text = ")" Then depth -= 1
                    If x.Text = ";" AndAlso depth = 0 Then p += 1 : Exit While
                ElseIf x.Kind = TK.Word AndAlso depth = 0 Then
                    Dim u = x.U
                    If u = "CASE" Then
                        caseDepth += 1
                    ElseIf u = "END" Then
                        If caseDepth = 0 Then Exit While
                        caseDepth -= 1
                    ElseIf u = "ELSE" Then
                        If caseDepth = 0 Then Exit While
                    ElseIf caseDepth = 0 AndAlso StartWords.Contains(u) AndAlso StartsHere(u, first, r, sawValues, sawSelect, sawSet) Then
                        Exit While
                    End If
                    If u = "VALUES" Then sawValues = True
                    If u = "SELECT" Then sawSelect = True
                    If u = "SET" Then sawSet = True
                End If
                r.Add(x) : p += 1
            End While
            Return r
        End Function

        Private Function StartsHere(u As String, first As String, r As List(Of Tok), sawValues As Boolean, sawSelect As Boolean, sawSet As Boolean) As Boolean
            Dim pu = If(r.Count > 0, r(r.Count - 1).U, "")
            If pu = "ON" AndAlso (u = "DELETE" OrElse u = "UPDATE") AndAlso (first = "CREATE" OrElse first = "ALTER") Then Return False ' FOREIGN KEY ... ON DELETE (not SET NOCOUNT ON / UPDATE ...)
            If CursorWords.Contains(u) AndAlso Not hasCursor Then Return False
            If u = "SELECT" AndAlso pu = "FOR" AndAlso first = "DECLARE" Then Return False ' DECLARE c CURSOR ... FOR SELECT
            Select Case u
                Case "SELECT"
                    If pu = "UNION" OrElse pu = "ALL" OrElse pu = "EXCEPT" OrElse pu = "INTERSECT" Then Return False
                    If (first = "INSERT" OrElse first = "CREATE" OrElse first = "ALTER" OrElse first = "WITH") AndAlso Not sawValues AndAlso Not sawSelect Then Return False
                Case "SET"
                    If first = "UPDATE" AndAlso Not sawSet Then Return False
                    If pu = "DELETE" OrElse pu = "UPDATE" Then Return False
                Case "IF"
                    If pu = "TABLE" OrElse pu = "VIEW" OrElse pu = "PROCEDURE" OrElse pu = "PROC" OrElse pu = "INDEX" Then Return False
                Case "DROP"
                    If first = "ALTER" Then Return False
                Case "WITH"
                    If p + 1 < t.Count AndAlso t(p + 1).Kind = TK.Op AndAlso t(p + 1).Text = "(" Then Return False
                Case "EXEC", "EXECUTE"
                    If first = "INSERT" Then Return False
            End Select
            Return True
        End Function
    End Class

    ' ------------------------------------------------------------------ rewriting

    ''' <summary>Rewrites one T-SQL statement's tokens into tokens SQLite understands.</summary>
    Public Class Rewriter
        Public RowCount As Long
        Public Identity As Object
        Public FetchStatus As Long = -1
        Public IsStringVar As Func(Of String, Boolean) = Function(n) False
        ''' <summary>The columns a positional INSERT fills (all but identity and computed), or Nothing.</summary>
        Public InsertColumns As Func(Of String, List(Of String)) = Function(n) Nothing
        ''' <summary>After Rewrite of INSERT INTO t (...) OUTPUT inserted.c, ... : t and the c names (else Nothing).</summary>
        Public Output As List(Of String), OutputTable As String

        Private Shared ReadOnly Hints As New HashSet(Of String)({"NOLOCK", "READUNCOMMITTED", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "TABLOCK", "READPAST"}, StringComparer.OrdinalIgnoreCase)

        Private Shared Function Nx(t As List(Of Tok), k As Integer, text As String) As Boolean
            Return k >= 0 AndAlso k < t.Count AndAlso t(k).Kind = TK.Op AndAlso t(k).Text = text
        End Function

        Private Function Literal(v As Object, sp As Boolean) As Tok
            If v Is Nothing Then Return W("NULL", sp)
            Return New Tok(TK.Num, Convert.ToString(v, Globalization.CultureInfo.InvariantCulture), sp)
        End Function

        Public Function Rewrite(src As IList(Of Tok)) As List(Of Tok)
            Dim t As New List(Of Tok)(src)
            If t.Count = 0 Then Return t
            ' INSERT tbl (...) without INTO / DELETE tbl WHERE without FROM
            If t.Count > 1 AndAlso t(0).Eq("INSERT") AndAlso Not t(1).Eq("INTO") Then t.Insert(1, W("INTO"))
            If t.Count > 1 AndAlso t(0).Eq("DELETE") AndAlso Not t(1).Eq("FROM") Then t.Insert(1, W("FROM"))
            ' DELETE FROM t FROM t [WHERE ...]: the second FROM names the same one table
            If t.Count > 4 AndAlso t(0).Eq("DELETE") AndAlso t(2).IsName AndAlso t(3).Eq("FROM") AndAlso t(4).IsName AndAlso
               String.Equals(t(2).Text, t(4).Text, StringComparison.OrdinalIgnoreCase) AndAlso (t.Count = 5 OrElse t(5).Eq("WHERE")) Then t.RemoveRange(3, 2)
            If t(0).Eq("INSERT") Then UnwrapInsertSelect(t)
            ' INSERT INTO t (...) OUTPUT inserted.c, ... VALUES/SELECT: the clause goes; the engine sends the row
            Dim oi = If(t(0).Eq("INSERT"), t.FindIndex(Function(x) x.Eq("OUTPUT")), -1)
            If oi > 2 AndAlso t(2).IsName Then
                Dim e = oi + 1
                Output = New List(Of String)
                While e + 2 < t.Count AndAlso t(e).Eq("INSERTED") AndAlso Nx(t, e + 1, ".") AndAlso t(e + 2).IsName
                    Output.Add(t(e + 2).Text) : e += 3
                    If Nx(t, e, ",") Then e += 1 Else Exit While
                End While
                OutputTable = t(2).Text
                t.RemoveRange(oi, e - oi)
            End If
            ' INSERT INTO tbl VALUES (...) with no column list: SQL Server skips identity and computed columns
            If t.Count > 3 AndAlso t(0).Eq("INSERT") AndAlso t(2).IsName AndAlso t(3).Eq("VALUES") Then
                Dim cols = InsertColumns(t(2).Text)
                If cols IsNot Nothing Then
                    Dim list As New List(Of Tok) From {Op("(")}
                    For Each c In cols
                        If list.Count > 1 Then list.Add(Op(",", False))
                        list.Add(New Tok(TK.Ident, c, list.Count > 1))
                    Next
                    list.Add(Op(")", False))
                    t.InsertRange(3, list)
                End If
            End If
            If t(0).Eq("SELECT") Then RewriteSelectInto(t)
            ' Right to left, so every rewrite only touches tokens at or after the current index.
            For i = t.Count - 1 To 0 Step -1
                Dim k = t(i)
                If k.Kind = TK.Op Then
                    If k.Text = "(" AndAlso i + 2 < t.Count AndAlso Hints.Contains(t(i + 1).Text) AndAlso Nx(t, i + 2, ")") AndAlso Not (i > 0 AndAlso t(i - 1).Eq("WITH")) Then
                        t.RemoveRange(i, 3) ' old-style (NOLOCK)
                    ElseIf k.Text = "+" AndAlso (IsStringy(t, i - 1) OrElse IsStringy(t, i + 1)) Then
                        t(i) = Op("||", k.Sp)
                    End If
                    Continue For
                End If
                If k.Kind <> TK.Word Then Continue For
                Select Case k.U
                    Case "WITH" ' WITH (NOLOCK) table hints
                        If Nx(t, i + 1, "(") AndAlso i + 2 < t.Count AndAlso Hints.Contains(t(i + 2).Text) Then t.RemoveRange(i, Match(t, i + 1) - i + 1)
                    Case "ISNULL"
                        If Nx(t, i + 1, "(") Then t(i) = W("IFNULL", k.Sp)
                    Case "GETDATE"
                        If Nx(t, i + 1, "(") AndAlso Nx(t, i + 2, ")") Then
                            t.RemoveRange(i, 3)
                            ' SQLite's datetime('now','localtime') gives whole seconds, so the
                            ' value lacks the fractional seconds that GETDATE returns in SQL
                            ' Server.
                            t.InsertRange(i, {W("datetime", k.Sp), Op("(", False), New Tok(TK.Str, "now", False), Op(",", False), New Tok(TK.Str, "localtime", False), Op(")", False)})
                        End If
                    Case "SCOPE_IDENTITY"
                        ' SCOPE_IDENTITY() and @@IDENTITY both become the same Identity value. In
                        ' SQL Server they differ when a trigger inserts into another table with an
                        ' identity column, because @@IDENTITY then gives the trigger's value.
                        If Nx(t, i + 1, "(") AndAlso Nx(t, i + 2, ")") Then t.RemoveRange(i, 3) : t.Insert(i, Literal(Identity, k.Sp))
                    Case "@@IDENTITY"
                        t(i) = Literal(Identity, k.Sp)
                    Case "@@ROWCOUNT"
                        t(i) = Literal(RowCount, k.Sp)
                    Case "@@FETCH_STATUS"
                        t(i) = Literal(FetchStatus, k.Sp)
                    Case "SUBSTRING" ' SUBSTRING(s,a,n) -> substr(s,a,n)
                        If Nx(t, i + 1, "(") Then t(i) = W("substr", k.Sp)
                    Case "CHARINDEX" ' CHARINDEX(find, s) -> instr(s, find)
                        If Nx(t, i + 1, "(") Then
                            Dim m = Match(t, i + 1)
                            Dim args = SplitTop(t, i + 2, m - 1)
                            ' Only the two-argument form is rewritten. CHARINDEX with a third
                            ' argument (the start position) stays as a call that SQLite does not
                            ' know.
                            If args.Count = 2 Then
                                Dim nt As New List(Of Tok) From {W("instr", k.Sp), Op("(", False)}
                                nt.AddRange(args(1)) : nt.Add(Op(",", False)) : nt.AddRange(args(0)) : nt.Add(Op(")", False))
                                t.RemoveRange(i, m - i + 1) : t.InsertRange(i, nt)
                            End If
                        End If
                    Case "OBJECT_ID" ' OBJECT_ID('[s].[name]') -> (SELECT id FROM sysobjects WHERE name = 'name'), or NULL
                        If Nx(t, i + 1, "(") AndAlso i + 2 < t.Count AndAlso t(i + 2).Kind = TK.Str Then
                            Dim m = Match(t, i + 1)
                            Dim nm = t(i + 2).Text
                            Dim parts = Tokenize(nm).Where(Function(x) x.IsName).ToList()
                            If parts.Count > 0 Then nm = parts(parts.Count - 1).Text
                            ' The whole argument list is replaced, so an object-type second
                            ' argument such as 'U' is ignored, and any schema in the name is
                            ' dropped. SQL Server returns NULL when the schema or the type does
                            ' not match.
                            t.RemoveRange(i, m - i + 1)
                            t.InsertRange(i, {Op("(", k.Sp), W("SELECT"), W("id"), W("FROM"), W("sysobjects"), W("WHERE"), W("name"), Op("="), New Tok(TK.Str, nm), Op(")")})
                        End If
                    Case "LEFT" ' LEFT(s,n) -> substr(s,1,n)
                        If Nx(t, i + 1, "(") Then
                            Dim m = Match(t, i + 1), d = 0
                            For c = i + 1 To m
                                If Nx(t, c, "(") Then d += 1
                                If Nx(t, c, ")") Then d -= 1
                                If d = 1 AndAlso Nx(t, c, ",") Then
                                    t.InsertRange(c + 1, {New Tok(TK.Num, "1"), Op(",", False)})
                                    t(i) = W("substr", k.Sp)
                                    Exit For
                                End If
                            Next
                        End If
                    Case "CAST"
                        If Nx(t, i + 1, "(") Then RewriteCast(t, i)
                    Case "SELECT"
                        RewriteTop(t, i)
                End Select
            Next
            Return t
        End Function

        ' INSERT INTO t (cols) (SELECT ...) -> INSERT INTO t (cols) SELECT ...
        Private Shared Sub UnwrapInsertSelect(t As List(Of Tok))
            For k = 2 To t.Count - 2
                If Nx(t, k, "(") AndAlso t(k + 1).Eq("SELECT") Then
                    Dim m = Match(t, k)
                    If m = t.Count - 1 Then t.RemoveAt(m) : t.RemoveAt(k)
                    Return
                End If
            Next
        End Sub

        ' SELECT list INTO new FROM ... -> CREATE TABLE new AS SELECT list FROM ...
        Private Shared Sub RewriteSelectInto(t As List(Of Tok))
            Dim d = 0
            For k = 1 To t.Count - 2
                If Nx(t, k, "(") Then d += 1
                If Nx(t, k, ")") Then d -= 1
                If d <> 0 Then Continue For
                If t(k).Eq("FROM") Then Return
                If t(k).Eq("INTO") AndAlso t(k + 1).IsName Then
                    Dim nm = t(k + 1)
                    t.RemoveRange(k, 2)
                    t.InsertRange(0, {W("CREATE", t(0).Sp), W("TABLE"), nm, W("AS")})
                    Return
                End If
            Next
        End Sub

        Private Function IsStringy(t As List(Of Tok), k As Integer) As Boolean
            If k < 0 OrElse k >= t.Count Then Return False
            If t(k).Kind = TK.Str Then Return True
            Return t(k).Kind = TK.Var AndAlso IsStringVar(t(k).Text)
        End Function

        ' CAST(x AS int|varchar(n)|datetime|decimal(p,s)...) -> SQLite CAST forms; datetime types -> datetime(x)
        Private Shared Sub RewriteCast(t As List(Of Tok), i As Integer)
            Dim m = Match(t, i + 1), d = 0, asIdx = -1
            For c = i + 1 To m
                If Nx(t, c, "(") Then d += 1
                If Nx(t, c, ")") Then d -= 1
                If d = 1 AndAlso t(c).Eq("AS") Then asIdx = c
            Next
            If asIdx < 0 OrElse asIdx + 1 >= m Then Return
            Select Case t(asIdx + 1).U
                ' CAST(x AS DATE) becomes datetime(x), which keeps any time part, while SQL
                ' Server's date type drops it. SMALLDATETIME is not rounded to the minute either.
                Case "DATETIME", "DATE", "SMALLDATETIME", "DATETIME2"
                    t.RemoveRange(asIdx, m - asIdx)
                    t(i) = W("datetime", t(i).Sp)
                    Return
            End Select
            Dim mapped As String = Nothing
            Select Case t(asIdx + 1).U
                Case "INT", "INTEGER", "BIGINT", "SMALLINT", "TINYINT", "BIT" : mapped = "INTEGER"
                Case "VARCHAR", "NVARCHAR", "CHAR", "NCHAR", "TEXT", "NTEXT" : mapped = "TEXT"
                Case "DECIMAL", "NUMERIC", "MONEY", "FLOAT", "REAL" : mapped = "REAL"
            End Select
            If mapped Is Nothing Then Return
            ' The length or precision is replaced by the bare type. A varchar(n) cast therefore no
            ' longer truncates to n characters, and decimal or money casts give floating-point
            ' REAL instead of exact values rounded to the scale.
            t.RemoveRange(asIdx + 1, m - asIdx - 1)
            t.Insert(asIdx + 1, W(mapped))
        End Sub

        ' SELECT [DISTINCT] TOP n ... -> SELECT [DISTINCT] ... LIMIT n (at the end of that SELECT)
        Private Shared Sub RewriteTop(t As List(Of Tok), i As Integer)
            Dim j = i + 1
            If j < t.Count AndAlso (t(j).Eq("DISTINCT") OrElse t(j).Eq("ALL")) Then j += 1
            If j + 1 >= t.Count OrElse Not t(j).Eq("TOP") Then Return
            Dim cnt As List(Of Tok)
            ' Only one count token, or one parenthesised count, is moved to LIMIT. TOP n PERCENT
            ' and TOP n WITH TIES keep their meaning in SQL Server but are not handled here.
            If Nx(t, j + 1, "(") Then cnt = Slice(t, j + 1, Match(t, j + 1)) Else cnt = Slice(t, j + 1, j + 1)
            t.RemoveRange(j, cnt.Count + 1)
            Dim e = i + 1, d = 0
            While e < t.Count
                If Nx(t, e, "(") Then d += 1
                If Nx(t, e, ")") Then
                    If d = 0 Then Exit While
                    d -= 1
                End If
                e += 1
            End While
            t.Insert(e, W("LIMIT"))
            cnt(0) = New Tok(cnt(0).Kind, cnt(0).Text, True)
            t.InsertRange(e + 1, cnt)
        End Sub

        ' ---------------------------------------------------------- CREATE TABLE

        ''' <summary>SQLite declared type for a T-SQL column type. The SS_ names keep SQLite's type
        ''' affinity right, are unknown to Mono.Data.Sqlite (so values come back raw) and let the
        ''' server report the original type to the client.</summary>
        Public Shared Function MapColumnType(base As String, args As List(Of Tok), ByRef isText As Boolean) As String
            isText = False
            Select Case base
                Case "INT", "INTEGER", "BIGINT", "SMALLINT", "TINYINT", "BIT", "MONEY", "SMALLMONEY", "FLOAT", "REAL",
                     "DATETIME", "DATE", "SMALLDATETIME", "DATETIME2", "TIME", "DATETIMEOFFSET"
                    Return "SS_" & base
                Case "DECIMAL", "NUMERIC"
                    Dim p = If(args IsNot Nothing AndAlso args.Count > 0, args(0).Text, "18")
                    Dim s = If(args IsNot Nothing AndAlso args.Count > 2, args(2).Text, "0")
                    Return "SS_DECIMAL(" & p & "," & s & ")"
                Case "CHAR", "NCHAR", "VARCHAR", "NVARCHAR", "TEXT", "NTEXT"
                    isText = True : Return "SS_" & base
                Case "SYSNAME", "XML", "UNIQUEIDENTIFIER"
                    isText = True : Return "SS_" & base & "_TEXT"
                Case "VARBINARY", "BINARY", "IMAGE"
                    Return "SS_" & base & "_BLOB"
            End Select
            Return Nothing
        End Function

        Public Function CreateTableSql(src As List(Of Tok)) As String
            Dim t = src
            Dim open = -1
            For k = 2 To t.Count - 1
                If Nx(t, k, "(") Then open = k : Exit For
            Next
            If open < 0 Then Return Render(Rewrite(t))
            Dim close = Match(t, open)
            Dim items = SplitTop(t, open + 1, close - 1)
            Dim outItems As New List(Of String)
            Dim identityCol As String = Nothing
            Dim constraints As New List(Of List(Of Tok))
            For Each it In items
                If it.Count = 0 Then Continue For
                Select Case it(0).U
                    Case "CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK"
                        constraints.Add(it)
                    Case Else
                        outItems.Add(ColumnDef(it, identityCol))
                End Select
            Next
            For Each it In constraints
                Dim c As New List(Of Tok)
                Dim d = 0
                For Each x In it
                    If d = 0 AndAlso (x.Eq("ON") OrElse (x.Eq("WITH") AndAlso c.Count > 0)) Then Exit For
                    If x.Eq("(") Then d += 1
                    If x.Eq(")") Then d -= 1
                    If Not (x.Eq("CLUSTERED") OrElse x.Eq("NONCLUSTERED")) Then c.Add(x)
                Next
                Dim isPk = c.Any(Function(x) x.Eq("PRIMARY"))
                If isPk AndAlso identityCol IsNot Nothing Then
                    Dim names = c.Where(Function(x) x.IsName AndAlso Not {"CONSTRAINT", "PRIMARY", "KEY", "ASC", "DESC"}.Contains(x.U)).Select(Function(x) x.Text).ToList()
                    If c(0).Eq("CONSTRAINT") AndAlso names.Count > 0 Then names.RemoveAt(0)
                    If names.Count = 1 AndAlso String.Equals(names(0), identityCol, StringComparison.OrdinalIgnoreCase) Then Continue For
                End If
                outItems.Add(Render(Rewrite(c)))
            Next
            Return "CREATE TABLE " & Render(Slice(t, 2, open - 1)) & " (" & String.Join(", ", outItems) & ")"
        End Function

        Private Function ColumnDef(it As List(Of Tok), ByRef identityCol As String) As String
            Dim name = Render(Slice(it, 0, 0))
            ' computed column: name AS (expr) -> a virtual generated column
            If it.Count > 2 AndAlso it(1).Eq("AS") Then Return name & " GENERATED ALWAYS AS " & Render(Rewrite(Slice(it, 2))) & " VIRTUAL"
            Dim j = 1
            Dim mapped As String = Nothing, isText = False
            If j < it.Count AndAlso it(j).IsName Then
                Dim base = it(j).Text.ToUpperInvariant()
                j += 1
                Dim args As List(Of Tok) = Nothing
                If Nx(it, j, "(") Then
                    Dim m = Match(it, j)
                    args = Slice(it, j + 1, m - 1)
                    j = m + 1
                End If
                mapped = MapColumnType(base, args, isText)
                If mapped Is Nothing Then mapped = base & If(args Is Nothing, "", "(" & Render(args) & ")")
            End If
            Dim identity = False, pk = False
            Dim extra As New List(Of String)
            Dim other As New List(Of Tok)
            While j < it.Count
                Dim x = it(j)
                Select Case x.U
                    Case "IDENTITY"
                        identity = True : j += 1
                        ' The seed and increment of IDENTITY(seed, increment) are skipped. SQL
                        ' Server numbers IDENTITY(100,10) as 100, 110, 120, while SQLite
                        ' AUTOINCREMENT gives one more than the largest rowid used, starting at 1.
                        If Nx(it, j, "(") Then j = Match(it, j) + 1
                    Case "PRIMARY"
                        pk = True : j += 2
                    Case "NOT"
                        extra.Add("NOT NULL") : j += 2
                    Case "NULL", "CLUSTERED", "NONCLUSTERED", "ROWGUIDCOL", "SPARSE", "ASC", "DESC"
                        j += 1
                    Case "CONSTRAINT", "COLLATE"
                        ' A column's COLLATE name is dropped, so the collation the column had in
                        ' SQL Server is lost. Text columns instead get NOCASE further down.
                        j += 2
                    Case "DEFAULT"
                        j += 1
                        Dim e = j
                        If Nx(it, j, "(") Then
                            e = Match(it, j)
                        ElseIf j + 1 < it.Count AndAlso it(j).Kind = TK.Word AndAlso Nx(it, j + 1, "(") Then
                            e = Match(it, j + 1)
                        ElseIf Nx(it, j, "-") OrElse Nx(it, j, "+") Then
                            e = j + 1
                        End If
                        Dim ex = Render(Rewrite(Slice(it, j, e)))
                        If Not (e = j OrElse Nx(it, j, "(")) Then ex = "(" & ex & ")"
                        extra.Add("DEFAULT " & ex)
                        j = e + 1
                    Case Else
                        other.Add(x) : j += 1
                End Select
            End While
            Dim sb As New StringBuilder(name)
            If identity Then
                ' An identity column always becomes INTEGER PRIMARY KEY, whatever type was
                ' declared, and its SS_ type name is lost. In SQL Server, IDENTITY neither makes a
                ' key nor changes the column type.
                sb.Append(" INTEGER PRIMARY KEY AUTOINCREMENT")
                identityCol = it(0).Text
            ElseIf mapped IsNot Nothing Then
                sb.Append(" "c).Append(mapped)
                ' SQLite's NOCASE folds only ASCII letters and does not ignore trailing spaces.
                ' SQL Server's case-insensitive collations also fold non-ASCII letters and compare
                ' 'a' equal to 'a '.
                If isText Then sb.Append(" COLLATE NOCASE")
                If pk Then sb.Append(" PRIMARY KEY")
            End If
            For Each e In extra : sb.Append(" "c).Append(e) : Next
            If other.Count > 0 Then sb.Append(" "c).Append(Render(Rewrite(other)))
            Return sb.ToString()
        End Function
    End Class
End Namespace
