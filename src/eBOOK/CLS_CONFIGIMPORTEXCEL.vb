#Region "Imports Directives"
Imports System.Data
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.[GLOBAL]
#End Region

Namespace eBook
Public Class CLS_CONFIGIMPORTEXCEL

#Region "EBOOK"
#Region " Constructors "


    ''' <summary>
    ''' Resolves the import book once per instance so that insert knows which table and columns to
    ''' use; when getBookId returns 0, the table name and column fields are left unset.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mvarprompt = String.Empty
        mvarHelpId = String.Empty
        ' getBookId shows its own message and returns 0 when there is no connection configuration
        ' or the lookup fails, so only a positive id is trusted here.
        sqlBookId = getBookId()
        If sqlBookId > 0 Then
            ' CLS_BLOQUE is loaded by the block id, and its TAB_ENC and sqlCamposENC values are
            ' copied into private fields used only by insert.
            Dim cBook As New CLS_BLOQUE(sqlBookId)
            Me.sqlTableENCKName = cBook.TAB_ENC
            Me.sqlCamposENC = cBook.sqlCamposENC
        End If
    End Sub

#End Region

#Region " Fields for database column maping "

    Private mvarprompt As String
    Private mvarHelpId As String
    Private mvarListOrder As Integer
    Private mvarTemplateId As Integer
    ''' <summary>
    ''' Name of the target table, taken from TAB_ENC of the import book's block and set only in the
    ''' constructor.
    ''' </summary>
    Private sqlTableENCKName As String
    ''' <summary>
    ''' Column text taken from the block and used by insert in the trailing DELETE's "is NULL"
    ''' condition.
    ''' </summary>
    Private sqlCamposENC As String
    ''' <summary>
    ''' Block id found by getBookId; it is written into the BookId column of every inserted row.
    ''' </summary>
    Private sqlBookId As Integer
#End Region

#Region " Public Properties "
    Public Const KEY_ALLOWED_LENGTH As Integer = 4
    Public Property prompt As String
        Get
            Return mvarprompt
        End Get
        Set(ByVal Value As String)
            mvarprompt = Value
        End Set
    End Property
    Public Property HelpId As String
        Get
            Return mvarHelpId
        End Get
        Set(ByVal Value As String)
            mvarHelpId = Value
        End Set
    End Property
    Public Property ListOrder As Integer
        Get
            Return mvarListOrder
        End Get
        Set(ByVal Value As Integer)
            mvarListOrder = Value
        End Set
    End Property

    Public Property TemplateId As Integer
        Get
            Return mvarTemplateId
        End Get
        Set(ByVal Value As Integer)
            mvarTemplateId = Value
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Builds one SQL batch holding an INSERT of this instance's values into the book's table,
    ''' followed by a DELETE of that table's rows whose sqlCamposENC column is NULL. The return
    ''' value is whatever SqlHelper.ExecuteNonQuery returns for the batch. Any exception is shown to
    ''' the user and turned into -1.
    ''' </summary>
    Function insert() As Integer
        Dim commandText As String
        Try
            commandText = "Insert Into " + Me.sqlTableENCKName + " ([BookId]"
            commandText = commandText + ",[UserIni]"
            ' Numeric values such as BookId, ListOrder and TemplateId are written as quoted
            ' strings (BookId 12 becomes '12'), so the database must convert them to the column
            ' types.
            commandText = "" & commandText & "," & "[ListOrder]" & "," & "[prompt]" & "," & "[HelpId]" & "," & "[TemplateId]" & ")" & " Values ('" & CStr(sqlBookId) & "'"
            ' Single quotes are doubled before text is embedded, so initials such as O'N are sent
            ' as 'O''N'; the same is done for prompt and HelpId below.
            commandText = "" & commandText & ",'" & Replace(gUsuario.Iniciales, "'", "''") & "'"
            commandText = "" & commandText & "," & "'" & CStr(mvarListOrder) & "'" & "," & "'" & Replace(mvarprompt, "'", "''") & "'" & "," & "'" & Replace(mvarHelpId, "'", "''") & "'" & "," & "'" & CStr(mvarTemplateId) & "'" & ")"
            ' The DELETE runs in the same batch right after the INSERT, so each call also clears
            ' rows where that column is NULL, including rows that existing data left that way.
            commandText = "" & commandText & " Delete From " & Me.sqlTableENCKName & " Where " & Me.sqlCamposENC & " is NULL"
            Return SqlHelper.ExecuteNonQuery(commandText, CONFIG.CONN_STRING_BOOK)
        Catch ex As Exception
            MessageBox.Show("Error al insertar Consulta en Base de Datos : " & ex.Message)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Replaces the whole configuration of one template. It first deletes the template's rows, then
    ''' inserts one row per DataTable row, reading the columns HelpId, prompt and Orden. It returns
    ''' -1 when dt is Nothing (nothing is deleted in that case) or when the delete reports a
    ''' negative result. Otherwise it returns 0.
    ''' </summary>
    Public Shared Function replaceConfigInfo(templateId As Integer, dt As DataTable) As Integer
        Try
            If IsNothing(dt) Then
                Return -1
            End If
            ' The delete must run before the inserts; otherwise the new rows would sit beside the
            ' old ones for the same TemplateId.
            Dim intRes As Integer = deleteConfig(templateId)
            If intRes < 0 Then
                Return intRes
            End If
            ' The loop counts from 1, so every row index is x - 1; a table with 0 rows deletes the
            ' configuration and inserts nothing.
            For x As Integer = 1 To dt.Rows.Count
                ' Each new instance runs the constructor, so getBookId and the CLS_BLOQUE lookup
                ' are queried again for every row.
                Dim importConfig As New CLS_CONFIGIMPORTEXCEL
                importConfig.TemplateId = templateId
                importConfig.HelpId = dt.Rows(x - 1)("HelpId").ToString.Trim
                importConfig.prompt = dt.Rows(x - 1)("prompt").ToString.Trim
                ' Orden is trimmed and converted with CInt, so " 3 " becomes 3. A non-numeric
                ' value throws, and the Catch then returns -1 while the rows inserted before it
                ' stay in the table.
                importConfig.ListOrder = CInt(dt.Rows(x - 1)("Orden").ToString.Trim)
                ' The result of insert is ignored; insert shows its own error and returns -1, so a
                ' failing row does not stop the loop.
                importConfig.insert()
            Next
            Return 0
        Catch ex As Exception
            MessageBox.Show("Error al insertar Configuración. " & ex.Message, "Error")
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Deletes every row of the import book's table that has the given TemplateId. The result is
    ''' what ExecuteNonQuery returns for the delete.
    ''' </summary>
    Public Shared Function deleteConfig(templateId As Integer) As Integer
        Try
            ' When no positive block id is found, the If is skipped and the function ends without
            ' an explicit Return, so it yields the Integer default of 0.
            Dim bookId As Integer = getBookId()
            If bookId > 0 Then
                Dim cBook As New CLS_BLOQUE(bookId)
                Dim sqlTableENCKName As String = cBook.TAB_ENC.Trim
                ' TAB_ENC is trimmed here, whereas the constructor uses it untrimmed.
                Return SqlHelper.ExecuteNonQuery("DELETE FROM " & sqlTableENCKName & " WHERE TemplateId = " & CStr(templateId), CONFIG.CONN_STRING_BOOK)
            End If
        Catch ex As Exception
            MessageBox.Show("Error al borrar Configuracion. " & ex.Message)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Removes every prompt row of one report from the report-variable table. When that table name
    ''' is empty, nothing is deleted and the function falls through to return 0.
    ''' </summary>
    Public Shared Function deletePrompts(ReportId As Integer) As Integer
        Try
            Dim ReportVarTableName = getConfigReportVarTableName()
            If ReportVarTableName.Trim <> String.Empty Then
                Return SqlHelper.ExecuteNonQuery("DELETE FROM " & ReportVarTableName & " WHERE ReportId = " & CStr(ReportId), CONFIG.CONN_STRING_BOOK)
            End If
        Catch ex As Exception
            MessageBox.Show("Error al borrar Configuracion. " & ex.Message)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Looks up the BloqueId of the block whose template is linked to the CONFIGGENERAL entry
    ''' described as IMPORT_EXCEL_BOOK. It returns 0 when the connection configuration is missing,
    ''' when no row is found, or on error, and callers treat only values above 0 as a book.
    ''' </summary>
    Public Shared Function getBookId() As Integer
        Try
            If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                ' When the query finds no row, ExecuteScalar gives Nothing, and CInt(Nothing) is 0
                ' in VB. A DBNull value throws instead and ends in the Catch, which also returns
                ' 0.
                Return CInt(SqlHelper.ExecuteScalar("SELECT dbo.BLOQUE.BloqueId FROM dbo.BLOQUE INNER JOIN dbo.TEMPLATE ON dbo.BLOQUE.TEMPLATEID = dbo.TEMPLATE.TEMPLATEID INNER JOIN dbo.CONFIGGENERAL ON dbo.TEMPLATE.CONFIGGENERALID = dbo.CONFIGGENERAL.CONFIGGENERALID AND dbo.CONFIGGENERAL.DESCRIP = 'IMPORT_EXCEL_BOOK'", CONFIG.CONN_STRING_BOOK))
            Else
                MessageBox.Show("No hay configuracion de Base de datos!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return 0
            End If
        Catch ex As Exception
            MessageBox.Show("Error al Obtener libro de configuracion de Excel!" & vbCrLf & ex.TargetSite.Name & "()" & vbCrLf & ex.Message, "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the import book's configuration rows for one TemplateId, or Nothing if the
    ''' configuration, the block or the query is missing or fails; each failure shows a message
    ''' first.
    ''' </summary>
    Public Shared Function getConfigTable2(templateId As Integer) As DataTable
        Dim dt As DataTable = Nothing
        Try
            If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                Dim dtBook As DataTable
                dtBook = SqlHelper.ExecuteDatatable("SELECT * FROM dbo.BLOQUE WHERE BLOQUE.TEMPLATEID IN(SELECT dbo.TEMPLATE.TEMPLATEID FROM dbo.TEMPLATE INNER JOIN dbo.CONFIGGENERAL ON dbo.TEMPLATE.CONFIGGENERALID = dbo.CONFIGGENERAL.CONFIGGENERALID WHERE dbo.CONFIGGENERAL.DESCRIP ='IMPORT_EXCEL_BOOK')", CONFIG.CONN_STRING_BOOK)
                ' The table name is taken from the first block row only; when several templates
                ' match, the other rows are ignored.
                If Not dtBook Is Nothing AndAlso dtBook.Rows.Count > 0 AndAlso dtBook.Rows(0)("TAB_ENC").ToString.Trim <> String.Empty Then
                    dt = SqlHelper.ExecuteDatatable("SELECT * FROM " & dtBook.Rows(0)("TAB_ENC").ToString.Trim() & " WHERE TemplateId =" & CStr(templateId), CONFIG.CONN_STRING_BOOK)
                Else
                    MessageBox.Show("Algo esta mal en el libro de configuración no se puede obtener el libro de configuraciones!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                MessageBox.Show("No hay configuracion de Base de datos!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Error al Obtener libro de configuracion de Excel!" & vbCrLf & ex.TargetSite.Name & "()" & vbCrLf & ex.Message, "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return dt
    End Function
    ''' <summary>
    ''' Same lookup as getConfigTable2, but "WHERE 1 = 1" returns every row of the book's table for
    ''' all templates.
    ''' </summary>
    Public Shared Function getConfigTable() As DataTable
        Dim dt As DataTable = Nothing
        Try
            If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                Dim dtBook As DataTable
                dtBook = SqlHelper.ExecuteDatatable("SELECT * FROM dbo.BLOQUE WHERE BLOQUE.TEMPLATEID IN(SELECT dbo.TEMPLATE.TEMPLATEID FROM dbo.TEMPLATE INNER JOIN dbo.CONFIGGENERAL ON dbo.TEMPLATE.CONFIGGENERALID = dbo.CONFIGGENERAL.CONFIGGENERALID WHERE dbo.CONFIGGENERAL.DESCRIP ='IMPORT_EXCEL_BOOK')", CONFIG.CONN_STRING_BOOK)
                If Not dtBook Is Nothing AndAlso dtBook.Rows.Count > 0 AndAlso dtBook.Rows(0)("TAB_ENC").ToString.Trim <> String.Empty Then
                    dt = SqlHelper.ExecuteDatatable("SELECT * FROM " & dtBook.Rows(0)("TAB_ENC").ToString.Trim() & " WHERE 1 = 1", CONFIG.CONN_STRING_BOOK)
                Else
                    MessageBox.Show("Algo esta mal en el libro de configuración no se puede obtener el libro de configuraciones!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                MessageBox.Show("No hay configuracion de Base de datos!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Error al Obtener libro de configuracion de Excel!" & vbCrLf & ex.TargetSite.Name & "()" & vbCrLf & ex.Message, "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Adds one CTRL_PARTBOOK control to the given panel for each configuration row that has both a
    ''' prompt and a HelpId. The query has no ORDER BY, so the controls follow the order in which
    ''' the database returns the rows.
    ''' </summary>
    Public Shared Sub loadReportConfig(ByVal pnlAreatrabajo As Windows.Forms.Panel)
        Try
            If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                Dim dtBook As DataTable
                Dim dt As DataTable
                dtBook = SqlHelper.ExecuteDatatable("SELECT * FROM dbo.BLOQUE WHERE BLOQUE.TEMPLATEID IN(SELECT dbo.TEMPLATE.TEMPLATEID FROM dbo.TEMPLATE INNER JOIN dbo.CONFIGGENERAL ON dbo.TEMPLATE.CONFIGGENERALID = dbo.CONFIGGENERAL.CONFIGGENERALID WHERE dbo.CONFIGGENERAL.DESCRIP ='IMPORT_EXCEL_BOOK')", CONFIG.CONN_STRING_BOOK)
                If Not dtBook Is Nothing AndAlso dtBook.Rows.Count > 0 AndAlso dtBook.Rows(0)("TAB_ENC").ToString.Trim <> String.Empty Then
                    dt = SqlHelper.ExecuteDatatable("SELECT * FROM " & dtBook.Rows(0)("TAB_ENC").ToString.Trim() & " WHERE 1 = 1", CONFIG.CONN_STRING_BOOK)
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        For Each fila As DataRow In dt.Rows
                            ' Rows with a NULL prompt or HelpId are skipped silently, without any
                            ' message.
                            If Not IsDBNull(fila("prompt")) AndAlso Not IsDBNull(fila("HelpId")) Then
                                ' The control receives the panel and the whole row; its label text
                                ' must be set before addControl is called.
                                Dim ctr As New CTRL_PARTBOOK(pnlAreatrabajo, fila)
                                ctr.lblPrompt.Text = fila("prompt").ToString.Trim
                                ctr.addControl()
                            End If
                        Next
                    End If
                Else
                    MessageBox.Show("Algo esta mal en el libro de configuración no se puede obtener el libro de configuraciones!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                MessageBox.Show("No hay configuracion de Base de datos!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Error al Obtener libro de configuracion de Excel!" & vbCrLf & ex.TargetSite.Name & "()" & vbCrLf & ex.Message, "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the same kind of BloqueId as getBookId, but for the CONFIG_REPORT_BOOK entry. On
    ''' missing configuration or error there is no Return, so it yields 0 after the message.
    ''' </summary>
    Public Shared Function getConfigReportBookId() As Integer
        Try
            If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                Return CInt(SqlHelper.ExecuteScalar("SELECT dbo.BLOQUE.BloqueId FROM dbo.BLOQUE INNER JOIN dbo.TEMPLATE ON dbo.BLOQUE.TEMPLATEID = dbo.TEMPLATE.TEMPLATEID INNER JOIN dbo.CONFIGGENERAL ON dbo.TEMPLATE.CONFIGGENERALID = dbo.CONFIGGENERAL.CONFIGGENERALID AND dbo.CONFIGGENERAL.DESCRIP = 'CONFIG_REPORT_BOOK'", CONFIG.CONN_STRING_BOOK))
            Else
                MessageBox.Show("No hay configuracion de Base de datos!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Error al Obtener libro de configuracion de Excel!" & vbCrLf & ex.TargetSite.Name & "()" & vbCrLf & ex.Message, "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Marks one prompt as included in one report, using a single IF EXISTS batch: an existing
    ''' (ReportId, promptId) row has Include set to 'True', and otherwise a new row is inserted with
    ''' Include 'True'. For report 7 and prompt 3, a second call updates the existing row instead of
    ''' adding a duplicate.
    ''' </summary>
    Public Shared Sub insertPreguntainReport(ByVal idReport As Integer, ByVal idPrompt As Integer)
        Try
            Dim Sentencia As String
            Dim ReportVarTableName = getConfigReportVarTableName()
            ' An empty report-variable table name shows an information message and writes nothing.
            If ReportVarTableName.Trim <> String.Empty Then
                'Verificacion
                Sentencia = "IF EXISTS(SELECT * "
                Sentencia &= "FROM " & ReportVarTableName & " "
                Sentencia &= "WHERE (ReportId= " & CStr(idReport) & ") "
                Sentencia &= "AND (promptId = " & CStr(idPrompt) & "))"
                ' The closing parenthesis and BEGIN are joined with no space (")BEGIN"), and SQL
                ' Server still parses this as two separate tokens.
                Sentencia &= "BEGIN "
                Sentencia &= "Update " & ReportVarTableName & " Set Include= 'True' WHERE (ReportId= " & CStr(idReport) & ") AND (promptId = " & CStr(idPrompt) & ")"
                Sentencia &= "END "

                Sentencia &= "ELSE "
                Sentencia &= "Insert Into " & ReportVarTableName & "(ReportId,promptId,Include) Values (" & CStr(idReport) & "," & CStr(idPrompt) & ",'True')"
                SqlHelper.ExecuteNonQuery(Sentencia, CONFIG.CONN_STRING_BOOK)
            Else
                MessageBox.Show("No hay configuracion para la ejecución del reporte!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Error al insertar Pregunta del reporte!" & vbCrLf & ex.TargetSite.Name & "()" & vbCrLf & ex.Message, "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one row per report prompt into the report-variable table, in ascending ListOrder.
    ''' Each row carries one 'True'/'False' flag for each configuration row of the template. Every
    ''' row is a separate INSERT, so a failure partway through leaves the rows inserted before it in
    ''' place. A Nothing or empty dtRepPrompts does nothing and shows no message.
    ''' </summary>
    Public Shared Sub insertPromptsinReport(ByVal idReport As Integer, ByVal dtRepPrompts As DataTable, ByVal templateId As Integer)
        Dim sentencia As String = String.Empty
        Dim drKeys As DataRow
        Dim i As Integer
        ' Five slots hold flag column names and start empty. A template with more than five
        ' configuration rows raises an index error, which the Catch reports.
        Dim strBooleanToString(0 To 4) As String
        strBooleanToString(0) = String.Empty
        strBooleanToString(1) = String.Empty
        strBooleanToString(2) = String.Empty
        strBooleanToString(3) = String.Empty
        strBooleanToString(4) = String.Empty
        Dim dtAux As DataTable
        Dim FilteredDataRow() As DataRow
        Try
            If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                If Not dtRepPrompts Is Nothing AndAlso dtRepPrompts.Rows.Count > 0 Then
                    Dim ReportVarTableName = getConfigReportVarTableName()
                    If ReportVarTableName.Trim <> String.Empty Then
                        dtAux = getConfigTable2(templateId)
                        ' Slot k gets "prompt" followed by the TAB_ENC value of configuration row
                        ' k, so filled slots are always consecutive from 0 and only trailing slots
                        ' stay empty.
                        For k As Integer = 0 To dtAux.Rows.Count - 1
                            strBooleanToString(k) = "prompt" & dtAux.Rows(k)("TAB_ENC")
                        Next
                        ' An empty filter with sort "ListOrder" returns all current rows ordered
                        ' by ListOrder ascending.
                        FilteredDataRow = dtRepPrompts.Select(String.Empty, "ListOrder", DataViewRowState.CurrentRows)
                        For Each drKeys In FilteredDataRow
                            Dim sqlCampos = String.Empty
                            For i = 0 To strBooleanToString.Length - 1
                                ' For a filled slot, a comma is added when something is already
                                ' present, then 'True' if the prompt row's column of that name is
                                ' non-null and True, else 'False'. With slots promptA, promptB and
                                ' three empty slots, and values True and DBNull, the result is
                                ' 'True','False'.
                                If strBooleanToString(i).Trim() <> String.Empty Then
                                    sqlCampos = sqlCampos & IIf(sqlCampos.Trim <> String.Empty, ",", String.Empty) &
                                        IIf(Not IsDBNull(drKeys.Item(strBooleanToString(i))) AndAlso drKeys.Item(strBooleanToString(i)) = True, "'True'", "'False'")
                                Else
                                    ' An empty slot adds 'False' only when nothing has been built
                                    ' yet, so trailing empty slots after filled ones add nothing
                                    ' and the value count matches the filtered column list.
                                    sqlCampos = sqlCampos & IIf(sqlCampos.Trim <> String.Empty, String.Empty, "'False'")
                                End If
                            Next
                            ' The column list keeps only the non-empty slot names, joined by
                            ' commas. The PromptId column receives the row's prompt text with
                            ' quotes doubled, and ListOrder is sent quoted. "INSERT" without INTO
                            ' is accepted by SQL Server.
                            SqlHelper.ExecuteNonQuery("INSERT " & ReportVarTableName & "(ReportId,ListOrder,PromptId," & Join(Array.FindAll(strBooleanToString, Function(c) c <> ""), ",") & ") " & "Values (" & CStr(idReport) & ",'" & drKeys.Item("ListOrder") & "','" & Replace(drKeys.Item("prompt").ToString.Trim, "'", "''") & "'," & sqlCampos & ")", CONFIG.CONN_STRING_BOOK)
                        Next
                    Else
                        MessageBox.Show("No hay configuracion para la ejecución del reporte!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Else
                MessageBox.Show("No hay configuracion de Base de datos!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Error al insertar Pregunta del reporte!" & vbCrLf & ex.TargetSite.Name & "()" & vbCrLf & ex.Message, "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the TAB_ENC name, trimmed, from the first block of the CONFIG_REPORT_BOOK templates.
    ''' It returns String.Empty when no such block exists, when the connection configuration is
    ''' missing, or on error, and never returns Nothing, which lets callers test the result with
    ''' Trim directly.
    ''' </summary>
    Public Shared Function getConfigReportVarTableName() As String
        Dim ReportVarTableName As String = String.Empty
        Try
            If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                Dim dtBook As DataTable
                dtBook = SqlHelper.ExecuteDatatable("SELECT * FROM dbo.BLOQUE WHERE BLOQUE.TEMPLATEID IN(SELECT dbo.TEMPLATE.TEMPLATEID FROM dbo.TEMPLATE INNER JOIN dbo.CONFIGGENERAL ON dbo.TEMPLATE.CONFIGGENERALID = dbo.CONFIGGENERAL.CONFIGGENERALID WHERE dbo.CONFIGGENERAL.DESCRIP ='CONFIG_REPORT_BOOK')", CONFIG.CONN_STRING_BOOK)
                If Not dtBook Is Nothing AndAlso dtBook.Rows.Count > 0 AndAlso dtBook.Rows(0)("TAB_ENC").ToString.Trim <> String.Empty Then
                    ReportVarTableName = dtBook.Rows(0)("TAB_ENC").ToString.Trim
                    Return ReportVarTableName
                Else
                    ReportVarTableName = String.Empty
                    Return ReportVarTableName
                End If
            Else
                MessageBox.Show("No hay configuracion de Base de datos!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Error al Obtener libro de configuracion de Excel!" & vbCrLf & ex.TargetSite.Name & "()" & vbCrLf & ex.Message, "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return ReportVarTableName
    End Function

    ''' <summary>
    ''' Fetches the rows whose key column equals the given key in the table described by
    ''' CLS_TAB_EST(helpId), taking TABNOM as the table and CAMPO1 as the column. It returns Nothing
    ''' when DESCRIP is blank, when the connection configuration is missing, or on error.
    ''' </summary>
    Public Shared Function getRecordByKey(ByVal helpId As Integer, key As String) As DataTable
        Try
            Dim cTab As New CLS_TAB_EST(helpId)
            If cTab.DESCRIP.Trim.Length = 0 Then
                Return Nothing
            End If
            Dim tabnom As String = cTab.TABNOM
            Dim Campo1 As String = cTab.CAMPO1
            If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                ' The key is always compared as quoted text with single quotes doubled, so A'1 is
                ' sent as 'A''1'.
                Return SqlHelper.ExecuteDatatable("SELECT * FROM " & tabnom & " WHERE " & Campo1 & "='" & Replace(key, "'", "''") & "'", CONFIG.CONN_STRING_BOOK)
            Else
                MessageBox.Show("No hay configuracion de Base de datos!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show("Error al Verificar Llaves de Libro de configuracion de Excel!." & vbCrLf & ex.TargetSite.Name & "()" & vbCrLf & ex.Message, "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the report's prompt rows sorted by ListOrder ascending, or Nothing, after a message,
    ''' when the configuration, the table name or the query fails.
    ''' </summary>
    Public Shared Function getReportPrompts(ByVal Reportid As Integer) As DataTable
        Dim dt As DataTable = Nothing
        Try
            If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                Dim ReportVarTableName = getConfigReportVarTableName()
                If ReportVarTableName.Trim <> String.Empty Then
                    dt = SqlHelper.ExecuteDatatable("SELECT * FROM " & ReportVarTableName & " WHERE ReportId =" & CStr(Reportid) & " ORDER BY ListOrder ASC", CONFIG.CONN_STRING_BOOK)
                Else
                    MessageBox.Show("Algo esta mal en el libro de configuración no se puede obtener el libro de configuraciones!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                MessageBox.Show("No hay configuracion de Base de datos!", "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Error al Obtener libro de configuracion de Excel!" & vbCrLf & ex.TargetSite.Name & "()" & vbCrLf & ex.Message, "MP.BOOK", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return dt
    End Function


#End Region

#End Region
End Class
End Namespace
