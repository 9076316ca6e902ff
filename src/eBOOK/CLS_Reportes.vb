Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LORVAVEX.PROCNASA.GLOBAL
Imports LORVAVEX.PROCNASA.DataAccess

Namespace eBook

    Public Class CLS_Reportes

        ''' <summary>
        ''' Prefix shared by the Nombre setter and createStoredProcedure to build procedure names;
        ''' for example, Nombre "VENTAS" gives "usp_RPT_VENTAS".
        ''' </summary>
        Public Const spBaseName As String = "usp_RPT_"

#Region "Instance Fields"

        ''' <summary>
        ''' Cache filled on the first dtVariables call and reused afterwards; nothing clears it, so
        ''' later changes in the database are not seen by this instance.
        ''' </summary>
        Private mDataTableVariables As DataTable
        ''' <summary>
        ''' Zero marks a report not yet stored: Save inserts while it is 0 and updates otherwise.
        ''' </summary>
        Private mId As Integer = 0
        Private mNombre As String = String.Empty
        Private mCadena As String = String.Empty
        Private mBasico As Boolean = False
        Private mSentenciaSql As String = String.Empty
        ''' <summary>
        ''' The defaults of 1 for ReporteX and 0 for Tablero survive loadData when the matching
        ''' columns are DBNull, and Insert sends them as they are.
        ''' </summary>
        Private mReporteX As Integer = 1
        Private mTablero As Integer = 0
        Private mStoredProcedure As String = String.Empty
        Private mEstatus As String = SEGURIDAD.gEstatusVigente
        Private mCommonTemplate As Boolean = False

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Leaves every field at its default; Id stays 0, so the first Save goes through Insert.
        ''' </summary>
        Public Sub New()
            'New Report
        End Sub

        ''' <summary>
        ''' Loads the stored configuration right away; if no row comes back, a warning is shown and
        ''' the other fields keep their defaults while Id keeps idReporte, so a later Save takes the
        ''' Update path.
        ''' </summary>
        Public Sub New(ByVal idReporte As Integer)
            mId = idReporte
            loadData()
        End Sub

#End Region

#Region "Properties"

        Public Property Id As Integer
            Get
                Return mId
            End Get
            Set(ByVal value As Integer)
                mId = value
            End Set
        End Property

        Public Property Nombre As String
            Get
                Return mNombre
            End Get
            Set(ByVal value As String)
                mNombre = value
                ' Setting the name also rebuilds the procedure name, so a StoredProcedure value
                ' assigned earlier is overwritten; assign StoredProcedure after Nombre when
                ' another name is wanted. loadData writes the fields directly, so loaded values do
                ' not pass through here.
                mStoredProcedure = spBaseName & mNombre
            End Set
        End Property

        Public Property Cadena As String
            Get
                Return mCadena
            End Get
            Set(ByVal value As String)
                mCadena = value
            End Set
        End Property

        Public Property Basico As Boolean
            Get
                Return mBasico
            End Get
            Set(ByVal value As Boolean)
                mBasico = value
            End Set
        End Property

        Public Property SentenciaSql As String
            Get
                Return mSentenciaSql
            End Get
            Set(ByVal value As String)
                mSentenciaSql = value
            End Set
        End Property

        Public Property ReporteX As Integer
            Get
                Return mReporteX
            End Get
            Set(ByVal value As Integer)
                mReporteX = value
            End Set
        End Property

        Public Property Tablero As Integer
            Get
                Return mTablero
            End Get
            Set(ByVal value As Integer)
                mTablero = value
            End Set
        End Property

        Public Property StoredProcedure As String
            Get
                Return mStoredProcedure
            End Get
            Set(ByVal value As String)
                mStoredProcedure = value
            End Set
        End Property

        Public Property Estatus As String
            Get
                Return mEstatus
            End Get
            Set(ByVal value As String)
                mEstatus = value
            End Set
        End Property

        Public Property CommonTemplate As Boolean
            Get
                Return mCommonTemplate
            End Get
            Set(ByVal value As Boolean)
                mCommonTemplate = value
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Copies the first row returned by getReportConf into the fields and ignores any further
        ''' rows. A Nothing result, which getReportConf gives when its query fails, is treated like
        ''' an empty one and shows the not-found warning; other errors go to a message box instead
        ''' of reaching the caller.
        ''' </summary>
        Private Sub loadData()
            Try
                Dim dtx As DataTable
                dtx = getReportConf(mId)

                If (Not dtx Is Nothing) AndAlso (dtx.Rows.Count > 0) Then

                    'Asignar los valores a las propiedades
                    mNombre = dtx.Rows(0)(COL_NOMBRE).ToString.Trim
                    ' The formula text is stored in three columns and joined back here; each part
                    ' is trimmed, so spaces at the edges of a part are lost, while the SQL text
                    ' below is joined without trimming.
                    mCadena = dtx.Rows(0)(COL_SENTENCIA1).ToString.Trim & dtx.Rows(0)(COL_SENTENCIA2).ToString.Trim & dtx.Rows(0)(COL_SENTENCIA3).ToString.Trim
                    ' OrElse stops before the comparison when the column is DBNull; any non-zero
                    ' value maps to True, so 0 gives False and 2 gives True.
                    mBasico = IIf(IsDBNull(dtx.Rows(0)(COL_BASICO)) OrElse dtx.Rows(0)(COL_BASICO) = CInt(0), False, True)
                    mSentenciaSql = dtx.Rows(0)(COL_SENTENCIA_SQL1).ToString & dtx.Rows(0)(COL_SENTENCIA_SQL2).ToString & dtx.Rows(0)(COL_SENTENCIA_SQL3).ToString
                    If (Not IsDBNull(dtx.Rows(0)(COL_REPORTE_X))) Then mReporteX = dtx.Rows(0)(COL_REPORTE_X)
                    If (Not IsDBNull(dtx.Rows(0)(COL_CVE_TABLERO))) Then mTablero = dtx.Rows(0)(COL_CVE_TABLERO)
                    ' Taken from the row as stored, not rebuilt from the name as the Nombre setter
                    ' would do.
                    mStoredProcedure = dtx.Rows(0)(COL_STORED_PROCEDURE).ToString.Trim
                    mEstatus = dtx.Rows(0)(COL_ESTATUS).ToString.Trim

                    If Not IsDBNull(dtx.Rows(0)(COL_COMMON_TEMPLATE)) Then
                        mCommonTemplate = dtx.Rows(0)(COL_COMMON_TEMPLATE)
                    End If
                Else
                    MessageBox.Show(MSG_REPORTE_NO_EXISTE, TITULO_INFO, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

            Catch ex As Exception
                MessageBox.Show(MSG_ERROR_DESCONOCIDO & ex.TargetSite.Name & ":" & vbCrLf & ex.Message, TITULO_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' This function attempts to persist the data in we the database
        ''' </summary>
        ''' <returns>Integer with the ID of the Record</returns>
        Public Function Save() As Integer
            ' Dispatches on Id; the result is the scalar returned by the insert or update
            ' procedure, or 0 when validation fails or an error is shown.
            If mId = 0 Then
                Return Me.Insert
            Else
                Return Me.Update
            End If
        End Function

        ''' <summary>
        ''' Requires non-blank formula, SQL text and name; otherwise nothing is sent and the
        ''' function returns 0, the Integer default.
        ''' </summary>
        Private Function Insert() As Integer
            Dim sentencia1 As String = String.Empty
            Dim sentencia2 As String = String.Empty
            Dim sentencia3 As String = String.Empty
            Dim sentencia_sql1 As String = String.Empty
            Dim sentencia_sql2 As String = String.Empty
            Dim sentencia_sql3 As String = String.Empty

            Try
                If mCadena.Trim <> String.Empty AndAlso mSentenciaSql.Trim <> String.Empty AndAlso mNombre.Trim <> String.Empty Then

                    ' Each text is cut into three 4000-character slices to fit three columns; a
                    ' 9000-character formula gives slices of 4000, 4000 and 1000 characters, Mid
                    ' returns an empty string for a start past the end, and anything after
                    ' character 12000 is dropped.
                    sentencia1 = Strings.Mid(mCadena, 1, 4000) 'Primeros caracteres
                    sentencia2 = Strings.Mid(mCadena, 4001, 4000) 'Segundos caracteres
                    sentencia3 = Strings.Mid(mCadena, 8001, 4000) 'Ultimos caracteres

                    'Armar string de SQL 
                    sentencia_sql1 = Strings.Mid(mSentenciaSql, 1, 4000) 'Primeros caracteres
                    sentencia_sql2 = Strings.Mid(mSentenciaSql, 4001, 4000) 'Segundos caracteres
                    sentencia_sql3 = Strings.Mid(mSentenciaSql, 8001, 4000) 'Ultimos caracteres

                    ' Arguments are passed by position, so their order must match the insert
                    ' procedure: name, three formula slices, the basic flag as 1 or 0, three SQL
                    ' slices, ReporteX, Tablero, the common-template flag and the two procedure
                    ' delimiters.
                    Return SqlHelper.ExecuteScalar(
                        "usp_RPT_CAT_REP_Insert '" & sqlEscape(mNombre) _
                          & "','" & sqlEscape(sentencia1) & "','" & sqlEscape(sentencia2) _
                          & "','" & sqlEscape(sentencia3) & "'," & IIf(mBasico, 1, 0) _
                          & ",'" & sqlEscape(sentencia_sql1) & "','" & sqlEscape(sentencia_sql2) _
                          & "','" & sqlEscape(sentencia_sql3) & "'," & mReporteX & "," & mTablero & "," _
                          & IIf(mCommonTemplate, 1, 0) & "," _
                          & RPT_START_PROCEDURE_DELIMITER & "," _
                          & RPT_END_PROCEDURE_DELIMITER, CONFIG.CONN_STRING_BOOK)
                End If

            Catch ex As Exception
                MessageBox.Show(MSG_ERROR_DESCONOCIDO & ex.TargetSite.Name & ":" & vbCrLf & ex.Message, TITULO_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End Function

        Private Function Update() As Integer
            Dim sentencia1 As String = String.Empty
            Dim sentencia2 As String = String.Empty
            Dim sentencia3 As String = String.Empty
            Dim sentencia_sql1 As String = String.Empty
            Dim sentencia_sql2 As String = String.Empty
            Dim sentencia_sql3 As String = String.Empty

            Try
                If mCadena.Trim <> String.Empty AndAlso mSentenciaSql.Trim <> String.Empty AndAlso mNombre.Trim <> String.Empty Then
                    sentencia1 = Strings.Mid(mCadena, 1, 4000) 'Primeros caracteres
                    sentencia2 = Strings.Mid(mCadena, 4001, 4000) 'Segundos caracteres
                    sentencia3 = Strings.Mid(mCadena, 8001, 4000) 'Ultimos caracteres

                    'Armar string de SQL 
                    sentencia_sql1 = Strings.Mid(mSentenciaSql, 1, 4000) 'Primeros caracteres
                    sentencia_sql2 = Strings.Mid(mSentenciaSql, 4001, 4000) 'Segundos caracteres
                    sentencia_sql3 = Strings.Mid(mSentenciaSql, 8001, 4000) 'Ultimos caracteres

                    Return SqlHelper.ExecuteScalar("usp_RPT_CAT_REP_Update '" & sqlEscape(sentencia1) & "',@cadena_formula_2='" & sqlEscape(sentencia2) & "',@cadena_formula_3='" & sqlEscape(sentencia3) _
                                                   & "',@sentencia_sql_1='" & sqlEscape(sentencia_sql1) _
                                                   & "',@sentencia_sql_2='" & sqlEscape(sentencia_sql2) & "',@sentencia_sql_3='" & sqlEscape(sentencia_sql3) _
                                                   & "',@x=" & mId & "", CONFIG.CONN_STRING_BOOK)
                End If
            Catch ex As Exception
                MessageBox.Show(MSG_ERROR_DESCONOCIDO & ex.TargetSite.Name & ":" & vbCrLf & ex.Message, TITULO_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Instance shortcut for the shared overload; with Id 0 or negative it shows a notice and
        ''' returns 0 without touching the database.
        ''' </summary>
        Public Function deletelog() As Integer
            Try
                If mId > 0 Then
                    Return deletelog(mId)
                Else
                    MessageBox.Show(MSG_NO_IDENTIFICADOR_REPORTE, TITULO_ADVERTENCIA, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Catch ex As Exception
                MessageBox.Show(MSG_ERROR_DESCONOCIDO & ex.TargetSite.Name & ":" & vbCrLf & ex.Message, TITULO_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Returns the variable list for this report, querying only on the first call; if that
        ''' query fails, the cache stays Nothing, Nothing is returned and the next call tries again.
        ''' </summary>
        Public Function dtVariables() As DataTable
            Dim qry As String

            dtVariables = Nothing

            Try
                If mDataTableVariables Is Nothing Then
                    qry = "usp_CFD_CAT_REP_READ_XS " & mId

                    mDataTableVariables = SqlHelper.ExecuteDatatable(qry, CONFIG.CONN_STRING_BOOK)
                End If

                dtVariables = mDataTableVariables
            Catch ex As Exception
                MessageBox.Show(MSG_ERROR_DESCONOCIDO & ex.TargetSite.Name & ":" & vbCrLf & ex.Message, TITULO_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

#End Region

#Region "Shared Methods"

        ''' <summary>
        ''' Returns an empty table when no report has that id and Nothing when the query fails, so
        ''' callers must check both, as loadData does; the Using block closes the connection even on
        ''' error.
        ''' </summary>
        Public Shared Function getReportConf(ByVal IdReporte As Integer) As DataTable
            Dim stm As String
            Dim cmd As SqlCommand
            Dim da As SqlDataAdapter
            Dim dt As DataTable = New DataTable
            getReportConf = Nothing
            Try
                stm = "usp_CFD_CAT_REP_READ_X " & IdReporte
                Using cnx As New SqlConnection(CONFIG.CONN_STRING_BOOK)
                    cnx.Open()
                    cmd = New SqlCommand
                    cmd.Connection = cnx
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = stm
                    da = New SqlDataAdapter(cmd)
                    da.Fill(dt)
                    getReportConf = dt
                End Using
            Catch ex As Exception
                MessageBox.Show(MSG_ERROR_DESCONOCIDO & ex.TargetSite.Name & ":" & vbCrLf & ex.Message, TITULO_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Same pattern as getReportConf without a filter: Nothing on failure, otherwise the rows
        ''' the read-all procedure returns.
        ''' </summary>
        Public Shared Function getAllReports() As DataTable
            Dim stm As String
            Dim cmd As SqlCommand
            Dim da As SqlDataAdapter
            Dim dt As DataTable = New DataTable
            getAllReports = Nothing
            Try
                stm = "usp_CFD_CAT_REP_READ_ALL"
                Using cnx As New SqlConnection(CONFIG.CONN_STRING_BOOK)
                    cnx.Open()
                    cmd = New SqlCommand
                    cmd.Connection = cnx
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = stm
                    da = New SqlDataAdapter(cmd)
                    da.Fill(dt)
                    getAllReports = dt
                End Using
            Catch ex As Exception
                MessageBox.Show(MSG_ERROR_DESCONOCIDO & ex.TargetSite.Name & ":" & vbCrLf & ex.Message, TITULO_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Guards on a positive id and passes through the scalar returned by the delete procedure;
        ''' 0 is returned when the id is rejected or an error is shown.
        ''' </summary>
        Public Shared Function deletelog(ByVal idReporte As Integer) As Integer

            Try
                If idReporte > 0 Then

                    Return SqlHelper.ExecuteScalar("usp_CFD_CAT_REP_DELETE_X " & idReporte & "", CONFIG.CONN_STRING_BOOK)

                Else
                    MessageBox.Show(MSG_NO_IDENTIFICADOR_REPORTE, TITULO_ADVERTENCIA, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show(MSG_ERROR_DESCONOCIDO & ex.TargetSite.Name & ":" & vbCrLf & ex.Message, TITULO_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Builds and runs a CREATE or ALTER script that wraps ReportQuery as the body of a
        ''' procedure with no parameters, and returns the procedure name, or an empty string when
        ''' anything fails.
        ''' </summary>
        Public Shared Function createStoredProcedure(ByVal ReportName As String, ByVal ReportQuery As String, ByVal Login As String) As String
            Dim query As String
            Dim sqlQuery As String = String.Empty
            Dim spName As String
            createStoredProcedure = String.Empty
            Try

                ' The name is upper-cased and suffixed with the trimmed login when one is given;
                ' for example, "ventas" with login "ABC" gives "usp_RPT_VENTAS_ABC".
                spName = spBaseName & ReportName.Trim.ToUpper

                If Login.Trim <> String.Empty Then
                    spName &= "_" & Login.Trim
                End If

                ' Every DES_FIN_LINEA occurrence is removed from the query text before it becomes
                ' the body.
                sqlQuery = Replace(ReportQuery.Trim, DES_FIN_LINEA, String.Empty)

                Dim dt As DataTable
                Dim sqlIfContent As String
                Dim strParams As String = String.Empty

                ' The LEFT JOIN to sys.parameters keeps a row even for a procedure without
                ' parameters, so any row means the procedure exists; only the row count is used
                ' below.
                query = "SELECT " &
                            "CASE WHEN p.parameter_id=0 THEN 'ReturnValue' ELSE t.name END as param_name " &
                            "FROM sys.procedures sp " &
                            "LEFT JOIN sys.parameters p on sp.object_id=p.object_id " &
                            "LEFT JOIN sys.types t on t.system_type_id=p.system_type_id and t.system_type_id=t.user_type_id " &
                            "WHERE sp.name='" & Replace(spName, "'", "''") & "' " &
                            "ORDER BY p.parameter_id"

                dt = SqlHelper.ExecuteDatatable(query, CONFIG.CONN_STRING_BOOK)

                ' Brackets around the name, with each "]" doubled, keep it a single identifier in
                ' the generated script.
                Dim spIdentifier As String = "[" & Replace(spName, "]", "]]") & "]"

                If (Not dt Is Nothing) AndAlso (dt.Rows.Count > 0) Then
                    sqlIfContent = "ALTER PROCEDURE " & spIdentifier & " "
                Else
                    sqlIfContent = "CREATE PROCEDURE " & spIdentifier & " "
                End If

                ' The start delimiter and a timestamp share the first line as a comment, so CREATE
                ' or ALTER still opens the batch as its first statement, and the end delimiter
                ' trails END as a comment; strParams is empty here, so the procedure takes no
                ' parameters.
                query = "--" & RPT_START_PROCEDURE_DELIMITER _
                            & "-- " & Now & vbCrLf _
                            & sqlIfContent & strParams & vbCrLf _
                            & " AS " _
                            & "BEGIN SET NOCOUNT ON; " _
                            & sqlQuery & vbCrLf & vbCrLf _
                            & "END --" & RPT_END_PROCEDURE_DELIMITER

                SqlHelper.ExecuteNonQuery(query, CONFIG.CONN_STRING_BOOK)

                Return spName

            Catch ex As Exception
                MessageBox.Show(MSG_ERROR_DESCONOCIDO & ex.TargetSite.Name & ":" & vbCrLf & ex.Message, TITULO_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Looks the name up in one of two tables chosen by isWS; the result is True only when
        ''' exactly one row matches, so 0 or several matches give False, as does a failed query.
        ''' </summary>
        Public Shared Function validateExistingReport(ByVal ReportName As String, ByVal isWS As Boolean) As Boolean
            Dim Query As String
            Try

                If Not isWS Then
                    Query = "SELECT COUNT(*) FROM MINETRA_REPORTES_CONF WHERE nombre='" & Replace(ReportName, "'", "''") & "'"
                Else
                    Query = "SELECT COUNT(*) FROM MINETRA_REPO_CONFW WHERE nombre='" & Replace(ReportName, "'", "''") & "'"

                End If


                Dim existe As Integer = SqlHelper.ExecuteScalar(Query, CONFIG.CONN_STRING_BOOK)
                If existe = 1 Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                MessageBox.Show(MSG_ERROR_DESCONOCIDO & ex.TargetSite.Name & ":" & vbCrLf & ex.Message, TITULO_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function


        ''' <summary>
        ''' Resolves a report id through MINETRA_REPO_CONFW by cve_bloq and loads it with the id
        ''' constructor; when the id found is 0 or less, or the lookup fails, Nothing is returned.
        ''' </summary>
        Public Shared Function findByWS(ByVal cve_bloq As Integer) As CLS_Reportes
            findByWS = Nothing
            Try
                Dim idReporte As Integer = SqlHelper.ExecuteScalar("SELECT x FROM MINETRA_REPO_CONFW WHERE cve_bloq = " & cve_bloq, CONFIG.CONN_STRING_BOOK)
                If (idReporte > 0) Then
                    findByWS = New CLS_Reportes(idReporte)
                End If

            Catch ex As Exception
                MessageBox.Show(MSG_ERROR_DESCONOCIDO & ex.TargetSite.Name & ":" & vbCrLf & ex.Message, TITULO_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function


#End Region

    End Class


End Namespace
