Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess

Namespace eBook
''' <summary>
''' Represents one help-table definition row of tab_est: a key, a description, the name of a lookup
''' table, up to four column names with their display headers, a status and a multi-item flag. The
''' constructor that takes an id fills the fields through ATRIBCARGAR, and the instance methods then
''' use those fields either to write the row back or to query the lookup table it names. Every
''' database method catches its own exceptions and shows them in a MessageBox instead of throwing,
''' so a failure shows up to callers only as a default return value (0, False or Nothing). The two
''' shared methods work without an instance: one lists the active definitions and one looks for rows
''' that reference a given id.
''' </summary>
Public Class CLS_TAB_EST
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads the row at once. ATRIBCARGAR returns False when the id is 0 or negative, when no row
    ''' matches, or after an exception (it shows its own error first). In each of these cases a
    ''' second message appears and the fields keep their defaults.
    ''' </summary>
    Sub New(ByVal Tab_id As Integer)
        m_TabId = Tab_id
        If Not Me.ATRIBCARGAR Then
            MessageBox.Show(F33xConstants.MSG_ERROR_ATTR_NO_LOAD, F33xConstants.LABEL_MESSAGE_SYSTEM, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

#Region "DECLARACION ATRIBUTOS"

    ''' <summary>
    ''' A value of 0 means no row is loaded. ATRIBCARGAR, ExisteenAyuda and isUsed/isHelpUsed do
    ''' nothing with the database unless this is greater than 0.
    ''' </summary>
    Private m_TabId As Integer = 0
    Private m_Clave As String = String.Empty
    Private m_Descrip As String = String.Empty
    Private m_TabNom As String = String.Empty
    Private m_Campo1 As String = String.Empty
    Private m_Campo2 As String = String.Empty
    Private m_Campo3 As String = String.Empty
    Private m_Campo4 As String = String.Empty
    Private m_Header1 As String = String.Empty
    Private m_Header2 As String = String.Empty
    Private m_Header3 As String = String.Empty
    Private m_Header4 As String = String.Empty
    ''' <summary>
    ''' Only deleteLogic changes the status, and it changes it in the database, not in this field.
    ''' insert always sends 'A', whatever this field holds.
    ''' </summary>
    Private m_Status As String = "A"
    ''' <summary>
    ''' insert and update send it as a number. ATRIBCARGAR overwrites it only when the column is not
    ''' NULL, so a NULL keeps 0.
    ''' </summary>
    Private m_BlqMulti As Integer = 0 'Indica si se puede cargar multiitem

#End Region

#Region "PROPIEDADES"

    Public Property TAB_ID() As Integer
        Get
            Return m_TabId
        End Get
        Set(ByVal value As Integer)
            m_TabId = value
        End Set
    End Property


    Public Property CLAVE() As String
        Get
            Return m_Clave
        End Get
        Set(ByVal value As String)
            m_Clave = value
        End Set
    End Property

    Public Property DESCRIP() As String
        Get
            Return m_Descrip
        End Get
        Set(ByVal value As String)
            m_Descrip = value
        End Set
    End Property


    Public Property TABNOM() As String
        Get
            Return m_TabNom
        End Get
        Set(ByVal value As String)
            m_TabNom = value
        End Set
    End Property


    Public Property CAMPO1() As String
        Get
            Return m_Campo1
        End Get
        Set(ByVal value As String)
            m_Campo1 = value
        End Set
    End Property

    Public Property CAMPO2() As String
        Get
            Return m_Campo2
        End Get
        Set(ByVal value As String)
            m_Campo2 = value
        End Set
    End Property

    Public Property CAMPO3() As String
        Get
            Return m_Campo3
        End Get
        Set(ByVal value As String)
            m_Campo3 = value
        End Set
    End Property

    Public Property CAMPO4() As String
        Get
            Return m_Campo4
        End Get
        Set(ByVal value As String)
            m_Campo4 = value
        End Set
    End Property

    Public Property HEADER1() As String
        Get
            Return m_Header1
        End Get
        Set(ByVal value As String)
            m_Header1 = value
        End Set
    End Property

    Public Property HEADER2() As String
        Get
            Return m_Header2
        End Get
        Set(ByVal value As String)
            m_Header2 = value
        End Set
    End Property

    Public Property HEADER3() As String
        Get
            Return m_Header3
        End Get
        Set(ByVal value As String)
            m_Header3 = value
        End Set
    End Property

    Public Property HEADER4() As String
        Get
            Return m_Header4
        End Get
        Set(ByVal value As String)
            m_Header4 = value
        End Set
    End Property

    Public Property STATUS() As String
        Get
            Return m_Status
        End Get
        Set(ByVal value As String)
            m_Status = value
        End Set
    End Property


    Public Property BLQMULTI() As Integer
        Get
            Return m_BlqMulti
        End Get
        Set(ByVal value As Integer)
            m_BlqMulti = value
        End Set
    End Property

#End Region


#Region "FUNCIONES GENERALES"
    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a T-SQL string literal. For example,
    ''' it's becomes it''s. A Nothing value becomes an empty string instead of raising an error.
    ''' </summary>
    Private Shared Function EscapeSql(ByVal value As String) As String
        Return If(value, String.Empty).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Sends the eleven text fields as quoted arguments to SP_INS_TAB_EST, then the multi-item flag
    ''' as a number and the status fixed at 'A'. The result is the first column of the first row the
    ''' procedure returns, converted with CInt; it is not stored in m_TabId. The result is 0 (the
    ''' function's default) when the connection string is missing or blank, or after any exception.
    ''' </summary>
    Public Function insert() As Integer
        Try
            If Not [GLOBAL].CONFIG Is Nothing AndAlso [GLOBAL].CONFIG.CONN_STRING_BOOK.Trim <> String.Empty Then

                Return CInt(SqlHelper.ExecuteScalar("EXEC SP_INS_TAB_EST '" + EscapeSql(m_Clave) + F33xConstants.LABEL_BREAK_TEXT_SQL +
                                                EscapeSql(m_Descrip) + F33xConstants.LABEL_BREAK_TEXT_SQL +
                                                EscapeSql(TABNOM) + F33xConstants.LABEL_BREAK_TEXT_SQL +
                                                EscapeSql(CAMPO1) + F33xConstants.LABEL_BREAK_TEXT_SQL +
                                                EscapeSql(CAMPO2) + F33xConstants.LABEL_BREAK_TEXT_SQL +
                                                EscapeSql(CAMPO3) + F33xConstants.LABEL_BREAK_TEXT_SQL +
                                                EscapeSql(CAMPO4) + F33xConstants.LABEL_BREAK_TEXT_SQL +
                                                EscapeSql(HEADER1) + F33xConstants.LABEL_BREAK_TEXT_SQL +
                                                EscapeSql(HEADER2) + F33xConstants.LABEL_BREAK_TEXT_SQL +
                                                EscapeSql(HEADER3) + F33xConstants.LABEL_BREAK_TEXT_SQL +
                                                EscapeSql(HEADER4) + "'," & BLQMULTI & ",'A'", [GLOBAL].CONFIG.CONN_STRING_BOOK))
            Else
                MessageBox.Show(F33xConstants.MSG_ACT_NO_DISPONIBLE, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(F33xConstants.MSG_ERROR_ADD_DB + ex.TargetSite.Name + F33xConstants.LABEL_BREAK_MESSAGE + ex.Message, F33xConstants.LABEL_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' Writes only BLQMULTI back, keyed by m_TabId. Changes to any other property stay in memory
    ''' and are never saved. With m_TabId at 0 the statement matches no row.
    ''' </summary>
    Public Sub update()
        Try
            SqlHelper.ExecuteNonQuery("UPDATE TAB_EST SET BLQMULTI = '" & m_BlqMulti & "' where tab_id = " & m_TabId, ([GLOBAL].CONFIG.CONN_STRING_BOOK))
        Catch ex As Exception
            MessageBox.Show(F33xConstants.MSG_ERROR_UPDATE_DB + ex.TargetSite.Name + F33xConstants.LABEL_BREAK_MESSAGE + ex.Message, F33xConstants.LABEL_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' A logical delete: the row stays but gets status 'D', which drops it from GetAyudasTab_Est
    ''' because that query keeps only status 'A'. m_Status in this instance is left unchanged.
    ''' </summary>
    Public Sub deleteLogic()
        Try
            SqlHelper.ExecuteNonQuery("UPDATE TAB_EST set status = 'D' where tab_id = " & m_TabId, ([GLOBAL].CONFIG.CONN_STRING_BOOK))
        Catch ex As Exception
            MessageBox.Show(F33xConstants.MSG_ERROR_DELETE_DB + ex.TargetSite.Name + F33xConstants.LABEL_BREAK_MESSAGE + ex.Message, F33xConstants.LABEL_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The function's return value starts as False, so a call with m_TabId at 0 or below, or one
    ''' that hits an exception, returns False without assigning it.
    ''' </summary>
    Private Function ATRIBCARGAR() As Boolean
        Dim dataT As New DataTable()
        Try
            If m_TabId > 0 Then
                Dim sql As String = "select * from tab_est where tab_id = " & m_TabId
                ' The connection is disposed once Fill ends. The filled DataTable stays usable
                ' afterwards, which is why the rows are read outside the Using block.
                Using Conn As New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
                Conn.Open()
                Dim com As New SqlCommand()
                com.Connection = Conn
                com.CommandType = CommandType.Text
                com.CommandText = sql
                Dim adaptador As New SqlDataAdapter(com)
                adaptador.Fill(dataT)
                End Using
                If Not dataT Is Nothing AndAlso dataT.Rows.Count > 0 Then
                    ' Only the first row is read, so tab_id is expected to identify a single row.
                    With dataT.Rows(0)
                        ' ToString on a DBNull value gives an empty string, so a NULL text column
                        ' becomes "". Trim removes padding, for example from fixed-width columns.
                        m_Clave = .Item(F33xConstants.COL_NAME_CLAVE_ASC_05).ToString().Trim()
                        m_Descrip = .Item(F33xConstants.COL_NAME_DESCRIP_ASC_05).ToString().Trim()
                        m_TabNom = .Item(F33xConstants.COL_NAME_TABNOM_ASC_05).ToString().Trim()
                        m_Campo1 = .Item(F33xConstants.COL_NAME_CAMPO1_ASC_05).ToString().Trim()
                        m_Campo2 = .Item(F33xConstants.COL_NAME_CAMPO2_ASC_05).ToString().Trim()
                        m_Campo3 = .Item(F33xConstants.COL_NAME_CAMPO3_ASC_05).ToString().Trim()
                        m_Campo4 = .Item(F33xConstants.COL_NAME_CAMPO4_ASC_05).ToString().Trim()
                        m_Header1 = .Item(F33xConstants.COL_NAME_HEADER1_ASC_05).ToString().Trim()
                        m_Header2 = .Item(F33xConstants.COL_NAME_HEADER2_ASC_05).ToString().Trim()
                        m_Header3 = .Item(F33xConstants.COL_NAME_HEADER3_ASC_05).ToString().Trim()
                        m_Header4 = .Item(F33xConstants.COL_NAME_HEADER4_ASC_05).ToString().Trim()
                        If Not IsDBNull(.Item(F33xConstants.COL_NAME_BQMULTI_NUM_ASC_05)) Then
                            m_BlqMulti = CInt(.Item(F33xConstants.COL_NAME_BQMULTI_NUM_ASC_05))
                        End If

                    End With
                    ATRIBCARGAR = True
                Else
                    ATRIBCARGAR = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(F33xConstants.MSG_ERROR_ATTR_NO_LOAD + ex.TargetSite.Name + F33xConstants.LABEL_BREAK_MESSAGE + ex.Message, F33xConstants.LABEL_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Checks whether Value occurs in column CAMPO1 of table TABNOM among rows with status 'A'. The
    ''' table and column names have to be built into the text because SQL parameters cannot carry
    ''' identifiers; only the value is a parameter. The result is True only when a matching row is
    ''' found. Every other outcome returns False: a missing id, blank names (each with a warning) or
    ''' an exception.
    ''' </summary>
    Public Function ExisteenAyuda(ByVal Value As Object) As Boolean
        Dim dt As New DataTable
        Try
            If m_TabId > 0 Then
                If m_TabNom.Trim <> String.Empty AndAlso m_Campo1.Trim <> String.Empty Then
                    Dim sql As String = "select " + m_Campo1 + " from " + m_TabNom + " where status = 'A'"
                    Using Conn As New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
                    Conn.Open()
                    Dim com As New SqlCommand()
                    com.Connection = Conn
                    com.CommandType = CommandType.Text
                    com.CommandText = sql
                    Dim adaptador As New SqlDataAdapter(com)
                    adaptador.Fill(dt)
                    ' The first query loads every active value of the column. Once it has returned
                    ' a schema, the same command is reused with a WHERE filter added.
                    If Not dt Is Nothing AndAlso dt.Columns.Count > 0 Then
                        sql = "select " + m_Campo1 + " from " + m_TabNom + " where status='A' and " + m_Campo1 + "=@valor"
                        com.CommandText = sql
                        ' Nothing is sent as DBNull. A comparison of the form column = NULL
                        ' matches no rows under the default ANSI_NULLS setting, so a Nothing value
                        ' ends as False.
                        com.Parameters.AddWithValue("@valor", If(Value Is Nothing, DBNull.Value, Value))
                        ' Clear removes the rows but keeps the columns, so the second Fill reuses
                        ' the same schema and Rows.Count reflects only the filtered query.
                        dt.Clear()
                        Dim adaptador2 As New SqlDataAdapter(com)
                        adaptador2.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            Return True
                        End If
                    End If
                    End Using
                Else
                    MessageBox.Show(F33xConstants.MSG_ERROR_TABNOM_OR_CAMPONOM, F33xConstants.LABEL_MESSAGE_SYSTEM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

            Else
                MessageBox.Show(F33xConstants.MSG_ERROR_ID_NO_FOUND, F33xConstants.LABEL_MESSAGE_SYSTEM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show(F33xConstants.MSG_ERROR2 + ex.TargetSite.Name + F33xConstants.LABEL_BREAK_MESSAGE + ex.Message, F33xConstants.LABEL_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing when m_TabId is 0 or below (isHelpUsed skips the query) or after an error.
    ''' Otherwise it returns whatever rows isHelpUsed found.
    ''' </summary>
    Public Function isUsed() As DataTable
        isUsed = Nothing
        Try
            isUsed = isHelpUsed(m_TabId)
        Catch ex As Exception
            MessageBox.Show(F33xConstants.MSG_ERROR_CONSULT_INFO_DB + ex.TargetSite.Name + F33xConstants.LABEL_BREAK_MESSAGE + ex.Message, F33xConstants.LABEL_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Builds a column list from CAMPO1 followed by each non-blank CAMPO2 to CAMPO4, each one
    ''' preceded by LABEL_BREAK_SHOW_HELP_SIMPLE. It selects those columns from TABNOM and hands the
    ''' table to Funciones.ayudaF4x_, returning the DataRow that call gives back. The result is
    ''' Nothing when the configuration is missing, when DESCRIP or CAMPO1 is blank, or after an
    ''' error.
    ''' </summary>
    Public Function showSimpleHelp() As DataRow
        Dim sql As String = String.Empty
        Dim dataT As DataTable
        Dim drAyudaUsr As DataRow = Nothing
        showSimpleHelp = Nothing
        Try
            If Not [GLOBAL].CONFIG Is Nothing AndAlso [GLOBAL].CONFIG.CONN_STRING_BOOK <> String.Empty Then
                If m_Descrip.Trim <> String.Empty AndAlso m_Campo1.Trim <> String.Empty Then

                    ' CAMPO1 is added as stored, while CAMPO2 to CAMPO4 are added trimmed. IIf
                    ' evaluates both branches, which is harmless here because each branch is a
                    ' plain string.
                    sql = sql & (m_Campo1 & IIf(m_Campo2.Trim <> String.Empty, F33xConstants.LABEL_BREAK_SHOW_HELP_SIMPLE + m_Campo2.Trim, String.Empty) & IIf(m_Campo3.Trim <> String.Empty, F33xConstants.LABEL_BREAK_SHOW_HELP_SIMPLE + m_Campo3.Trim, String.Empty) & IIf(m_Campo4.Trim <> String.Empty, F33xConstants.LABEL_BREAK_SHOW_HELP_SIMPLE + m_Campo4.Trim, String.Empty))
                    ' DISTINCT is put before the column list unless the upper-cased list contains
                    ' LABEL_BREAK_USE. The row filter is taken from LABEL_STATUS_A_SQL.
                    dataT = SqlHelper.ExecuteDatatable("select " & IIf(Not sql.ToUpper.Contains(F33xConstants.LABEL_BREAK_USE), F33xConstants.LABEL_DISTINCT, String.Empty) & sql & " from " & m_TabNom & F33xConstants.LABEL_STATUS_A_SQL, [GLOBAL].CONFIG.CONN_STRING_BOOK)
                    ' Chooses how many column/header pairs go to ayudaF4x_, at most three, with
                    ' CAMPO3 checked first. CAMPO4 can appear in the query but is never passed as
                    ' a column here. For example, CAMPO1 and CAMPO2 set with CAMPO3 empty passes
                    ' two pairs and four empty strings.
                    If m_Campo3 <> String.Empty Then
                        drAyudaUsr = LORVAVEX.PROCNASA.Funciones.ayudaF4x_(dataT, String.Empty, m_Descrip, m_Campo1, m_Header1, m_Campo2, m_Header2, m_Campo3, m_Header3, String.Empty, String.Empty)
                    ElseIf m_Campo2 <> String.Empty Then
                        drAyudaUsr = LORVAVEX.PROCNASA.Funciones.ayudaF4x_(dataT, String.Empty, m_Descrip, m_Campo1, m_Header1, m_Campo2, m_Header2, String.Empty, String.Empty, String.Empty, String.Empty)
                    ElseIf m_Campo1 <> String.Empty Then
                        drAyudaUsr = LORVAVEX.PROCNASA.Funciones.ayudaF4x_(dataT, String.Empty, m_Descrip, m_Campo1, m_Header1, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
                    End If

                End If
            Else
                MessageBox.Show(F33xConstants.MSG_ACT_NO_DISPONIBLE, F33xConstants.LABEL_MESSAGE_SYSTEM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            showSimpleHelp = drAyudaUsr
        Catch ex As Exception
            MessageBox.Show(F33xConstants.MSG_ERROR_DURING_DB_OBTENTION + ex.TargetSite.Name + F33xConstants.LABEL_BREAK_MESSAGE + ex.Message, F33xConstants.LABEL_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Lists active definitions sorted by table name, returning only tab_id, tabnom, campo1 and
    ''' header1. It leaves out any row whose tabnom is 'TAB_EST'. The result is Nothing after an
    ''' error.
    ''' </summary>
    Public Shared Function GetAyudasTab_Est() As DataTable
        Dim sql As String
        Dim Conn As SqlConnection
        Dim com As SqlCommand
        Dim adaptador As SqlDataAdapter
        Dim dataT As New DataTable()
        GetAyudasTab_Est = Nothing
        Try
            sql = "SELECT tab_id,tabnom, campo1, header1 from tab_est where status = 'A' and tabnom <>'TAB_EST' order by tabnom "
            Conn = New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            ' Using on the existing variable disposes the connection once the fill ends, even if
            ' Fill throws.
            Using Conn
            Conn.Open()
            com = New SqlCommand()
            com.Connection = Conn
            com.CommandType = CommandType.Text
            com.CommandText = sql
            adaptador = New SqlDataAdapter(com)
            adaptador.Fill(dataT)
            End Using
            GetAyudasTab_Est = dataT
        Catch ex As Exception
            MessageBox.Show(F33xConstants.MSG_ERROR_DURING_DB_OBTENTION + ex.TargetSite.Name + F33xConstants.LABEL_BREAK_MESSAGE + ex.Message, F33xConstants.LABEL_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Collects rows that refer to idAyuda, first from vre_tabest (campo2) and then from col_est
    ''' (campo14). Both Fill calls write into the same DataTable, so the result holds the rows of
    ''' both queries under the union of their columns. An empty table means neither source matched.
    ''' Nothing means an id of 0 or below, or an error.
    ''' </summary>
    Public Shared Function isHelpUsed(ByVal idAyuda As Integer) As DataTable
        Dim sql As String
        Dim Conn As SqlConnection
        Dim com As SqlCommand
        Dim adaptador As SqlDataAdapter
        Dim dataT As New DataTable()
        isHelpUsed = Nothing
        Try
            If idAyuda > 0 Then
                Conn = New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
                Using Conn
                Conn.Open()
                com = New SqlCommand()
                com.Connection = Conn
                com.CommandType = CommandType.Text
                sql = "select * from vre_tabest where campo2 = " & idAyuda
                com.CommandText = sql
                adaptador = New SqlDataAdapter(com)
                adaptador.Fill(dataT)
                ' The command and the open connection are reused; only the text and the adapter
                ' change. The second Fill adds any columns the first query lacked and appends its
                ' rows.
                sql = "select * from col_est where campo14 = " & idAyuda
                com.CommandText = sql
                adaptador = New SqlDataAdapter(com)
                adaptador.Fill(dataT)
                End Using
                isHelpUsed = dataT
            End If
        Catch ex As Exception
            MessageBox.Show(F33xConstants.MSG_ERROR_CONSULT_INFO_DB + ex.TargetSite.Name + F33xConstants.LABEL_BREAK_MESSAGE + ex.Message, F33xConstants.LABEL_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

End Class
End Namespace
