Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess

Namespace eBook
''' <summary>
''' Holds one BLOCK row (a book) in private fields and in a cached copy of the full row, and offers
''' create, delete and lookup operations against the connection string in [GLOBAL].CONFIG.
''' GetDatosBloque, which the keyed constructor runs, fills both copies. TAB_ENC, TAB_DET,
''' es_AreaTrabajo, es_Virtual, the template-field builders and refreshWorkSpace read the cached
''' row, so they need a successful load first, while BookType and insert use the fields.
''' refreshWorkSpace rebuilds a work-area header table from SQL stored on the row and from values
''' picked in a filter dialog. Failures appear as message boxes and are swallowed, leaving Nothing,
''' 0, -1 or an empty string as the result.
''' </summary>
<System.Obsolete("You MUST not use this routine any more. Use minetra_logic.eBook.cls_book instead.", False)> Public Class CLS_BLOQUE
    ''' <summary>
    ''' Key of the loaded book; 0 means none. GetDatosBloque, delete and deleteLogico test this
    ''' field rather than any argument, and they do nothing when it is 0 or negative.
    ''' </summary>
    Private _CVE_BLOQ As Integer = 0
    Private _DES_BLOQ As String = String.Empty
    Private _CVE_DOC As Integer = 0
    ''' <summary>
    ''' The creation date defaults to the moment the object is built. insert ignores it and stores
    ''' the server's GETDATE() instead, and GetDatosBloque replaces it only when the column is not
    ''' NULL.
    ''' </summary>
    Private _FHA_CREA As DateTime = Now()
    Private _FHA_CIERR As DateTime = Now()
    Private _FOL_INIT As Integer = 1
    Private _FOL_ACT As Integer = 1
    ''' <summary>
    ''' Stored as a single character although the ESTATUS property is typed String. Assigning a
    ''' longer string keeps only its first character, so "AB" reads back as "A".
    ''' </summary>
    Private _ESTATUS As Char = "A"c
    ''' <summary>
    ''' Filled from the current user's login when the object is constructed, so that global user
    ''' must be set before any instance is created; a load overwrites it with the stored value.
    ''' </summary>
    Private _ULT_PASW As String = [GLOBAL].gUsuario.Login
    Private _ULT_ACC As DateTime = Now()
    Private _REPORTE As String = String.Empty
    Private _PUESTO As Integer = 0
    ''' <summary>
    ''' getTypeBook treats every value except exactly "N" as a monthly book. A NULL BLQXMES column
    ''' loads as an empty string, so such a row reports "MonthBook".
    ''' </summary>
    Private _BLQXMES As String = "N"
    Private _REPBLQ As String = String.Empty
    Private _PROOPC As String = String.Empty
    Private _PAROPC As String = String.Empty
    Private _PROOBG As String = String.Empty
    Private _PAROBG As String = String.Empty
    Private _BOOKVIRTUAL As Integer = 0
    Private _AREATRABAJO As Boolean = False
    Private _INTERNO As Boolean = False
    Private _EXCEL As Boolean = False
    Private _RELATED_FILE As String = String.Empty
    ''' <summary>
    ''' Copy of the BLOCK query result kept by GetDatosBloque, with every column of the row. Members
    ''' that read it warn and return empty results while it is Nothing or has no rows, as after the
    ''' parameterless constructor.
    ''' </summary>
    Private _dtBloque As DataTable
    Private _partialName1 As String = String.Empty
    Private _partialName2 As String = String.Empty
    Private _partialName3 As String = String.Empty
    Private _partialName4 As String = String.Empty
    Private _partialName5 As String = String.Empty
    ''' <summary>
    ''' Both list ids default to 0 and keep that value when the loaded columns are NULL.
    ''' </summary>
    Private _List_id1 As Integer
    Private _List_id2 As Integer
    Private _folder As String = String.Empty
    ''' <summary>
    ''' Names of the fixed columns of a header table (11 names); DetFixedFields lists the 9 fixed
    ''' columns of a detail table. Eight names occur in both lists. Only the header list has LIBRE1,
    ''' DES_BLOQ1 and REPORTE_DET_ID, and only the detail list has FIXED_FIELDS. Each instance gets
    ''' its own arrays.
    ''' </summary>
    Public EncFixedFields() As String = {"FHA_CREA", "CVE_BLOQ", "STATUS1", "CTLEXCEL", "NREPORTE1", "INTERNO", "LIBRE1", "ROOT_KEY_FIELD", "DES_BLOQ1", "REPORTE_DET_ID", "DETAIL_SORT"}
    Public DetFixedFields() As String = {"FIXED_FIELDS", "CVE_BLOQ", "FHA_CREA", "STATUS1", "CTLEXCEL", "NREPORTE1", "INTERNO", "ROOT_KEY_FIELD", "DETAIL_SORT"}

    ''' <summary>
    ''' Leaves every field at its default and caches nothing; used to build a new book through the
    ''' property setters and then insert.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(ByVal CVE_BLOQ As Integer)
        ' The key must be stored before loading, because GetDatosBloque queries with the field,
        ' not with its argument.
        _CVE_BLOQ = CVE_BLOQ
        GetDatosBloque(CVE_BLOQ)

    End Sub

    Public Property RELATED_FILE() As String
        Get
            Return _RELATED_FILE
        End Get
        Set(ByVal value As String)
            _RELATED_FILE = value
        End Set
    End Property
    ''' <summary>
    ''' Computed from the in-memory flags, not from the cached row, so it follows property setters
    ''' immediately; see getTypeBook for the precedence.
    ''' </summary>
    Public ReadOnly Property BookType() As String
        Get
            Return getTypeBook()
        End Get
    End Property
    ''' <summary>
    ''' Changing the key reloads nothing. The cached row and the other fields still describe the
    ''' previous book until GetDatosBloque is called again.
    ''' </summary>
    Public Property CVE_BLOQ() As Integer
        Get
            Return _CVE_BLOQ
        End Get
        Set(ByVal Value As Integer)
            _CVE_BLOQ = Value

        End Set
    End Property

    ''' <summary>
    ''' Returns the cached table itself, so changes a caller makes to it are seen by TAB_ENC,
    ''' es_AreaTrabajo and the other readers.
    ''' </summary>
    Public ReadOnly Property getdtBloque() As DataTable
        Get
            Return _dtBloque
        End Get
    End Property
    ''' <summary>
    ''' Header table name of the loaded book, trimmed. With no loaded row it shows a warning and
    ''' returns an empty string; refreshWorkSpace reads it many times.
    ''' </summary>
    Public ReadOnly Property TAB_ENC() As String
        Get

            If Not _dtBloque Is Nothing AndAlso _dtBloque.Rows.Count > 0 Then
                Return _dtBloque.Rows(0).Item("TAB_ENC").ToString.Trim
            Else
                MessageBox.Show("You did not specified a subword", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return String.Empty
            End If


        End Get
    End Property
    ''' <summary>
    ''' Detail table name, read and guarded the same way as TAB_ENC.
    ''' </summary>
    Public ReadOnly Property TAB_DET() As String
        Get

            If Not _dtBloque Is Nothing AndAlso _dtBloque.Rows.Count > 0 Then
                Return _dtBloque.Rows(0).Item("TAB_DET").ToString.Trim
            Else
                MessageBox.Show("You did not specified a subword", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return String.Empty
            End If

        End Get

    End Property
    Public Property DES_BLOQ() As String
        Get
            Return _DES_BLOQ
        End Get
        Set(ByVal Value As String)
            ' Only the first 50 characters are kept, so a 60-character name is cut to 50.
            ' GetDatosBloque assigns the field directly and skips this limit.
            _DES_BLOQ = Mid(Value, 1, 50)

        End Set
    End Property
    Public Property CVE_DOC() As Integer
        Get
            Return _CVE_DOC
        End Get
        Set(ByVal Value As Integer)
            _CVE_DOC = Value

        End Set
    End Property
    Public Property FHA_CREA() As DateTime
        Get
            Return _FHA_CREA
        End Get
        Set(ByVal Value As DateTime)
            _FHA_CREA = Value
        End Set
    End Property
    Public Property FHA_CIERR() As DateTime
        Get
            Return _FHA_CIERR
        End Get
        Set(ByVal Value As DateTime)
            _FHA_CIERR = Value
        End Set
    End Property
    Public Property FOL_INIT() As Integer
        Get
            Return _FOL_INIT
        End Get
        Set(ByVal Value As Integer)
            _FOL_INIT = Value
        End Set
    End Property
    Public Property FOL_ACT() As Integer
        Get
            Return _FOL_ACT
        End Get
        Set(ByVal Value As Integer)
            _FOL_ACT = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads convert the Char field to a one-character string; writes keep only the first character
    ''' of the value.
    ''' </summary>
    Public Property ESTATUS() As String
        Get
            Return _ESTATUS
        End Get
        Set(ByVal Value As String)
            _ESTATUS = Value
        End Set
    End Property
    Public Property ULT_PASW() As String
        Get
            Return _ULT_PASW
        End Get
        Set(ByVal Value As String)
            _ULT_PASW = Value

        End Set
    End Property
    Public Property ULT_ACC() As DateTime
        Get
            Return _ULT_ACC
        End Get
        Set(ByVal Value As DateTime)
            _ULT_ACC = Value
        End Set
    End Property
    Public Property REPORTE() As String
        Get
            Return _REPORTE
        End Get
        Set(ByVal Value As String)
            _REPORTE = Value
        End Set
    End Property
    Public Property PUESTO() As Integer
        Get
            Return _PUESTO
        End Get
        Set(ByVal Value As Integer)
            _PUESTO = Value
        End Set
    End Property
    ''' <summary>
    ''' Any value other than "N" makes BookType report "MonthBook".
    ''' </summary>
    Public Property BLQXMES() As String
        Get
            Return _BLQXMES
        End Get
        Set(ByVal Value As String)
            _BLQXMES = Value
        End Set
    End Property
    Public Property REPBLQ() As String
        Get
            Return _REPBLQ
        End Get
        Set(ByVal Value As String)
            _REPBLQ = Value
        End Set
    End Property
    Public Property PROOPC() As String
        Get
            Return _PROOPC
        End Get
        Set(ByVal Value As String)
            _PROOPC = Value
        End Set
    End Property
    Public Property PAROPC() As String
        Get
            Return _PAROPC
        End Get
        Set(ByVal Value As String)
            _PAROPC = Value
        End Set
    End Property
    Public Property PROOBG() As String
        Get
            Return _PROOBG
        End Get
        Set(ByVal Value As String)
            _PROOBG = Value
        End Set
    End Property
    Public Property PAROBG() As String
        Get
            Return _PAROBG
        End Get
        Set(ByVal Value As String)
            _PAROBG = Value
        End Set
    End Property
    ''' <summary>
    ''' Affects BookType and insert, but not es_Virtual, which reads the cached row.
    ''' </summary>
    Public Property BOOKVIRTUAL() As Integer
        Get
            Return _BOOKVIRTUAL
        End Get
        Set(ByVal Value As Integer)
            _BOOKVIRTUAL = Value

        End Set
    End Property
    ''' <summary>
    ''' Affects BookType and insert, but not es_AreaTrabajo, which reads AREAT from the cached row.
    ''' </summary>
    Public Property AREATRABAJO() As Boolean
        Get
            Return _AREATRABAJO
        End Get
        Set(ByVal Value As Boolean)
            _AREATRABAJO = Value
        End Set
    End Property
    ''' <summary>
    ''' getTypeBook reports this flag as "External".
    ''' </summary>
    Public Property INTERNO() As Boolean
        Get
            Return _INTERNO
        End Get
        Set(ByVal Value As Boolean)
            _INTERNO = Value
        End Set
    End Property
    ''' <summary>
    ''' Loaded from and saved to the CTLEXCEL column.
    ''' </summary>
    Public Property EXCEL() As Boolean
        Get
            Return _EXCEL

        End Get
        Set(ByVal value As Boolean)
            _EXCEL = value
        End Set
    End Property
    Public Property partialName1() As String
        Get
            Return _partialName1
        End Get
        Set(ByVal value As String)
            _partialName1 = value
        End Set
    End Property
    Public Property partialName2() As String
        Get
            Return _partialName2
        End Get
        Set(ByVal value As String)
            _partialName2 = value
        End Set
    End Property
    Public Property partialName3() As String
        Get
            Return _partialName3
        End Get
        Set(ByVal value As String)
            _partialName3 = value
        End Set
    End Property
    Public Property partialName4() As String
        Get
            Return _partialName4
        End Get
        Set(ByVal value As String)
            _partialName4 = value
        End Set
    End Property
    Public Property partialName5() As String
        Get
            Return _partialName5
        End Get
        Set(ByVal value As String)
            _partialName5 = value
        End Set
    End Property
    Public Property List_id1() As Integer
        Get
            Return _List_id1
        End Get
        Set(ByVal value As Integer)
            _List_id1 = value
        End Set
    End Property
    Public Property List_id2() As Integer
        Get
            Return _List_id2
        End Get
        Set(ByVal value As Integer)
            _List_id2 = value
        End Set
    End Property
    ''' <summary>
    ''' Reads AREAT from the cached row, not the AREATRABAJO field, so setting that property has no
    ''' effect here until a reload. A NULL column counts as false. refreshWorkSpace and
    ''' getWorkSpaceReportTable only proceed when this returns true.
    ''' </summary>
    Public ReadOnly Property es_AreaTrabajo() As Boolean
        Get
            'Regresa si este bloque es un area de trabajo o no
            If Not _dtBloque Is Nothing AndAlso _dtBloque.Rows.Count > 0 Then
                If Not IsDBNull(_dtBloque.Rows(0).Item("AREAT")) AndAlso _dtBloque.Rows(0).Item("AREAT") = True Then
                    Return True
                Else
                    Return False
                End If
            Else
                MessageBox.Show("No hay un bloque con codigo " & _CVE_BLOQ.ToString, "Bloque no identificado", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

        End Get
    End Property
    ''' <summary>
    ''' True only when the cached BOOKVIRTUAL is exactly 1. NULL, 0 or any other number gives false,
    ''' the same rule getTypeBook applies to the field.
    ''' </summary>
    Public ReadOnly Property es_Virtual() As Boolean
        Get

            If Not _dtBloque Is Nothing AndAlso _dtBloque.Rows.Count > 0 Then
                If Not IsDBNull(_dtBloque.Rows(0).Item("BOOKVIRTUAL")) AndAlso _dtBloque.Rows(0).Item("BOOKVIRTUAL") = 1 Then
                    Return True
                Else
                    Return False
                End If
            Else
                MessageBox.Show("No hay un bloque con codigo " & _CVE_BLOQ.ToString, "Bloque no identificado", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

        End Get
    End Property
    ''' <summary>
    ''' Select list for an EXISTS subquery. It refers to the alias tab_enc, so the outer query must
    ''' name the header table that way, as refreshWorkSpace does. For key 42 it yields "select
    ''' CVE_BLOQ = 42, tab_enc.FHA_CREA, tab_enc.DES_BLOQ1, tab_enc.DETAIL_SORT".
    ''' </summary>
    Public ReadOnly Property sqlCamposENC() As String
        'Regresa los campos seleccionados en la descripcion del encabezado para consultas en nuevas pestañas
        Get
            Return "select " & IIf(_CVE_BLOQ > 0, "CVE_BLOQ = " & _CVE_BLOQ.ToString, String.Empty) & ", tab_enc.FHA_CREA, tab_enc.DES_BLOQ1, tab_enc.DETAIL_SORT"
        End Get
    End Property
    ''' <summary>
    ''' Detail counterpart of sqlCamposENC; the outer query must alias the detail table as tab_det.
    ''' For key 42 it yields "select CVE_BLOQ = 42, tab_det.FIXED_FIELDS, tab_det.FHA_CREA".
    ''' </summary>
    Public ReadOnly Property sqlCamposDET() As String
        'Regresa los campos seleccionados en la descripcion del detalle para consultas en nuevas pestañas
        Get
            Return "select " & IIf(_CVE_BLOQ > 0, "CVE_BLOQ = " & _CVE_BLOQ.ToString, String.Empty) & ", tab_det.FIXED_FIELDS, tab_det.FHA_CREA"
        End Get
    End Property
    ''' <summary>
    ''' Set only by GetDatosBloque from the folder column, and written by insert.
    ''' </summary>
    Public ReadOnly Property folder() As String
        Get
            Return _folder
        End Get
    End Property
    ''' <summary>
    ''' Reloads every field from the BLOCK row whose key is _CVE_BLOQ; the argument only appears in
    ''' the not-found message. A key of 0 or less does nothing and shows nothing.
    ''' </summary>
    Public Sub GetDatosBloque(ByVal CVE_BLOQ As Integer)
        Dim dtTEMP As New DataTable
        Try
            If _CVE_BLOQ > 0 Then
                ' The cache is replaced with an empty table before the query runs. If the key is
                ' not found or the query fails, the row from any earlier load is gone and the
                ' dependent properties start warning.
                _dtBloque = New DataTable("infoBloque")
                If Not _dtBloque Is Nothing Then _dtBloque.Clear()

                Dim sqlSt As String = "SELECT * FROM BLOCK WHERE BLOCK.CVE_BLOQ=" & _CVE_BLOQ
                Dim con As SqlClient.SqlConnection
                con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
                ' The Using block closes the connection once the adapter has filled dtTEMP.
                Using con
                con.Open()

                Dim cmd As New SqlClient.SqlCommand
                cmd.Connection = con
                cmd.CommandType = CommandType.Text

                cmd.CommandText = sqlSt
                Dim da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(dtTEMP)
                End Using

                If dtTEMP.Rows.Count > 0 Then
                    With dtTEMP.Rows(0)
                        ' Keeps the whole result, including columns such as TAB_ENC, TAB_DET and
                        ' AREAT that have no matching field here.
                        _dtBloque = dtTEMP.Copy
                        ' Text columns go through ToString.Trim, so NULL becomes an empty string.
                        ' Numeric, date and flag columns are copied only when not NULL, so a NULL
                        ' keeps the current value; for example, a NULL FOL_INIT leaves 1 on a
                        ' fresh object.
                        _DES_BLOQ = .Item("DES_BLOQ").ToString.Trim

                        If Not IsDBNull(.Item("CVE_DOC")) Then
                            _CVE_DOC = .Item("CVE_DOC")
                        End If
                        If Not IsDBNull(.Item("FHA_CREA")) Then
                            _FHA_CREA = .Item("FHA_CREA")
                        End If
                        If Not IsDBNull(.Item("FOL_INIT")) Then
                            _FOL_INIT = .Item("FOL_INIT")
                        End If
                        If Not IsDBNull(.Item("FOL_ACT")) Then
                            _FOL_ACT = .Item("FOL_ACT")
                        End If
                        ' Only the first character of the trimmed status is kept in the Char
                        ' field.
                        _ESTATUS = .Item("ESTATUS").ToString.Trim
                        _ULT_PASW = .Item("ULT_PASW").ToString.Trim
                        If Not IsDBNull(.Item("ULT_ACC")) Then
                            _ULT_ACC = .Item("ULT_ACC")
                        End If
                        _REPORTE = .Item("REPORTE").ToString.Trim
                        _BLQXMES = .Item("BLQXMES").ToString.Trim
                        _REPBLQ = .Item("REPBLQ").ToString.Trim

                        _PROOPC = .Item("PROOPC").ToString.Trim
                        _PAROPC = .Item("PAROPC").ToString.Trim
                        _PROOBG = .Item("PROOBG").ToString.Trim
                        _PAROBG = .Item("PAROBG").ToString.Trim

                        If Not IsDBNull(.Item("BOOKVIRTUAL")) Then
                            _BOOKVIRTUAL = .Item("BOOKVIRTUAL")
                        End If
                        If Not IsDBNull(.Item("AREAT")) Then
                            _AREATRABAJO = .Item("AREAT")
                        End If
                        If Not IsDBNull(.Item("INTERNO")) Then
                            _INTERNO = .Item("INTERNO")
                        End If
                        If Not IsDBNull(.Item("CTLEXCEL")) Then
                            _EXCEL = .Item("CTLEXCEL")
                        End If

                        ' RELATED_FILE is reset to empty on NULL instead of keeping its previous
                        ' value, unlike the other guarded columns.
                        If Not IsDBNull(.Item("RELATED_FILE")) Then
                            _RELATED_FILE = .Item("RELATED_FILE")
                        Else
                            _RELATED_FILE = String.Empty
                        End If

                        _partialName1 = .Item("partialName1").ToString.Trim
                        _partialName2 = .Item("partialName2").ToString.Trim
                        _partialName3 = .Item("partialName3").ToString.Trim
                        _partialName4 = .Item("partialName4").ToString.Trim
                        _partialName5 = .Item("partialName5").ToString.Trim

                        If Not IsDBNull(.Item("List_id1")) Then
                            _List_id1 = .Item("List_id1")
                        End If

                        If Not IsDBNull(.Item("List_id2")) Then
                            _List_id2 = .Item("List_id2")
                        End If

                        _folder = .Item("folder").ToString.Trim
                    End With
                Else
                    MessageBox.Show("There is no book with code " & CVE_BLOQ & " in the database.", "Bloque no identificado", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End If
            End If

        Catch ex As Exception
            ' Errors are only shown, so the caller sees no exception, and the cache may be left
            ' empty as the only trace of the failure.
            MessageBox.Show("GetDatosBloque Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the DOC_VIEWS rows for the current CVE_DOC property, which may differ from the
    ''' loaded row if it was set afterwards. The result is Nothing when no book is loaded, when
    ''' CVE_DOC is 0 or less, or on error. A document with no views gives an empty table.
    ''' </summary>
    Public Function GetDescVistas() As DataTable
        'Regresa un datatable con la consulta de la nueva pestaña a abrir. Se suele limitar a 1 solo reporte
        Dim dtTempRet As New DataTable
        Dim dtRET As DataTable = Nothing

        Try
            If Not _dtBloque Is Nothing AndAlso _dtBloque.Rows.Count > 0 Then
                'Traer la Consulta de BASE
                Dim docr As Integer = CVE_DOC
                If docr > 0 Then
                    Dim sqlSt As String = "select * from doc_views where doc_views.cve_doc=" & docr.ToString
                    Dim con As SqlClient.SqlConnection
                    con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
                    con.Open()

                    Dim cmd As New SqlClient.SqlCommand
                    cmd.Connection = con
                    cmd.CommandType = CommandType.Text

                    cmd.CommandText = sqlSt
                    Dim da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dtTempRet)

                    dtRET = dtTempRet
                End If
            Else
                MessageBox.Show("No hay un bloque identificado", "Bloque no identificado", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            MessageBox.Show("GetDescVistas Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return dtRET
    End Function

    ''' <summary>
    ''' Template descriptor including the eight fixed rows.
    ''' </summary>
    Public Function GetAllTemplateFields() As DataTable
        Return GetTemplateAndFixedFields(True)
    End Function

    ''' <summary>
    ''' The same descriptor without the fixed rows.
    ''' </summary>
    Public Function GetCamposPlantilla() As DataTable
        Return GetTemplateAndFixedFields(False)
    End Function

    ''' <summary>
    ''' Returns the template rows (without fixed rows) whose tipo_sec equals the argument, in a
    ''' table with the same columns. The builder produces CHAR, TEXT, DATE and NUMERIC, so "NUMERIC"
    ''' selects the FIELD_DIGDT fields. Nothing comes back when the template is missing or empty; an
    ''' unmatched type gives an empty table.
    ''' </summary>
    Public Function getSectionFields(ByVal tipo_Sec As String) As DataTable
        Dim dtSectionFields As DataTable = Nothing
        Dim dtRET As DataTable = Nothing
        Dim dt As DataTable = Nothing
        Try
            'Esta funcion se utiliza para traerte una seccion del documento de BLOCK_FIELDS
            dt = GetCamposPlantilla()
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                ' Clone copies the columns only; ImportRow then copies each matching row with its
                ' values.
                dtSectionFields = dt.Clone
                Dim drExcel() As DataRow = dt.Select(" tipo_sec='" & tipo_Sec & "'", String.Empty, DataViewRowState.CurrentRows)
                Dim n As Integer
                For n = 0 To drExcel.Length - 1
                    Dim dr As DataRow = drExcel(n)
                    dtSectionFields.ImportRow(dr)
                Next

            End If

            dtRET = dtSectionFields
        Catch ex As Exception
            MessageBox.Show("getSectionFields Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return dtRET
    End Function

    ''' <summary>
    ''' Builds one descriptor table for the loaded book's document: optional fixed rows first, then
    ''' three passes over BLOCK_FIELDS, each tagging tipo_sec with its own kind. Row order follows
    ''' that sequence. Returns Nothing when no book is loaded or on error.
    ''' </summary>
    Public Function GetTemplateAndFixedFields(ByVal includeFixedFields As Boolean) As DataTable
        Dim dtTOTAL As DataTable = Nothing
        Try

            If Not _dtBloque Is Nothing AndAlso _dtBloque.Rows.Count > 0 Then
                Dim dtresultado As DataTable = New DataTable("tablaBloque")
                dtresultado.Columns.Add("field_no", GetType(Integer))
                dtresultado.Columns.Add("field_name", GetType(String))
                dtresultado.Columns.Add("description", GetType(String))
                dtresultado.Columns.Add("lookup_tabName", GetType(String))
                dtresultado.Columns.Add("tipo_sec", GetType(String))
                dtresultado.Columns.Add("required", GetType(Integer))       'Si el campo es requerido o no
                dtresultado.Columns.Add("posEnTabla", GetType(Integer))       'PosicionEnTabla
                dtresultado.Columns.Add("libre1", GetType(String))
                Dim dsBLOQ As New DataSet("tablaBloque")
                Dim dr As DataRow
                ' All eight fixed rows share field_no 0, posEnTabla 0, required 0, libre1 "N" and
                ' lookup_tabName "S/N". They are added first, so the fixed entries lead the table.
                If includeFixedFields Then
                    dr = dtresultado.NewRow
                    dr("field_no") = 0
                    dr("field_name") = "DES_BLOQ1"
                    dr("description") = "STATUS1"
                    dr("lookup_tabName") = "S/N"
                    dr("tipo_sec") = "ENC"
                    dr("required") = 0
                    dr("posEnTabla") = 0
                    dr("libre1") = "N"
                    dtresultado.Rows.Add(dr)

                    dr = dtresultado.NewRow
                    dr("field_no") = 0
                    dr("field_name") = "STATUS1"
                    dr("description") = "CTLEXCEL"
                    dr("lookup_tabName") = "S/N"
                    dr("tipo_sec") = "NUM"
                    dr("required") = 0
                    dr("posEnTabla") = 0
                    dr("libre1") = "N"
                    dtresultado.Rows.Add(dr)

                    dr = dtresultado.NewRow
                    dr("field_no") = 0
                    dr("field_name") = "CTLEXCEL"
                    dr("description") = "NREPORTE1"
                    dr("lookup_tabName") = "S/N"
                    dr("tipo_sec") = "NUM"
                    dr("required") = 0
                    dr("posEnTabla") = 0
                    dr("libre1") = "N"
                    dtresultado.Rows.Add(dr)

                    dr = dtresultado.NewRow
                    dr("field_no") = 0
                    dr("field_name") = "NREPORTE1"
                    dr("description") = "INTERNO"
                    dr("lookup_tabName") = "S/N"
                    dr("tipo_sec") = "BIT"
                    dr("required") = 0
                    dr("posEnTabla") = 0
                    dr("libre1") = "N"
                    dtresultado.Rows.Add(dr)

                    dr = dtresultado.NewRow
                    dr("field_no") = 0
                    dr("field_name") = "INTERNO"
                    dr("description") = "LIBRE1"
                    dr("lookup_tabName") = "S/N"
                    dr("tipo_sec") = "BIT"
                    dr("required") = 0
                    dr("posEnTabla") = 0
                    dr("libre1") = "N"
                    dtresultado.Rows.Add(dr)

                    dr = dtresultado.NewRow
                    dr("field_no") = 0
                    dr("field_name") = "LIBRE1"
                    dr("description") = "CVE_BLOQ"
                    dr("lookup_tabName") = "S/N"
                    dr("tipo_sec") = "ENC"
                    dr("required") = 0
                    dr("posEnTabla") = 0
                    dr("libre1") = "N"
                    dtresultado.Rows.Add(dr)

                    dr = dtresultado.NewRow
                    dr("field_no") = 0
                    dr("field_name") = "FIXED_FIELDS"
                    dr("description") = "REPORTE_DET_ID"
                    dr("lookup_tabName") = "S/N"
                    dr("tipo_sec") = "ENC"
                    dr("required") = 0
                    dr("posEnTabla") = 0
                    dr("libre1") = "N"
                    dtresultado.Rows.Add(dr)

                    dr = dtresultado.NewRow
                    dr("field_no") = 0
                    dr("field_name") = "ROOT_KEY_FIELD"
                    dr("description") = "DES_BLOQ1"
                    dr("lookup_tabName") = "S/N"
                    dr("tipo_sec") = "ENC"
                    dr("required") = 0
                    dr("posEnTabla") = 0
                    dr("libre1") = "N"
                    dtresultado.Rows.Add(dr)
                End If

                Dim sqlSt As String
                'Agregar los dos detalles 
                Dim con As SqlClient.SqlConnection
                con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
                con.Open()

                Dim cmd As New SqlClient.SqlCommand
                cmd.Connection = con
                cmd.CommandType = CommandType.Text
                'Agregar los Campos del Encabezado
                sqlSt = "select block_fields.field_no, block_fields.field_name, block_fields.description,block_fields.lookup_tabName,block_fields.tipo_sec,block_fields.posEnTabla,block_fields.required,block_fields.libre1 from block_fields where block_fields.cve_bloq=" & _dtBloque.Rows(0).Item("CVE_DOC")
                cmd.CommandText = sqlSt
                Dim daEnc As New SqlClient.SqlDataAdapter(cmd)
                daEnc.Fill(dsBLOQ, "FIELDS_ENC")
                For Each drEn As DataRow In dsBLOQ.Tables.Item("FIELDS_ENC").Rows
                    dr = dtresultado.NewRow
                    dr("field_no") = drEn.Item("field_no")
                    dr("field_name") = drEn.Item("field_name").ToString.Trim
                    dr("description") = drEn.Item("field_name").ToString.Trim
                    dr("lookup_tabName") = drEn.Item("lookup_tabName").ToString.Trim
                    dr("tipo_sec") = "CHAR"
                    dr("required") = 0
                    dr("libre1") = "N"
                    dr("posEnTabla") = drEn.Item("posEnTabla")
                    dtresultado.Rows.Add(dr)
                Next


                ' The inner join with FIELD_DIGIT keeps only fields that have a FIELD_DIGIT row.
                ' The first pass already added those fields, so each of them appears twice, once
                ' as CHAR and once here.
                sqlSt = "select block_fields.field_no, block_fields.field_name,block_fields.description,block_fields.lookup_tabName,block_fields.tipo_sec,block_fields.posEnTabla,block_fields.required,block_fields.libre1 from dbo.FIELD_DIGIT  , block_fields where FIELD_DIGIT.CVE_CAMPO=block_fields.cve_campo and block_fields.cve_bloq =" & _dtBloque.Rows(0).Item("CVE_DOC")
                cmd.CommandText = sqlSt
                Dim daFDET As New SqlClient.SqlDataAdapter(cmd)
                daFDET.Fill(dsBLOQ, "FIELD_DIG")
                For Each drFDET As DataRow In dsBLOQ.Tables.Item("FIELD_DIG").Rows
                    dr = dtresultado.NewRow
                    dr("field_no") = drFDET.Item("field_no")
                    dr("field_name") = drFDET.Item("field_name").ToString.Trim
                    dr("description") = drFDET.Item("field_name").ToString.Trim
                    dr("lookup_tabName") = drFDET.Item("lookup_tabName").ToString.Trim
                    ' A tipo_sec of 0 gives TEXT and any other value gives DATE; for example, 3
                    ' becomes DATE.
                    dr("tipo_sec") = IIf(drFDET.Item("tipo_sec") = 0, "TEXT", "DATE")
                    ' A required value that is NULL, empty or blank gives 0; anything else, such
                    ' as "S", gives 1.
                    If drFDET.Item("required").ToString.Trim = String.Empty OrElse drFDET.Item("required") = "" Then
                        dr("required") = 0
                    Else
                        dr("required") = 1
                    End If
                    ' When libre1 is false the column is left unset, so these rows hold DBNull
                    ' there while the other passes write "N".
                    If drFDET.Item("libre1") Then
                        dr("libre1") = "S"
                    End If
                    dr("posEnTabla") = drFDET.Item("posEnTabla")
                    dtresultado.Rows.Add(dr)
                Next

                ' Third pass: fields with a FIELD_DIGDT row, marked NUMERIC with required 0 and
                ' libre1 "N".
                sqlSt = "select block_fields.field_no, block_fields.field_name,block_fields.description,block_fields.lookup_tabName,block_fields.tipo_sec,block_fields.posEnTabla,block_fields.required,block_fields.libre1 from dbo.FIELD_DIGDT  , block_fields where FIELD_DIGDT.CVE_CAMPO=block_fields.cve_campo and block_fields.cve_bloq =" & _dtBloque.Rows(0).Item("CVE_DOC")
                cmd.CommandText = sqlSt
                Dim daFDTDET As New SqlClient.SqlDataAdapter(cmd)
                daFDTDET.Fill(dsBLOQ, "FIELD_DIGD")
                For Each drFDTDET As DataRow In dsBLOQ.Tables.Item("FIELD_DIGD").Rows
                    dr = dtresultado.NewRow
                    dr("field_no") = drFDTDET.Item("field_no")
                    dr("field_name") = drFDTDET.Item("field_name").ToString.Trim
                    dr("description") = drFDTDET.Item("field_name").ToString.Trim
                    dr("lookup_tabName") = drFDTDET.Item("lookup_tabName").ToString.Trim
                    dr("tipo_sec") = "NUMERIC"
                    dr("required") = 0
                    dr("libre1") = "N"
                    dr("posEnTabla") = drFDTDET.Item("posEnTabla")
                    dtresultado.Rows.Add(dr)
                Next

                dtTOTAL = dtresultado

            Else
                MessageBox.Show("You did not specified a subword", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If


        Catch ex As Exception
            MessageBox.Show("GetTemplateAndFixedFields Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return dtTOTAL
    End Function
    Public Function insert() As Integer
        Try
            If _DES_BLOQ.Trim <> String.Empty AndAlso _CVE_DOC > 0 Then
                ' DES_BLOQ is written into both DES_BLOQ and DES_BLOQ1. FHA_CREA and ULT_ACC come
                ' from the server clock, so the matching fields are not sent.
                Dim sqlSt As String = "INSERT BLOCK (DES_BLOQ,DES_BLOQ1,CVE_DOC,FHA_CREA,FOL_INIT,FOL_ACT,ESTATUS,ULT_PASW,ULT_ACC,REPORTE,BLQXMES,REPBLQ,PROOPC,PAROPC,PROOBG,PAROBG,BOOKVIRTUAL,AREAT,INTERNO,CTLEXCEL,partialName1,partialName2,partialName3,partialName4,partialName5,List_id1,List_id2,folder) VALUES (@DES_BLOQ,@DES_BLOQ,@CVE_DOC,GETDATE(),@FOL_INIT,@FOL_ACT,@ESTATUS,@ULT_PASW,GETDATE(),@REPORTE,@BLQXMES,@REPBLQ,@PROOPC,@PAROPC,@PROOBG,@PAROBG,@BOOKVIRTUAL,@AREAT,@INTERNO,@CTLEXCEL,@partialName1,@partialName2,@partialName3,@partialName4,@partialName5,@List_id1,@List_id2,@folder); SELECT @@IDENTITY"
                Dim con As SqlClient.SqlConnection
                con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
                Using con
                con.Open()

                Dim cmd As New SqlClient.SqlCommand
                cmd.Connection = con
                cmd.CommandType = CommandType.Text
                cmd.CommandText = sqlSt
                With cmd.Parameters
                    .AddWithValue("@DES_BLOQ", _DES_BLOQ)
                    .AddWithValue("@CVE_DOC", _CVE_DOC)
                    .AddWithValue("@FOL_INIT", _FOL_INIT)
                    .AddWithValue("@FOL_ACT", _FOL_ACT)
                    .AddWithValue("@ESTATUS", _ESTATUS.ToString)
                    ' Each If(x, String.Empty) turns a Nothing string into an empty one, so every
                    ' parameter receives a value.
                    .AddWithValue("@ULT_PASW", If(_ULT_PASW, String.Empty))
                    .AddWithValue("@REPORTE", If(_REPORTE, String.Empty))
                    .AddWithValue("@BLQXMES", If(_BLQXMES, String.Empty))
                    .AddWithValue("@REPBLQ", If(REPBLQ, String.Empty))
                    .AddWithValue("@PROOPC", If(_PROOPC, String.Empty))
                    .AddWithValue("@PAROPC", If(_PAROPC, String.Empty))
                    .AddWithValue("@PROOBG", If(_PROOBG, String.Empty))
                    .AddWithValue("@PAROBG", If(_PAROBG, String.Empty))
                    .AddWithValue("@BOOKVIRTUAL", _BOOKVIRTUAL)
                    ' Boolean flags are stored as 1 or 0.
                    .AddWithValue("@AREAT", IIf(_AREATRABAJO, 1, 0))
                    .AddWithValue("@INTERNO", IIf(_INTERNO, 1, 0))
                    .AddWithValue("@CTLEXCEL", IIf(_EXCEL, 1, 0))
                    .AddWithValue("@partialName1", If(_partialName1, String.Empty))
                    .AddWithValue("@partialName2", If(_partialName2, String.Empty))
                    .AddWithValue("@partialName3", If(_partialName3, String.Empty))
                    .AddWithValue("@partialName4", If(_partialName4, String.Empty))
                    .AddWithValue("@partialName5", If(_partialName5, String.Empty))
                    .AddWithValue("@List_id1", _List_id1)
                    .AddWithValue("@List_id2", _List_id2)
                    .AddWithValue("@folder", If(_folder, String.Empty))
                End With
                ' CInt converts the identity value from ExecuteScalar, and leaving the Using block
                ' then closes the connection.
                Return CInt(cmd.ExecuteScalar())
                End Using
            End If

        Catch ex As Exception
            MessageBox.Show("Error :" + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Physically removes the BLOCK row for the current key. The in-memory fields and cache stay as
    ''' they were.
    ''' </summary>
    Public Sub delete()
        Try
            If _CVE_BLOQ > 0 Then
                SqlHelper.ExecuteScalar("delete from block where cve_bloq=" & _CVE_BLOQ, [GLOBAL].CONFIG.CONN_STRING_BOOK)
            End If
        Catch ex As Exception
            MessageBox.Show("Error : " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Public Sub deleteLogico()
        Try
            If _CVE_BLOQ > 0 Then
                ' Keeps the row but writes ELIMINADO into status1 and text, with the key appended
                ' in text; for key 42, text becomes 'ELIMINADO 42'. cve_bloq is set to its own
                ' value.
                SqlHelper.ExecuteScalar("update block set cve_bloq=" & CVE_BLOQ & ",status1='ELIMINADO',text='ELIMINADO " & _CVE_BLOQ & "' where cve_bloq=" & _CVE_BLOQ, [GLOBAL].CONFIG.CONN_STRING_BOOK)
            End If
        Catch ex As Exception
            MessageBox.Show("Error : " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Finds a book key by name, matching either des_bloq or des_bloq1 against the trimmed
    ''' argument. UNION removes the duplicate when both columns of one row match. With several
    ''' matching books, the query does not fix which key comes first. Returns 0 for a blank name, no
    ''' match or an error.
    ''' </summary>
    Public Function GetBloquebyNombre(ByVal NomBloque As String) As Integer
        Dim dtTempRet As New DataTable
        Dim resp As Integer

        Try
            If NomBloque.Trim <> String.Empty Then
                'Traer la Consulta de BASE
                Dim sqlSt As String = "select block.cve_bloq from block where block.des_bloq=@NomBloque UNION select block.cve_bloq from block where block.des_bloq1=@NomBloque"
                Dim con As SqlClient.SqlConnection
                con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
                con.Open()

                Dim cmd As New SqlClient.SqlCommand
                cmd.Connection = con
                cmd.CommandType = CommandType.Text

                cmd.CommandText = sqlSt
                cmd.Parameters.AddWithValue("@NomBloque", NomBloque.Trim)
                Dim da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(dtTempRet)

                If dtTempRet.Rows.Count > 0 AndAlso Not IsDBNull(dtTempRet.Rows(0).Item("CVE_BLOQ")) Then
                    resp = dtTempRet.Rows(0).Item("CVE_BLOQ")
                Else
                    resp = 0

                End If
            Else
                resp = 0
            End If
        Catch ex As Exception
            MessageBox.Show("GetBloquebyNombre Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return resp

    End Function
    ''' <summary>
    ''' Returns the CVE_DOC of a BLOCK row whose TAB_ENC equals the trimmed name, or 0 when none
    ''' matches or on error.
    ''' </summary>
    Public Function GetPlantillabyNombre(ByVal NomPlantilla As String) As Integer
        Dim dtTempRet As New DataTable
        Dim resp As Integer

        Try
            'Traer la Consulta de BASE
            Dim sqlSt As String = "select block.CVE_DOC from block where block.TAB_ENC=@NomPlantilla"
            Dim con As SqlClient.SqlConnection
            con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            con.Open()

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sqlSt
            cmd.Parameters.AddWithValue("@NomPlantilla", NomPlantilla.Trim)

            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtTempRet)

            If dtTempRet.Rows.Count > 0 AndAlso Not IsDBNull(dtTempRet.Rows(0).Item("CVE_DOC")) Then
                resp = dtTempRet.Rows(0).Item("CVE_DOC")
            Else
                resp = 0

            End If
        Catch ex As Exception
            MessageBox.Show("GetBloquebyNombre Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return resp

    End Function

    Public Sub refreshWorkSpace()
        ' Runs the refresh without calling ModFunciones.ModifyQuery.
        refreshWorkSpace(False)
    End Sub
    ''' <summary>
    ''' Repopulates a work-area book's header table. It reloads the BLOCK row, assembles its stored
    ''' SQL, substitutes filter values chosen in frmFiltros, empties the header table, runs the
    ''' query, writes LOGBLQ entries and reads back the header rows. It returns silently unless the
    ''' cached row marks a work area. It stops early on a cancelled dialog, an unchanged replacement
    ''' query or a failed main query.
    ''' </summary>
    Public Sub refreshWorkSpace(ByVal BookReplacement As Boolean)
        Dim DATA_LAYER As New DataAccess.CLS_DATA([GLOBAL].CONFIG.CONN_STRING_BOOK)
        Dim cmd As SqlClient.SqlCommand
        Try
            ' es_AreaTrabajo reads the cached row, so a book must already be loaded; otherwise it
            ' warns and the method exits.
            If Not es_AreaTrabajo Then Exit Sub

            ' The row is read again from the database, so the stored SQL columns are current even
            ' if the cache is old.
            Dim sql As String = "SELECT * FROM BLOCK WHERE CVE_BLOQ=" & CVE_BLOQ

            Dim dtTEMP As DataTable = DataAccess.SqlHelper.ExecuteDatatable(sql, [GLOBAL].CONFIG.CONN_STRING_BOOK)

            If dtTEMP Is Nothing OrElse dtTEMP.Rows.Count = 0 Then Exit Sub
            'Para que no se cuelgue la pantalla
            Application.DoEvents()

            ' Concatenates SQLBASE, SQLENC and SQLDET, skipping blank parts, then replaces every
            ' literal "+CHAR(39)+" with a single quote. Text stored as a concatenation expression
            ' thus becomes a plain quote in the final statement.
            Dim sqlCoreT As String = Replace(dtTEMP.Rows(0).Item("SQLBASE").ToString.Trim & IIf(dtTEMP.Rows(0).Item("SQLENC").ToString.Trim <> String.Empty, dtTEMP.Rows(0).Item("SQLENC").ToString.Trim, String.Empty) & IIf(dtTEMP.Rows(0).Item("SQLDET").ToString.Trim <> String.Empty, dtTEMP.Rows(0).Item("SQLDET").ToString.Trim, String.Empty), "+CHAR(39)+", "'", 1, -1, CompareMethod.Binary)

            ' With replacement on, ModifyQuery receives the query, NOM_BLOQ and the row. An
            ' identical result ends the refresh, a different non-blank result replaces the query,
            ' and a blank result keeps the original.
            If BookReplacement Then
                Dim modSql As String = ModFunciones.ModifyQuery(sqlCoreT, dtTEMP.Rows(0).Item("NOM_BLOQ").ToString.Trim, dtTEMP)
                If modSql.Trim() = sqlCoreT.Trim Then
                    Exit Sub
                ElseIf modSql.Trim() <> String.Empty Then
                    sqlCoreT = modSql.Trim()
                End If

            End If

            ' The filter definitions come from DOC_VIEWS rows whose CVE_DOC equals the row's
            ' field_no value. With no such rows the dialog is skipped and the query runs without
            ' substitutions.
            DATA_LAYER.SetDataAdapter_("SELECT * FROM DOC_VIEWS WHERE CVE_DOC=" & dtTEMP.Rows(0).Item("field_no"))

            Dim dtCAMPOS_EDIT As New DataTable("camposEdit")
            Dim filtroParams As New System.Collections.Generic.List(Of SqlClient.SqlParameter)

            DATA_LAYER.DataAdapter.Fill(dtCAMPOS_EDIT)

            If dtCAMPOS_EDIT.Rows.Count > 0 Then

                'Abrir Forma ciclo hasta que se cumpla un requisito
                Dim forma As New frmFiltros(dtCAMPOS_EDIT)

                ' The dialog is built from those rows; closing it without a confirmed selection
                ' ends the refresh.
                forma.ShowDialog()

                If Not forma.SeleccionOK Then Exit Sub

                ' Every control in the panel is cast to CTRL_SELFILTRO, so the panel must hold
                ' only those. Each control's uppercased name is replaced in the query by its
                ' value. The match is case-sensitive, so placeholders must be written in upper
                ' case in the stored SQL.
                For Each ctrlFil As CTRL_SELFILTRO In forma.pnlAreaTrabajo.Controls

                    If ctrlFil.tipoCampo = "DATE" OrElse ctrlFil.tipoCampo = "DATETIME" Then
                        ' Dates become a quoted eight-digit yyyyMMdd literal, formatted with the
                        ' invariant culture.
                        sqlCoreT = Replace(sqlCoreT, ctrlFil.nomFiltro.Trim.ToUpper, "'" & ctrlFil.dtpFiltro.Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'")
                    ElseIf ctrlFil.tipoCampo = "CHAR" OrElse ctrlFil.tipoCampo = "TEXT" Then
                        ' Text is quoted with embedded quotes doubled; for example, ab'c becomes
                        ' 'ab''c'.
                        sqlCoreT = Replace(sqlCoreT, ctrlFil.nomFiltro.Trim.ToUpper, "'" & ctrlFil.txtFiltro.Text.Trim.Replace("'", "''") & "'")
                    Else
                        ' Other types become numbered parameters: the first is @FILTRO0, the next
                        ' @FILTRO1. A value that parses as Decimal, such as 12.5, is sent as a
                        ' number; anything else, such as x1, is sent as a string.
                        Dim nomParam As String = "@FILTRO" & filtroParams.Count.ToString
                        Dim valorNum As Decimal
                        If Decimal.TryParse(ctrlFil.txtFiltro.Text.Trim, valorNum) Then
                            filtroParams.Add(New SqlClient.SqlParameter(nomParam, valorNum))
                        Else
                            filtroParams.Add(New SqlClient.SqlParameter(nomParam, ctrlFil.txtFiltro.Text.Trim))
                        End If
                        sqlCoreT = Replace(sqlCoreT, ctrlFil.nomFiltro.Trim.ToUpper, nomParam)
                    End If

                Next

                ' Any character with code 1 left in the query is turned into a single quote.
                sqlCoreT = Replace(sqlCoreT, Chr(1), "'")

                Try
                    ' Writes any pending changes in the filter rows back through the adapter;
                    ' failures are ignored.
                    DATA_LAYER.DataAdapter.Update(dtCAMPOS_EDIT)
                Catch : End Try
            End If

            'LIMPIAR ENCABEZADO
            Dim dtTEMPENC As DataTable = New DataTable("borrarEnc")
            Try
                Dim sql2 As String
                ' Empties the header table before it is refilled. An error here is ignored and the
                ' refresh goes on.
                sql2 = "delete from " & TAB_ENC.Trim() & " from " & TAB_ENC.Trim()
                SqlHelper.ExecuteNonQuery(sql2, [GLOBAL].CONFIG.CONN_STRING_BOOK)
            Catch : End Try

            ' Uppercases the query and inserts ",<header table>.ENC_ID " just before the first
            ' FROM. With header table HDR, "select a from x" becomes "SELECT A ,HDR.ENC_ID FROM X
            ' ". Text filter values spliced in earlier are uppercased too. A query with no FROM
            ' makes Mid fail, which ends in the outer error message.
            sqlCoreT = Mid(sqlCoreT.Trim.ToUpper, 1, InStr(sqlCoreT.Trim.ToUpper, "FROM", CompareMethod.Binary) - 1) & "," & TAB_ENC.Trim & ".ENC_ID " & Mid(sqlCoreT.Trim.ToUpper, InStr(sqlCoreT.Trim.ToUpper, "FROM", CompareMethod.Binary)) & " "

            dtTEMPENC.Clear()

            'Devuelve todos los Detalles asociado al Encabezado o los que Estan cargados en el Work Area (Por definir)
            Try
                'Traer la Consulta de BASE
                Dim con As SqlClient.SqlConnection
                con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
                con.Open()

                cmd = New SqlClient.SqlCommand
                cmd.Connection = con
                ' Allows the query up to 999 seconds, and the numbered filter parameters collected
                ' above are attached. A failure shows its message and ends the refresh.
                cmd.CommandTimeout = 999
                cmd.CommandText = sqlCoreT
                For Each prm As SqlClient.SqlParameter In filtroParams
                    cmd.Parameters.Add(prm)
                Next

                Dim dadtc As New SqlClient.SqlDataAdapter(cmd)
                dadtc.Fill(dtTEMPENC)
            Catch ex As Exception
                MessageBox.Show("Error : " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            'Consulta de base de comandos
            sqlCoreT = "SELECT * FROM BLOCK WHERE TAB_ENC='" & TAB_ENC.Trim & "' ORDER BY cve_bloq"
            ' Looks up every book that shares this header table, ordered by key; the steps below
            ' use the first, that is the lowest, key.
            Dim dtTEMP1 As DataTable = DataAccess.SqlHelper.ExecuteDatatable(sqlCoreT, [GLOBAL].CONFIG.CONN_STRING_BOOK)

            If Not dtTEMP1 Is Nothing AndAlso dtTEMP1.Rows.Count > 0 Then
                sqlCoreT = "SELECT * FROM " & TAB_ENC.Trim & " WHERE CVE_BLOQ=" & dtTEMP1.Rows(0).Item("cve_bloq").ToString.Trim & " ORDER BY ENC_ID DESC"
                SqlHelper.ExecuteNonQuery(sqlCoreT, [GLOBAL].CONFIG.CONN_STRING_BOOK)

                ' Logs the header table name, that lowest key, the server time and the user's
                ' initials.
                sqlCoreT = "INSERT INTO LOGBLQ (CVE_BLQ, lst_cve_blq, fha_last_acc, iniciales) VALUES ('" & TAB_ENC.Trim & "'," & dtTEMP1.Rows(0).Item("cve_bloq").ToString.Trim & ",GETDATE(),'" & [GLOBAL].gUsuario.Iniciales & "')"
                SqlHelper.ExecuteNonQuery(sqlCoreT, [GLOBAL].CONFIG.CONN_STRING_BOOK)

                sqlCoreT = "SELECT * FROM " & TAB_ENC.Trim & " WHERE ENC_ID=" & dtTEMP1.Rows(0).Item("cve_bloq").ToString.Trim & " ORDER BY ENC_ID"
                SqlHelper.ExecuteNonQuery(sqlCoreT, [GLOBAL].CONFIG.CONN_STRING_BOOK)

                ' Touches only the header rows of that key whose ENC_ID is NULL.
                sqlCoreT = "UPDATE " & TAB_ENC.Trim & " SET CVE_BLOQ=" & dtTEMP1.Rows(0).Item("cve_bloq").ToString.Trim & " WHERE CVE_BLOQ=" & dtTEMP1.Rows(0).Item("cve_bloq").ToString.Trim & " AND ENC_ID IS NULL"
                SqlHelper.ExecuteNonQuery(sqlCoreT, [GLOBAL].CONFIG.CONN_STRING_BOOK)

            End If


            Application.DoEvents()

            ' Reuses the command and its still-open connection to reload the header rows into
            ' dtTEMPENC. The rows are filtered by the sqlCamposENC subquery, which needs the
            ' tab_enc alias given here.
            sqlCoreT = "SELECT * FROM " & TAB_ENC.Trim & " tab_enc WHERE EXISTS (" & sqlCamposENC & ")"
            cmd.CommandText = sqlCoreT
            Dim daENVIOREPORTE As New SqlClient.SqlDataAdapter(cmd)
            dtTEMPENC.Clear()
            daENVIOREPORTE.Fill(dtTEMPENC)

            ' A second log entry records this book's own key and today's date as a yyyyMMdd
            ' string, not the server time.
            sqlCoreT = "INSERT INTO LOGBLQ (CVE_BLQ, lst_cve_blq, fha_last_acc, iniciales) VALUES ('" & TAB_ENC.Trim & "'," & CVE_BLOQ & ",'" & Now.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "','" & [GLOBAL].gUsuario.Iniciales & "')"
            SqlHelper.ExecuteNonQuery(sqlCoreT, [GLOBAL].CONFIG.CONN_STRING_BOOK)

            Application.DoEvents()

        Catch ex As Exception
            MessageBox.Show("refreshWorkSpace Error : " & ex.TargetSite.Name & vbCrLf & ex.Message & vbCrLf + ex.StackTrace, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' cmd stays Nothing when the refresh stops before the main query, so a connection is
            ' disposed here only if one was opened for that query.
            If cmd IsNot Nothing Then cmd.Connection.Dispose()
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Returns a one-column table with the REPORTE value of the current key. This happens only when
    ''' a connection string is configured and the loaded book is a work area; otherwise the method
    ''' shows a message and returns Nothing.
    ''' </summary>
    Public Function getWorkSpaceReportTable() As DataTable
        Dim dtRET As DataTable = Nothing

        Try
            ' The configuration is checked first, because the query needs CONN_STRING_BOOK.
            If Not [GLOBAL].CONFIG Is Nothing AndAlso [GLOBAL].CONFIG.CONN_STRING_BOOK <> String.Empty Then
                If es_AreaTrabajo Then
                    dtRET = SqlHelper.ExecuteDatatable("SELECT REPORTE FROM BLOCK WHERE BLOCK.CVE_BLOQ=" & _CVE_BLOQ, [GLOBAL].CONFIG.CONN_STRING_BOOK)
                Else
                    MessageBox.Show("No existe un reporte.", "Report pattern", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                MessageBox.Show("No existe una cadena de conexión." & vbCrLf & "Revise la ubicación del archivo ""CONFIG"" y su valor ""CONN_STRING_BOOK"" ", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("getWorkSpaceReportTable Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return dtRET
    End Function

    ''' <summary>
    ''' Returns True when a BLOCK row with this key has AREAT = 1. A blank code warns and returns
    ''' False, and an error also ends with False, the default of the result.
    ''' </summary>
    Private Function getTypeBook(ByVal book_code As String) As Boolean
        Dim resp As Boolean
        Dim dtTempRet As New DataTable

        Try
            If book_code.Trim <> String.Empty Then
                'Traer la Consulta de BASE
                Dim sqlSt As String = "select block.AREAT from block where block.CVE_BLOQ =@book_code AND AREAT=1"
                Dim con As SqlClient.SqlConnection
                con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
                con.Open()

                Dim cmd As New SqlClient.SqlCommand
                cmd.Connection = con
                cmd.CommandType = CommandType.Text

                cmd.CommandText = sqlSt
                cmd.Parameters.AddWithValue("@book_code", book_code)
                Dim da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(dtTempRet)

                If dtTempRet.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                MessageBox.Show("You did not specificate which book code you wish to evaluate", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("getTypeBook Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Function


    ''' <summary>
    ''' Each later test overwrites the earlier result, so the precedence is MonthBook, Virtual, Work
    ''' Area, External, Excel, Base. For example, EXCEL and AREATRABAJO both true, with BLQXMES "N"
    ''' and BOOKVIRTUAL 0, give "Work Area".
    ''' </summary>
    Private Function getTypeBook() As String
        Dim resp As String = "Base"
        If _EXCEL Then
            resp = "Excel"
        End If
        If _INTERNO Then
            resp = "External"
        End If
        If _AREATRABAJO Then
            resp = "Work Area"
        End If

        If _BOOKVIRTUAL = 1 Then
            resp = "Virtual"

        End If

        If _BLQXMES <> "N" Then
            resp = "MonthBook"
        End If


        Return resp
    End Function
    ''' <summary>
    ''' Builds a description from up to five lookups. Each partialNameN is paired with configuration
    ''' row N-1 for the book's CVE_DOC, and the table and columns that CLS_TAB_EST gives for that
    ''' row are queried with CAMPO1 equal to the partial name. Returns the assembled text, or
    ''' DES_BLOQ when every partial name is blank, no configuration exists or no lookup matches. On
    ''' error it returns Nothing after a message.
    ''' </summary>
    Public Function getDetailDescription() As String
        Dim resp As String = String.Empty
        Dim toAdd As String = String.Empty
        Dim sqlSt As String = String.Empty
        Dim dt As DataTable = Nothing
        Dim dtResults As DataTable
        Dim dtConfig As DataTable
        Dim tableEdit As CLS_TAB_EST
        Dim campoDesplegado As String = String.Empty
        Try
            ' The configuration must have a row for every position whose partial name is filled. A
            ' filled partialName4 with only two configuration rows raises an index error, caught
            ' below.
            If (_partialName1 & _partialName2 & _partialName3 & _partialName4 & _partialName5).Trim() <> String.Empty Then
                dtConfig = CLS_CONFIGIMPORTEXCEL.getConfigTable2(_CVE_DOC)
                If Not dtConfig Is Nothing AndAlso dtConfig.Rows.Count > 0 Then
                    Dim n As Integer = 0
                    Do
                        If n = 0 Then
                            campoDesplegado = _partialName1
                        ElseIf n = 1 Then
                            campoDesplegado = _partialName2
                        ElseIf n = 2 Then
                            campoDesplegado = _partialName3
                        ElseIf n = 3 Then
                            campoDesplegado = _partialName4
                        ElseIf n = 4 Then
                            campoDesplegado = _partialName5
                        End If
                        If campoDesplegado.Trim() <> String.Empty Then
                            ' Only non-blank partial names trigger a lookup; blank ones just
                            ' advance n.
                            tableEdit = New CLS_TAB_EST(dtConfig.Rows(n).Item("CVE_TEST"))

                            'Tableedit contiene campos que se van a desplegar y la tabla de donde se extraen
                            If tableEdit.CAMPO1.Trim() <> String.Empty AndAlso tableEdit.TABNOM.Trim() <> String.Empty Then

                                'SI ES IN CAMPO 1 LOS DEMAS SON OPCIONALES ...
                                sqlSt = "select " & tableEdit.CAMPO1 & " " & IIf(tableEdit.CAMPO2.Trim() <> String.Empty, ", " & tableEdit.CAMPO2 & " ", String.Empty) & IIf(tableEdit.CAMPO3.Trim() <> String.Empty, ", " & tableEdit.CAMPO3 & " ", String.Empty) & IIf(tableEdit.CAMPO4.Trim() <> String.Empty, ", " & tableEdit.CAMPO4 & " ", String.Empty) & " from " & tableEdit.TABNOM & " "

                                'ESTO AHORRA BASTANTE TRAFICO
                                dt = SqlHelper.ExecuteDatatable(sqlSt & " where 1=0", [GLOBAL].CONFIG.CONN_STRING_BOOK)
                                ' The probe with where 1=0 returns only the schema, so the check
                                ' moves no rows; the CAMPO1 filter is added only when columns come
                                ' back.
                                If Not dt Is Nothing AndAlso dt.Columns.Count > 0 Then
                                    toAdd = " where " & tableEdit.CAMPO1 & " = @valorDesplegado "
                                End If

                                'Ejecutar Consulta 
                                Using conDesc As New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
                                    Dim cmdDesc As New SqlClient.SqlCommand(sqlSt & toAdd, conDesc)
                                    cmdDesc.CommandType = CommandType.Text
                                    ' The partial name is passed as a parameter and compared with
                                    ' CAMPO1.
                                    cmdDesc.Parameters.AddWithValue("@valorDesplegado", campoDesplegado)
                                    dtResults = New DataTable
                                    Dim daDesc As New SqlClient.SqlDataAdapter(cmdDesc)
                                    daDesc.Fill(dtResults)
                                End Using

                                ' Only the first matching row is used. Segments are joined with "
                                ' :: " and the columns of one segment with " | ". For example, a
                                ' match A1 with CAMPO2 value Blue for partialName1 and a match 7
                                ' for partialName3 give "A1 | Blue :: 7".
                                If Not dtResults Is Nothing AndAlso dtResults.Rows.Count > 0 Then
                                    resp &= IIf(resp <> String.Empty, " :: ", String.Empty)
                                    resp &= dtResults.Rows(0).Item(tableEdit.CAMPO1)
                                    ' CAMPO2 to CAMPO4 are appended only when they are named and
                                    ' present in the result.
                                    If tableEdit.CAMPO2 <> String.Empty AndAlso dtResults.Columns.Contains(tableEdit.CAMPO2) Then
                                        resp &= " | " & dtResults.Rows(0).Item(tableEdit.CAMPO2)

                                    End If
                                    If tableEdit.CAMPO3 <> String.Empty AndAlso dtResults.Columns.Contains(tableEdit.CAMPO3) Then
                                        resp &= " | " & dtResults.Rows(0).Item(tableEdit.CAMPO3)

                                    End If
                                    If tableEdit.CAMPO4 <> String.Empty AndAlso dtResults.Columns.Contains(tableEdit.CAMPO4) Then
                                        resp &= " | " & dtResults.Rows(0).Item(tableEdit.CAMPO4)

                                    End If


                                End If
                            End If
                        End If
                        ' n runs from 0 to 4, one pass per partial name.
                        n += 1
                    Loop While n <= 4

                    ' An empty result falls through to DES_BLOQ.
                    If resp <> String.Empty Then
                        Return resp
                    End If


                End If
            End If
            Return _DES_BLOQ
        Catch ex As Exception
            MessageBox.Show("getDetailDescription Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function
    ''' <summary>
    ''' Every BLOCK row ordered by des_bloq; Nothing on error.
    ''' </summary>
    Public Shared Function GetAllDescBloques() As DataTable
        'Regresa un datatable con la consulta de la nueva pestaña a abrir. Se suele limitar a 1 solo reporte
        Dim dtTempRet As New DataTable
        Dim dtRET As DataTable = Nothing

        Try
            'Buscar la Consulta de BASE
            Dim sqlSt As String = "SELECT * FROM block order by des_bloq "
            Dim con As SqlClient.SqlConnection
            con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            con.Open()

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.Text

            cmd.CommandText = sqlSt
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtTempRet)

            dtRET = dtTempRet

        Catch ex As Exception
            MessageBox.Show("GetAllDescBloques Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return dtRET
    End Function
    Public Shared Function getBookIdFromName(ByVal bookName As String) As Integer
        ' Alias of getInternalBookId, so it also returns -1 when the name is not found.
        Return getInternalBookId(bookName)
    End Function

    ''' <summary>
    ''' Unlike GetBloquebyNombre, which returns 0, this returns -1 for no match or an error, so
    ''' callers must test for -1. The name is not trimmed, and Nothing is sent as an empty string.
    ''' With several matches the first row returned is used.
    ''' </summary>
    Public Shared Function getInternalBookId(ByVal bookName As String) As Integer
        Dim sqlSt As String = "SELECT CVE_BLOQ FROM block where block.des_bloq=@bookName OR block.des_bloq1=@bookName"
        Dim dtRet As New DataTable
        Try
            Dim con As SqlClient.SqlConnection
            con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            con.Open()

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.Text

            cmd.CommandText = sqlSt
            cmd.Parameters.AddWithValue("@bookName", If(bookName, String.Empty))
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtRet)
            If dtRet.Rows.Count > 0 Then
                Return dtRet.Rows(0).Item("CVE_BLOQ")
            Else

                Return -1
            End If

        Catch ex As Exception
            MessageBox.Show("getInternalBookId Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try


    End Function
    ''' <summary>
    ''' Returns the book's header table name, skipping NULL or empty values. The String return type
    ''' converts the -1 returned for no match or an error into the string "-1".
    ''' </summary>
    Public Shared Function getTemplateFromBook(ByVal bookCode As Integer) As String
        Dim sqlSt As String = "SELECT tab_enc FROM block where block.cve_bloq=" & bookCode & " AND (tab_enc IS NOT NULL AND tab_enc!='')"
        Dim dtRet As New DataTable
        Try
            Dim con As SqlClient.SqlConnection
            con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            con.Open()

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.Text

            cmd.CommandText = sqlSt
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtRet)
            If dtRet.Rows.Count > 0 Then
                Return dtRet.Rows(0).Item("tab_enc")
            Else

                Return -1
            End If

        Catch ex As Exception
            MessageBox.Show("getBookIdFromName Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try


    End Function


    ''' <summary>
    ''' All books of one document, highest key first; Nothing on error.
    ''' </summary>
    Public Shared Function getBooksInfo_from_CveDoc(ByVal CVE_DOC As Integer) As DataTable
        'Regresa un datatable con la consulta de la nueva pestaña a abrir. Se suele limitar a 1 solo reporte
        Dim dtTempRet As New DataTable
        Dim dtRET As DataTable = Nothing

        Try
            'Buscar la Consulta de BASE
            Dim sqlSt As String = "SELECT * FROM block where block.cve_doc=" & CVE_DOC & " ORDER BY cve_bloq desc"
            Dim con As SqlClient.SqlConnection
            con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            con.Open()

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.Text

            cmd.CommandText = sqlSt
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtTempRet)

            dtRET = dtTempRet

        Catch ex As Exception
            MessageBox.Show("getBookIdFromName Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return dtRET
    End Function

    ''' <summary>
    ''' Returns the key of a book whose header or detail table has this trimmed name, or 0 when none
    ''' matches or on error. With several matches, top 1 without ORDER BY leaves the choice to the
    ''' server.
    ''' </summary>
    Public Shared Function getCveBloqfromTableName(ByVal TableName As String) As Integer
        Dim dtTemp As New DataTable
        Dim resp As Integer

        Try
            'Traer la Consulta de BASE
            Dim sqlSt As String = "select top 1 cve_bloq from block where ( TAB_DET=@TableName or TAB_ENC=@TableName ) and cve_bloq IS NOT NULL"
            Dim con As SqlClient.SqlConnection
            con = New SqlClient.SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            con.Open()

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.Text

            cmd.CommandText = sqlSt
            cmd.Parameters.AddWithValue("@TableName", TableName.Trim)
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtTemp)

            If dtTemp.Rows.Count > 0 AndAlso Not IsDBNull(dtTemp.Rows(0).Item("CVE_BLOQ")) Then
                resp = dtTemp.Rows(0).Item("CVE_BLOQ")
            Else

                resp = 0
            End If
        Catch ex As Exception
            MessageBox.Show("getCveBloqfromTableName Error : " & ex.TargetSite.Name & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return resp

    End Function


End Class
End Namespace
