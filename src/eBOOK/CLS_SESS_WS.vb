' Keeps one saved session record per web-service report and current user in the BOOK_SESS_WS
' table. The record holds a chain text, a SQL text, prompts, a filter selection and three extra
' text slots. Loading reads the newest matching row and joins the three stored parts of the chain
' and of the SQL back into one string each. Saving either inserts a new row or updates existing
' ones, splitting those two texts into three 4000-character parts. Both directions key on the
' report id plus the initials of the user in [GLOBAL].gUsuario, so the same report gives each user
' a separate record. Each database method catches its exceptions, shows a message box and returns
' a default value instead of rethrowing.
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports DevExpress.XtraEditors

Namespace eBook
Public Class CLS_SESS_WS

    'Miembros privados de la clase
    Private _id As Integer

    ''' <summary>
    ''' Report key that, together with the user's initials, selects the row; the loading constructor
    ''' and Find set it before any query runs.
    ''' </summary>
    Private _wsReportId As Integer
    ''' <summary>
    ''' Chain and SQL text are each stored in up to three 4000-character columns, so only their
    ''' first 12000 characters survive a save and reload.
    ''' </summary>
    Private _chain As String
    Private _sqlStatement As String
    Private _actualPrompts As String
    Private _filterSelection As String
    ''' <summary>
    ''' The three extra slots start as empty strings rather than Nothing, so saving a record whose
    ''' extras were never set writes empty text.
    ''' </summary>
    Private _aditionalInfo1 As String = String.Empty
    Private _aditionalInfo2 As String = String.Empty
    Private _aditionalInfo3 As String = String.Empty


    'Miembros públicos de la clase
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Loads straight away; if no row matches, Id stays 0 and the object acts as a new record that
    ''' Save will insert.
    ''' </summary>
    Public Sub New(ByVal WSReportId As Integer)
        _wsReportId = WSReportId
        loadSessionWSConfig()
    End Sub

    'Propiedades o atributos públicos
    Public Property Id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property
    Public Property WSReport_Id() As Integer
        Get
            Return _wsReportId
        End Get
        Set(ByVal value As Integer)
            _wsReportId = value
        End Set
    End Property

    Public Property Chain() As String
        Get
            Return _chain
        End Get
        Set(ByVal value As String)
            _chain = value
        End Set
    End Property
    Public Property SqlStatement() As String
        Get
            Return _sqlStatement
        End Get
        Set(ByVal value As String)
            _sqlStatement = value
        End Set
    End Property
    Public Property ActualPrompts() As String
        Get
            Return _actualPrompts
        End Get
        Set(ByVal value As String)
            _actualPrompts = value
        End Set
    End Property
    Public Property FilterSelection() As String
        Get
            Return _filterSelection
        End Get
        Set(ByVal value As String)
            _filterSelection = value
        End Set
    End Property
    Public Property AditionalInfo1() As String
        Get
            Return _aditionalInfo1
        End Get
        Set(ByVal value As String)
            _aditionalInfo1 = value
        End Set
    End Property
    Public Property AditionalInfo2() As String
        Get
            Return _aditionalInfo2
        End Get
        Set(ByVal value As String)
            _aditionalInfo2 = value
        End Set
    End Property
    Public Property AditionalInfo3() As String
        Get
            Return _aditionalInfo3
        End Get
        Set(ByVal value As String)
            _aditionalInfo3 = value
        End Set
    End Property
    ''' <summary>
    ''' Public, so it can be called again to refresh the fields from the database; WSReport_Id must
    ''' be set first because it forms part of the WHERE clause.
    ''' </summary>
    Public Sub loadSessionWSConfig()
        Try
            Dim dt As DataTable
            ' TOP 1 with ORDER BY il_id DESC picks the matching row with the highest il_id when
            ' several exist for the same report and user.
            dt = SqlHelper.ExecuteDatatable("SELECT TOP 1 * FROM [BOOK_SESS_WS] WITH(NOLOCK) WHERE [WSReport_id]=" & _wsReportId & " AND [QAName] = '" & ModFunciones.sqlEscape([GLOBAL].gUsuario.Iniciales) & "' ORDER BY il_id DESC", [GLOBAL].CONFIG.CONN_STRING_BOOK)

            ' With no matching row the fields keep their current values; nothing is cleared.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                _id = CInt(dt.Rows(0)("id"))
                ' Parts are joined in order and then trimmed, and a NULL part becomes an empty
                ' string through ToString. For example, parts of 4000, 4000 and 1500 characters
                ' rebuild one 9500-character chain. Trimming also removes whitespace the caller
                ' saved at either end.
                _chain = (dt.Rows(0)("Chain").ToString & dt.Rows(0)("Chain_Part2").ToString & dt.Rows(0)("Chain_Part3").ToString).Trim 'al consultarse el usuario es QAName
                _sqlStatement = (dt.Rows(0)("SqlStatement").ToString & dt.Rows(0)("SqlStatement_Part2").ToString & dt.Rows(0)("SqlStatement_Part3").ToString).Trim
                _actualPrompts = dt.Rows(0)("ActualPrompts").ToString.Trim
                _filterSelection = dt.Rows(0)("FilterSelection").ToString.Trim
                _aditionalInfo1 = dt.Rows(0)("AditionalInfo1").ToString.Trim
                _aditionalInfo2 = dt.Rows(0)("AditionalInfo2").ToString.Trim
                _aditionalInfo3 = dt.Rows(0)("AditionalInfo3").ToString.Trim

            End If
        Catch ex As Exception
            ' The error is only shown; the object keeps whatever fields were assigned before the
            ' failure.
            MessageBox.Show("Function: " & ex.TargetSite.Name & vbNewLine &
                            "Message: " & ex.Message, "System Error!",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Id 0 means no row has been written from this object, so Save inserts and adopts the new
    ''' identity. Any other Id goes to the update path, whose result is a row count, not an id.
    ''' </summary>
    Public Function Save() As Integer
        Try
            Dim n As Integer
            If _id = 0 Then
                n = insertSessionWSConfig()
                ' When the insert writes nothing (blank chain or SQL) or fails, n is 0 and this
                ' branch is skipped. The function then ends returning the Integer default 0 and
                ' leaves Id at 0, so a later Save tries to insert again.
                If n > 0 Then
                    _id = n
                    Return n
                End If
            Else
                Return updateSessionWSConfig()
            End If
        Catch ex As Exception
            MessageBox.Show("Function: " & ex.TargetSite.Name & vbNewLine &
                            "Message: " & ex.Message, "System Error!",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Requires Chain and SqlStatement to hold non-blank text; otherwise nothing is written and 0
    ''' is returned.
    ''' </summary>
    Private Function insertSessionWSConfig() As Integer
        Dim _chainPart1 As String = String.Empty
        Dim _chainPart2 As String = String.Empty
        Dim _chainPart3 As String = String.Empty
        Dim _sqlStatementPart1 As String = String.Empty
        Dim _sqlStatementPart2 As String = String.Empty
        Dim _sqlStatementPart3 As String = String.Empty


        Try

            If _chain.Trim <> String.Empty AndAlso _sqlStatement.Trim <> String.Empty Then
                'particionando en fragmentos el chain
                'el campo Reportchain en la base de datos admite hasta 12000
                _chainPart1 = Mid(_chain, 1, 4000)
                ' Mid starting past the end of the string yields an empty string, so a
                ' 5000-character chain gives parts of 4000, 1000 and 0 characters.
                _chainPart2 = Mid(_chain, 4001, 4000)
                _chainPart3 = Mid(_chain, 8001, 4000)


                'particionando en fragmentos el sqlstatement
                'el campo reportSql en la base de datos admite hasta 12000
                _sqlStatementPart1 = Mid(_sqlStatement, 1, 4000)
                _sqlStatementPart2 = Mid(_sqlStatement, 4001, 4000)
                _sqlStatementPart3 = Mid(_sqlStatement, 8001, 4000)

                ' The batch ends with SELECT SCOPE_IDENTITY(), so the same call returns the
                ' identity of the inserted row, which CInt turns into the new id.
                Return CInt(SqlHelper.ExecuteScalar(" INSERT INTO [BOOK_SESS_WS] " &
                                                                    "           (WSReport_Id,QAName,Chain,Chain_Part2,Chain_Part3,SqlStatement,SqlStatement_Part2,SqlStatement_Part3,ActualPrompts,FilterSelection,AditionalInfo1,AditionalInfo2, AditionalInfo3) " &
                                               " VALUES (" & _wsReportId & ",'" & ModFunciones.sqlEscape([GLOBAL].gUsuario.Iniciales) & "','" & ModFunciones.sqlEscape(_chainPart1) & "','" & ModFunciones.sqlEscape(_chainPart2) & "','" & ModFunciones.sqlEscape(_chainPart3) & "','" & ModFunciones.sqlEscape(_sqlStatementPart1) & "','" & ModFunciones.sqlEscape(_sqlStatementPart2) & "','" & ModFunciones.sqlEscape(_sqlStatementPart3) & "','" & ModFunciones.sqlEscape(_actualPrompts) & "','" & ModFunciones.sqlEscape(_filterSelection) & "','" & ModFunciones.sqlEscape(_aditionalInfo1) & "','" & ModFunciones.sqlEscape(_aditionalInfo2) & "','" & ModFunciones.sqlEscape(_aditionalInfo3) & "');SELECT SCOPE_IDENTITY();", [GLOBAL].CONFIG.CONN_STRING_BOOK))
            End If

        Catch ex As Exception
            MessageBox.Show("Function: " & ex.TargetSite.Name & vbNewLine &
                            "Message: " & ex.Message, "System Error!",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same splitting and the same non-blank rule as the insert, so a row written by
    ''' either path reloads the same way.
    ''' </summary>
    Private Function updateSessionWSConfig() As Integer
        Dim _chainPart1 As String = String.Empty
        Dim _chainPart2 As String = String.Empty
        Dim _chainPart3 As String = String.Empty
        Dim _sqlStatementPart1 As String = String.Empty
        Dim _sqlStatementPart2 As String = String.Empty
        Dim _sqlStatementPart3 As String = String.Empty


        Try

            If _chain.Trim <> String.Empty AndAlso _sqlStatement.Trim <> String.Empty Then
                'particionando en fragmentos el chain
                'el campo ReportChain en la base de datos admite hasta 12000
                _chainPart1 = Mid(_chain, 1, 4000)
                _chainPart2 = Mid(_chain, 4001, 4000)
                _chainPart3 = Mid(_chain, 8001, 4000)


                'particionando en fragmentos el sqlstatement
                'el campo reportSql en la base de datos admite hasta 12000
                _sqlStatementPart1 = Mid(_sqlStatement, 1, 4000)
                _sqlStatementPart2 = Mid(_sqlStatement, 4001, 4000)
                _sqlStatementPart3 = Mid(_sqlStatement, 8001, 4000)

                ' The WHERE clause matches by report id and user initials, not by Id, so every row
                ' of that pair is overwritten. SELECT @@ROWCOUNT returns how many rows changed,
                ' and 0 means no row matched.
                Return CInt(SqlHelper.ExecuteScalar("UPDATE [BOOK_SESS_WS] SET" &
                                                      "[Chain] = '" & ModFunciones.sqlEscape(_chainPart1) & "'," &
                                                      "[Chain_Part2] = '" & ModFunciones.sqlEscape(_chainPart2) & "'," &
                                                      "[Chain_Part3] = '" & ModFunciones.sqlEscape(_chainPart3) & "'," &
                                                      "[SqlStatement] = '" & ModFunciones.sqlEscape(_sqlStatementPart1) & "'," &
                                                      "[SqlStatement_Part2] = '" & ModFunciones.sqlEscape(_sqlStatementPart2) & "'," &
                                                      "[SqlStatement_Part3] = '" & ModFunciones.sqlEscape(_sqlStatementPart3) & "'," &
                                                      "[ActualPrompts] = '" & ModFunciones.sqlEscape(_actualPrompts) & "'," &
                                                      "[FilterSelection] = '" & ModFunciones.sqlEscape(_filterSelection) & "'," &
                                                      "[AditionalInfo1] = '" & ModFunciones.sqlEscape(_aditionalInfo1) & "'," &
                                                      "[AditionalInfo2] = '" & ModFunciones.sqlEscape(_aditionalInfo2) & "'," &
                                                      "[AditionalInfo3] = '" & ModFunciones.sqlEscape(_aditionalInfo3) & "'" &
                                                      " WHERE [WSReport_id]=" & _wsReportId & " AND [QAName] = '" & ModFunciones.sqlEscape([GLOBAL].gUsuario.Iniciales) & "';SELECT @@ROWCOUNT;", [GLOBAL].CONFIG.CONN_STRING_BOOK))
            End If

        Catch ex As Exception
            MessageBox.Show("Function: " & ex.TargetSite.Name & vbNewLine &
                            "Message: " & ex.Message, "System Error!",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when the current user has no row for the report or the query fails;
    ''' otherwise it returns a fully loaded instance.
    ''' </summary>
    Public Shared Function Find(WSReportId As Integer) As CLS_SESS_WS
        Dim ws As CLS_SESS_WS = Nothing   'valor por defecto
        Try
            ' When no row matches, ExecuteScalar gives Nothing and CInt(Nothing) is 0, so the test
            ' is false. A found row costs a second query because the constructor reloads all
            ' columns.
            If CInt(SqlHelper.ExecuteScalar("SELECT TOP 1 [id] FROM [BOOK_SESS_WS] WITH(NOLOCK) WHERE [WSReport_id] =" & WSReportId & " AND [QAName] = '" & ModFunciones.sqlEscape([GLOBAL].gUsuario.Iniciales) & "' ORDER BY il_id DESC", [GLOBAL].CONFIG.CONN_STRING_BOOK)) > 0 Then
                ws = New CLS_SESS_WS(WSReportId)
            End If
        Catch ex As Exception
            MessageBox.Show("Function: " & ex.TargetSite.Name & vbNewLine &
                            "Message: " & ex.Message, "System Error!",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return ws
    End Function
End Class
End Namespace
