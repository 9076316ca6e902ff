Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.DataAccess

Namespace eBook
    ''' <summary>
    ''' Holds one dashboard definition, keyed by idview, with its level rows, and turns them into a
    ''' presentation DataTable. The two-argument constructor loads the TABLEROCONTROL row and the
    ''' niveltablero rows. getDashBoardPresentation then reads the configuration table named by
    ''' ARCHIVOCONFIGURACION and fetches balances from a stored procedure. It walks the
    ''' configuration rows in nivel order, adding display rows while one running accumulator adds,
    ''' subtracts, multiplies or divides balances. Shared members generate the per-dashboard stored
    ''' procedure, copy a dashboard, export presentations to Excel and check names against
    ''' TABLEROCONTROL.
    ''' </summary>
    Public Class CLS_TABLEROCONTROL
        ''' <summary>
        ''' Dashboard key (idview) given to the constructor. Every query and delete in this class
        ''' filters on it, and a value of zero or below makes getConfTablero, getConfNiveles and
        ''' deletelogic do nothing.
        ''' </summary>
        Private r_IDTABLERO As Integer
        ''' <summary>
        ''' The raw row read from ebook.TABLEROCONTROL; getConfTablero copies its columns into the
        ''' fields below, and getAreaTrabajo reads it directly.
        ''' </summary>
        Private dtTABLEROCONTROL As DataTable
        ''' <summary>
        ''' Level rows from ebook.niveltablero. LEVELTYPE splits them: E rows are account levels, D
        ''' the department column, U the numeric value columns and H computed columns, each ordered
        ''' by ORDEN. Stays Nothing unless the two-argument constructor was called with True.
        ''' </summary>
        Private dtNivelesTablero As DataTable
        ''' <summary>
        ''' Cache for GetAyudaTableros; filled on the first successful call and reused for the life
        ''' of the instance.
        ''' </summary>
        Private _dtAyudaTableros As DataTable
        Private _ID As Integer
        Private _NOMBRE As String = String.Empty
        ''' <summary>
        ''' Filled from the allowzeros column by getConfTablero; the ALLOWZEROS property and
        ''' update_AllowZeros read and write this field.
        ''' </summary>
        Private _ALLOWZEROS As Boolean
        Private _ARCHIVOCONFIGURACION As String = String.Empty
        Private _CVEAREATRABAJO As Integer
        Private _STOREDPROCEDURE As String = String.Empty
        Private _MENU As Integer
        ''' <summary>
        ''' Defaults to ACTIVO and is replaced by the trimmed status column when a row loads.
        ''' </summary>
        Private _ESTATUS As String = "ACTIVO"
        Private _TIPO As String = String.Empty
        Private _RUTAXLS As String = String.Empty
        Private _XLSFORMATEADO As String = String.Empty
        ''' <summary>
        ''' Loaded from the same allowzeros column as _ALLOWZEROS, because DataRow column lookup
        ''' falls back to a case-insensitive match when the name is unique.
        ''' </summary>
        Private _PERMITECEROS As Boolean = False
        Private _BLOQUEDETALLE As Integer
        Private _VISTADETALLE As Integer
        Private _COLUMNANUMDOC As String = String.Empty
        Private _CARPETA As String = String.Empty
        Private _DESCRIPCION As String = String.Empty

        Private _CrystalReports As String = String.Empty
        Private _maximoDetalleCaroneERP As Boolean = False
        Private _idReportCaroneERP As Integer

        ''' <summary>
        ''' Cached configuration table. It is Nothing until getConfigTable runs with a non-empty
        ''' ARCHIVOCONFIGURACION and is never reset afterwards, so a later change of the file name
        ''' is not picked up by this instance.
        ''' </summary>
        Private dtCONFIGURACION_ As DataTable
        ''' <summary>
        ''' Workspace built from the area key at the end of getConfTablero;
        ''' ObtenDatosStoredProcedure and GeneraDetalle dereference it, so a presentation needs a
        ''' loaded row first.
        ''' </summary>
        Private _WorkSpace As CLS_WORKSPACE

        ''' <summary>
        ''' Result of the dashboard stored procedure: _ACCOUNTCODE, _DEPTO and one value column per
        ''' U level. ObtenSaldos searches it whenever STOREDPROCEDURE is non-empty.
        ''' </summary>
        Private dtDatosSP As DataTable
        ''' <summary>
        ''' Output table. CrearPresentacionBaseDashBoard creates it once, and each
        ''' getDatosPresentacion run clears it, so repeated builds reuse the same schema.
        ''' </summary>
        Private DtSpPresentacion As DataTable
        ''' <summary>
        ''' Template with one Double column per U level header. Every balance table (tbSaldos,
        ''' tbFila, the accumulator) is a clone or copy of it, which keeps their columns aligned
        ''' with the presentation value columns.
        ''' </summary>
        Private _StructAcumulator As DataTable
        ''' <summary>
        ''' Holds the running accumulator as its first table; the arithmetic helpers address it as
        ''' nTabla 1, that is Tables(0).
        ''' </summary>
        Private _DsAcumuladores As DataSet
        ''' <summary>
        ''' Named single-row snapshots written by GuardaVariable; a configuration row whose
        ''' NUM_ACCOUNT equals a stored name reads this snapshot instead of fetching balances.
        ''' </summary>
        Private _dsvariables As DataSet
        ''' <summary>
        ''' Balance cache keyed by account and department joined with a pipe. For example, account
        ''' 4000|10 with department 20 gives key 4000|10|20, and with no department it gives
        ''' 4000|10|. ObtenSaldos and GeneraDetalle fill it.
        ''' </summary>
        Private _DsSaldos As DataSet
        ''' <summary>
        ''' Replaced with a copy of the presentation table after each build. The table a caller
        ''' passes to the overload is not filled; only this field is reassigned.
        ''' </summary>
        Private _sourceprincipal As DataTable

        ''' <summary>
        ''' Stores only the key and loads nothing. WorkSpace stays Nothing until getConfTablero is
        ''' called, and the level table stays Nothing because only the two-argument constructor
        ''' loads it.
        ''' </summary>
        Public Sub New(ByVal IDTABLERO As Integer)
            Me.r_IDTABLERO = IDTABLERO

        End Sub
        ''' <summary>
        ''' With bObtenDatos True, loads the dashboard row (which also builds the workspace) and
        ''' then the level rows. Each loader shows its own warning and leaves defaults in place when
        ''' nothing is found.
        ''' </summary>
        Public Sub New(ByVal IDTABLERO As Integer, ByVal bObtenDatos As Boolean)
            Me.r_IDTABLERO = IDTABLERO
            If bObtenDatos Then
                dtTABLEROCONTROL = New DataTable("TABLEROCONTROL")
                getConfTablero()
                dtNivelesTablero = New DataTable("NIVELES")
                getConfNiveles()
            End If

        End Sub
#Region "Campos o atributos"
        ''' <summary>
        ''' Filled from idview by getConfTablero; stays 0 when no row was loaded.
        ''' </summary>
        Public ReadOnly Property Id As Integer
            Get
                Return _ID
            End Get
        End Property
        ''' <summary>
        ''' Returns the cached configuration table or, when none is cached yet, asks getConfigTable
        ''' to load it; the result is Nothing while ARCHIVOCONFIGURACION is empty.
        ''' </summary>
        Public ReadOnly Property dtCONFIGURACION As DataTable
            Get
                If Me.dtCONFIGURACION_ IsNot Nothing Then Return Me.dtCONFIGURACION_ Else Return getConfigTable()
            End Get
        End Property
        ''' <summary>
        ''' Name of the database table or view holding the configuration rows; getConfigTable
        ''' selects from it and the generated stored procedure reads NUM_ACCOUNT from it.
        ''' </summary>
        Public Property ARCHIVOCONFIGURACION As String
            Get
                Return _ARCHIVOCONFIGURACION
            End Get
            Set(value As String)
                _ARCHIVOCONFIGURACION = value
            End Set
        End Property
        ''' <summary>
        ''' Returns all level rows unfiltered; Nothing unless levels were loaded through the
        ''' two-argument constructor.
        ''' </summary>
        Public ReadOnly Property GetNiveles() As DataTable
            Get
                Return dtNivelesTablero
            End Get
        End Property
        ''' <summary>
        ''' Also forms part of the exported Excel file names.
        ''' </summary>
        Public Property NOMBRE As String
            Get
                Return _NOMBRE
            End Get
            Set(ByVal value As String)
                _NOMBRE = value
            End Set
        End Property
        ''' <summary>
        ''' Reads cveareatrabajo straight from the loaded row rather than from the field; yields 0
        ''' when the row table is missing or empty, or when the value is DBNull.
        ''' </summary>
        ReadOnly Property getAreaTrabajo() As Integer
            Get
                If dtTABLEROCONTROL IsNot Nothing Then
                    If dtTABLEROCONTROL.Rows.Count > 0 AndAlso Not IsDBNull(dtTABLEROCONTROL.Rows(0)("cveareatrabajo")) Then
                        Return CInt(dtTABLEROCONTROL.Rows(0)("cveareatrabajo"))
                    Else : Return 0
                    End If
                End If
            End Get
        End Property
        ''' <summary>
        ''' Setting this does not rebuild the workspace, which was created from the value loaded by
        ''' getConfTablero.
        ''' </summary>
        Public Property CVEAREATRABAJO As Integer
            Get
                Return _CVEAREATRABAJO
            End Get
            Set(value As Integer)
                _CVEAREATRABAJO = value
            End Set
        End Property
        Property MENU As Integer
            Get
                Return _MENU
            End Get
            Set(ByVal value As Integer)
                _MENU = value
            End Set
        End Property
        Property TIPO As String
            Get
                Return _TIPO
            End Get
            Set(ByVal value As String)
                _TIPO = value
            End Set
        End Property
        Public Property ESTATUS As String
            Get
                Return _ESTATUS
            End Get
            Set(ByVal value As String)
                _ESTATUS = value
            End Set
        End Property
        Public Property RUTAXLS As String
            Get
                Return _RUTAXLS
            End Get
            Set(ByVal value As String)
                _RUTAXLS = value
            End Set
        End Property
        Public Property XLSFORMATEADO As String
            Get
                Return _XLSFORMATEADO
            End Get
            Set(ByVal value As String)
                _XLSFORMATEADO = value
            End Set
        End Property

        Public Property CrystalReports As String
            Get
                Return _CrystalReports
            End Get
            Set(value As String)
                _CrystalReports = value
            End Set
        End Property
        Public Property maximoDetalleCaroneERP As Boolean
            Get
                Return _maximoDetalleCaroneERP
            End Get
            Set(ByVal value As Boolean)
                _maximoDetalleCaroneERP = value
            End Set
        End Property
        Public Property idReportCaroneERP As Integer
            Get
                Return _idReportCaroneERP
            End Get
            Set(ByVal value As Integer)
                _idReportCaroneERP = value
            End Set
        End Property
        ''' <summary>
        ''' ObtenSaldos switches on this value: a non-empty name makes balances come from dtDatosSP,
        ''' and an empty one makes them be summed from the presentation table itself.
        ''' </summary>
        Public Property STOREDPROCEDURE As String
            Get
                Return _STOREDPROCEDURE
            End Get
            Set(value As String)
                _STOREDPROCEDURE = value
            End Set
        End Property
        Public Property BLOQUEDETALLE As Integer
            Get
                Return Me._BLOQUEDETALLE
            End Get
            Set(ByVal Value As Integer)
                Me._BLOQUEDETALLE = Value
            End Set
        End Property
        Public Property VISTADETALLE As Integer
            Get
                Return Me._VISTADETALLE
            End Get
            Set(ByVal Value As Integer)
                Me._VISTADETALLE = Value
            End Set
        End Property
        Public Property COLUMNANUMDOC As String
            Get
                Return Me._COLUMNANUMDOC
            End Get
            Set(ByVal Value As String)
                Me._COLUMNANUMDOC = Value
            End Set
        End Property
        ''' <summary>
        ''' Changes only the in-memory value; update_AllowZeros is the member that also writes it to
        ''' the database.
        ''' </summary>
        Public Property ALLOWZEROS As Boolean
            Get
                Return _ALLOWZEROS
            End Get
            Set(value As Boolean)
                _ALLOWZEROS = value
            End Set
        End Property
        ''' <summary>
        ''' Nothing until getConfTablero finds a row.
        ''' </summary>
        Public ReadOnly Property WorkSpace() As CLS_WORKSPACE
            Get
                Return _WorkSpace
            End Get
        End Property
#End Region

        ''' <summary>
        ''' For a positive key, reads the row from ebook.TABLEROCONTROL and copies its columns,
        ''' trimmed, into the fields. Nullable numeric and flag columns are assigned only when not
        ''' DBNull, so otherwise those fields keep their defaults. When no row is found it warns and
        ''' leaves every field untouched, and any exception is shown with the failing method name.
        ''' </summary>
        Public Sub getConfTablero()
            Dim StrSql As String
            Try
                If r_IDTABLERO > 0 Then
                    StrSql = "select * from ebook.TABLEROCONTROL where idview = " & r_IDTABLERO
                    dtTABLEROCONTROL = SqlHelper.ExecuteDatatable(StrSql, [GLOBAL].CONFIG.CONN_STRING_BOOK)
                    If dtTABLEROCONTROL IsNot Nothing AndAlso dtTABLEROCONTROL.Rows.Count > 0 Then
                        _ID = dtTABLEROCONTROL.Rows(0)("idview")
                        _NOMBRE = dtTABLEROCONTROL.Rows(0)("viewname").ToString.Trim
                        _ARCHIVOCONFIGURACION = dtTABLEROCONTROL.Rows(0)("configfile").ToString.Trim
                        _STOREDPROCEDURE = dtTABLEROCONTROL.Rows(0)("spname").ToString.Trim
                        ' A NULL area or menu leaves the field at 0.
                        If Not IsDBNull(dtTABLEROCONTROL.Rows(0)("cveareatrabajo")) Then
                            _CVEAREATRABAJO = dtTABLEROCONTROL.Rows(0)("cveareatrabajo")
                        End If
                        If Not IsDBNull(dtTABLEROCONTROL.Rows(0)("menu")) Then
                            _MENU = dtTABLEROCONTROL.Rows(0)("menu")
                        End If
                        _ESTATUS = dtTABLEROCONTROL.Rows(0)("status").ToString.Trim
                        _TIPO = dtTABLEROCONTROL.Rows(0)("tipo").ToString.Trim
                        _RUTAXLS = dtTABLEROCONTROL.Rows(0)("xlspath").ToString.Trim
                        _XLSFORMATEADO = dtTABLEROCONTROL.Rows(0)("xlsformateado").ToString.Trim
                        If Not IsDBNull(dtTABLEROCONTROL.Rows(0)("allowzeros")) Then
                            _PERMITECEROS = dtTABLEROCONTROL.Rows(0)("allowzeros")
                        End If
                        If Not IsDBNull(dtTABLEROCONTROL.Rows(0)("bloquedetalle")) Then
                            _BLOQUEDETALLE = dtTABLEROCONTROL.Rows(0)("bloquedetalle")
                        End If
                        If Not IsDBNull(dtTABLEROCONTROL.Rows(0)("vistadetalle")) Then
                            _VISTADETALLE = dtTABLEROCONTROL.Rows(0)("vistadetalle")
                        End If
                        _COLUMNANUMDOC = dtTABLEROCONTROL.Rows(0)("COLUMNANUMDOC").ToString.Trim
                        ' Reads the same column that was read into _PERMITECEROS a few lines
                        ' above.
                        If Not IsDBNull(dtTABLEROCONTROL.Rows(0)("ALLOWZEROS")) Then
                            _ALLOWZEROS = dtTABLEROCONTROL.Rows(0)("ALLOWZEROS")
                        End If
                        _DESCRIPCION = dtTABLEROCONTROL.Rows(0)("descripcion").ToString.Trim
                        _CrystalReports = dtTABLEROCONTROL.Rows(0)("crystalreport").ToString.Trim
                        If (Not IsDBNull(dtTABLEROCONTROL.Rows(0)("maximodetallecarone"))) Then
                            _maximoDetalleCaroneERP = dtTABLEROCONTROL.Rows(0)("maximodetallecarone")
                        End If
                        If (Not IsDBNull(dtTABLEROCONTROL.Rows(0)("idreportcarone"))) Then
                            _idReportCaroneERP = dtTABLEROCONTROL.Rows(0)("idreportcarone")
                        End If
                        ' Built last because it needs the area key just read; a NULL area leaves
                        ' the key at 0 and the workspace is still created with it.
                        _WorkSpace = New CLS_WORKSPACE(Me._CVEAREATRABAJO)

                    Else
                        MessageBox.Show("No se encontro una configuracion valida para el Dashboard", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
            End Try

        End Sub
        Public Function Insert() As Integer
            Try


                If Not [GLOBAL].CONFIG Is Nothing AndAlso [GLOBAL].CONFIG.CONN_STRING_BOOK.Trim <> String.Empty Then
                    If _NOMBRE.Trim = String.Empty OrElse _ARCHIVOCONFIGURACION.Trim = String.Empty Then
                        MessageBox.Show("No es posible generar una instancia sin los datos requeridos debe ingresar un nombre para identificar su Dashboard y el archivo que posee sus configiraciones", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    MessageBox.Show("No se especificó el archivo Fuente " & vbNewLine, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error:" & ex.Message)
            End Try
        End Function
        ''' <summary>
        ''' Reads the level rows for this key. An empty result still replaces dtNivelesTablero and
        ''' only produces a warning.
        ''' </summary>
        Private Sub getConfNiveles()
            Dim StrSql As String
            Try
                If r_IDTABLERO > 0 Then
                    StrSql = "select * from ebook.niveltablero where idview = " & r_IDTABLERO
                    dtNivelesTablero = SqlHelper.ExecuteDatatable(StrSql, [GLOBAL].CONFIG.CONN_STRING_BOOK)
                    If dtNivelesTablero Is Nothing OrElse dtNivelesTablero.Rows.Count = 0 Then
                        MessageBox.Show("No se encontro una configuracion valida para el Dashboard", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
            End Try

        End Sub
        ''' <summary>
        ''' Returns a new table with the level schema that holds only E rows, in ORDEN order. If no
        ''' levels were loaded, nothing is assigned to the function name, so the result is Nothing,
        ''' and CreateDashBoardBaseSP treats that as missing input.
        ''' </summary>
        Public Function getTablaNiveles() As DataTable
            Dim dtNiveles As DataTable = Nothing
            Try
                Dim drfilter As DataRow()
                Dim i As Integer

                dtNiveles = New DataTable
                If Me.dtNivelesTablero IsNot Nothing Then
                    dtNiveles = Me.dtNivelesTablero.Clone
                    ' CurrentRows leaves out rows marked deleted; ImportRow copies values into the
                    ' clone without tying the rows to the source table.
                    drfilter = Me.dtNivelesTablero.Select("LEVELTYPE='E'", "ORDEN", DataViewRowState.CurrentRows)
                    For i = 0 To drfilter.Length - 1
                        dtNiveles.ImportRow(drfilter(i))
                    Next
                    getTablaNiveles = dtNiveles
                End If

            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function
        ''' <summary>
        ''' Same filtering as getTablaNiveles but for D rows; callers use only the first returned
        ''' row as the department column.
        ''' </summary>
        Public Function getTablaDeptos() As DataTable
            Dim dtDepto As DataTable = Nothing

            Try
                Dim drfilter As DataRow()
                Dim i As Integer

                dtDepto = New DataTable
                If Me.dtNivelesTablero IsNot Nothing Then
                    dtDepto = Me.dtNivelesTablero.Clone
                    drfilter = Me.dtNivelesTablero.Select("LEVELTYPE='D'", "ORDEN", DataViewRowState.CurrentRows)
                    For i = 0 To drfilter.Length - 1
                        dtDepto.ImportRow(drfilter(i))
                    Next
                    getTablaDeptos = dtDepto
                End If

            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function
        ''' <summary>
        ''' U rows in ORDEN order; their COLHDR values name the numeric columns of the presentation,
        ''' the accumulator and the generated procedure.
        ''' </summary>
        Public Function getTablaDatos() As DataTable

            Dim dtDatos As DataTable = Nothing
            Try
                Dim drfilter As DataRow()
                Dim i As Integer

                dtDatos = New DataTable
                If Me.dtNivelesTablero IsNot Nothing Then
                    dtDatos = Me.dtNivelesTablero.Clone
                    drfilter = Me.dtNivelesTablero.Select("LEVELTYPE='U'", "ORDEN", DataViewRowState.CurrentRows)
                    For i = 0 To drfilter.Length - 1
                        dtDatos.ImportRow(drfilter(i))
                    Next
                    getTablaDatos = dtDatos
                End If

            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function
        ''' <summary>
        ''' H rows in ORDEN order, the computed-column definitions; returns Nothing when no levels
        ''' were loaded.
        ''' </summary>
        Public Function getTablaFormulas() As DataTable

            Dim dtFormulas As DataTable = Nothing
            Try
                Dim drfilter As DataRow()
                Dim i As Integer

                dtFormulas = New DataTable
                If Me.dtNivelesTablero IsNot Nothing Then
                    dtFormulas = Me.dtNivelesTablero.Clone
                    drfilter = Me.dtNivelesTablero.Select("LEVELTYPE='H'", "ORDEN", DataViewRowState.CurrentRows)
                    For i = 0 To drfilter.Length - 1
                        dtFormulas.ImportRow(drfilter(i))
                    Next
                    getTablaFormulas = dtFormulas
                End If

            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End Function
        ''' <summary>
        ''' Lists dashboard names and statuses from ebook.vw_tableroayuda. If the query fails, the
        ''' cache stays Nothing, Nothing is returned and the next call queries again.
        ''' </summary>
        Public Function GetAyudaTableros() As DataTable

            Dim dtAyudaTableros As DataTable = Nothing
            Dim StrSql As String = "select viewname,status from ebook.vw_tableroayuda order by viewname"
            Try
                If Me._dtAyudaTableros Is Nothing Then
                    Me._dtAyudaTableros = SqlHelper.ExecuteDatatable(StrSql, [GLOBAL].CONFIG.CONN_STRING_BOOK)
                End If
                dtAyudaTableros = Me._dtAyudaTableros
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Return dtAyudaTableros
        End Function
        ''' <summary>
        ''' Sends one batch that deletes this key's rows from dashboardfilterfields,
        ''' dashboardfilterdetail and dashboardfields, and then the TABLEROCONTROL row. Returns True
        ''' when the helper reports more than zero affected rows and False on an error. With a key
        ''' of zero or less, or no affected rows, nothing is assigned and the function yields False.
        ''' </summary>
        Public Function deletelogic() As Boolean
            Dim strUpdate As String = String.Empty
            Try

                If r_IDTABLERO > 0 Then
                    strUpdate = ""

                    strUpdate = strUpdate & "delete from ebook.dashboardfilterfields where idview = " & CInt(r_IDTABLERO) & ";"

                    strUpdate = strUpdate & "delete from ebook.dashboardfilterdetail where idview = " & CInt(r_IDTABLERO) & ";"

                    strUpdate = strUpdate & "delete from ebook.dashboardfields where idview = " & CInt(r_IDTABLERO) & ";"

                    strUpdate &= "delete from ebook.tablerocontrol where idview = " & CInt(r_IDTABLERO)


                    Try
                        ' An exception from the batch is reported here and ends the method with
                        ' False, before the outer handler is reached.
                        Dim ir As Integer = SqlHelper.ExecuteNonQuery(strUpdate, [GLOBAL].CONFIG.CONN_STRING_BOOK)
                        If ir > 0 Then
                            Return True
                        End If
                    Catch ex As Exception
                        MessageBox.Show("Error: " & ex.Message, "Dashboard", MessageBoxButtons.OK)
                        Return False
                    End Try

                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Function
        ''' <summary>
        ''' The field takes the new value before the update runs, so it keeps that value even if the
        ''' update fails. IIf turns True into 1 and False into 0 for the column.
        ''' </summary>
        Public Sub update_AllowZeros(value As Boolean)
            Try
                _ALLOWZEROS = value
                SqlHelper.ExecuteScalar("update EBOOK.TABLEROCONTROL SET ALLOWZEROS=" & IIf(value, 1, 0) & " WHERE IDVIEW=" & r_IDTABLERO, [GLOBAL].CONFIG.CONN_STRING_BOOK)
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Queries the configuration table once per instance, and only when a name is set. Rows
        ''' whose DESCRIPTION is DONOTSHOWALL in any letter case are dropped, and the rest come
        ''' ordered by nivel, the order getDatosPresentacion processes them in. Returns Nothing on
        ''' an error or an empty name.
        ''' </summary>
        Public Function getConfigTable() As DataTable
            Try
                If _ARCHIVOCONFIGURACION.Trim <> String.Empty AndAlso Me.dtCONFIGURACION_ Is Nothing Then
                    Dim StrSql = "select *from " & _ARCHIVOCONFIGURACION.Trim & " WHERE (DESCRIPTION IS  NULL OR UPPER(DESCRIPTION) <> 'DONOTSHOWALL') order by nivel"
                    Me.dtCONFIGURACION_ = SqlHelper.ExecuteDatatable(StrSql, [GLOBAL].CONFIG.CONN_STRING_BOOK)
                End If
                getConfigTable = Me.dtCONFIGURACION_
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try


        End Function
        ''' <summary>
        ''' Nothing until the first presentation build creates it.
        ''' </summary>
        Public ReadOnly Property StructAcumulator As DataTable
            Get
                Return _StructAcumulator
            End Get
        End Property
        ''' <summary>
        ''' Runs the build in a fixed order: load configuration, validate levels, fetch procedure
        ''' data, create the presentation schema (first call only), make a fresh accumulator set,
        ''' then fill the rows. The accumulator step must follow the schema step because it copies
        ''' the _StructAcumulator template that step creates. Returns Nothing when validation fails
        ''' or no configuration exists.
        ''' </summary>
        Public Function getDashBoardPresentation() As DataTable
            Dim dtAnalisis As DataTable = Nothing
            getConfigTable()


            If Me.dtCONFIGURACION_ IsNot Nothing Then
                ' When validation fails, no step after it runs and any earlier content of
                ' DtSpPresentacion stays as it was.
                If Not ValidaPresentacionDashBoard() Then Return dtAnalisis
                ObtenDatosStoredProcedure()
                CrearPresentacionBaseDashBoard()
                ObtenCamposUnicos()
                getDatosPresentacion()
                dtAnalisis = DtSpPresentacion

            Else
                MessageBox.Show("Especifique la configuracion que desea utilizar como fuente del tablero", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return dtAnalisis

        End Function
        ''' <summary>
        ''' Same pipeline, but the variable snapshots, balance cache and source table come from the
        ''' caller. GuardaVariable and ObtenSaldos fill the caller's DataSets in place, so a later
        ''' run with the same sets reuses those values instead of fetching them again.
        ''' </summary>
        Public Function getDashBoardPresentation(ByVal Variables As DataSet, SaldosCalculados As DataSet, SourcePrincipal As DataTable) As DataTable
            Dim dtAnalisis As DataTable = Nothing
            Me._dsvariables = Variables
            _DsSaldos = SaldosCalculados
            _sourceprincipal = SourcePrincipal
            getConfigTable()


            If Me.dtCONFIGURACION_ IsNot Nothing Then
                If Not ValidaPresentacionDashBoard() Then Return dtAnalisis
                ObtenDatosStoredProcedure()
                CrearPresentacionBaseDashBoard()
                ObtenCamposUnicos()
                getDatosPresentacion()
                dtAnalisis = DtSpPresentacion
            Else
                MessageBox.Show("Especifique la configuracion que desea utilizar como fuente del tablero", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return dtAnalisis
        End Function
        ''' <summary>
        ''' Requires at least one level row, at least one E row (account levels) and at least one U
        ''' row (value columns). Each failure shows a warning and returns False.
        ''' </summary>
        Private Function ValidaPresentacionDashBoard() As Boolean
            Try
                If Me.dtNivelesTablero IsNot Nothing Then
                    If dtNivelesTablero Is Nothing OrElse dtNivelesTablero.Rows.Count <= 0 Then
                        MessageBox.Show("No hay información a presentar", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False
                    End If

                    If dtNivelesTablero.Select("LEVELTYPE='E'").Length = 0 Then
                        MessageBox.Show("No hay información a presentar", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False

                    End If
                    If dtNivelesTablero.Select("LEVELTYPE='U'").Length = 0 Then
                        MessageBox.Show("No hay columnas que presentar", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False

                    End If
                End If

            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name.Trim & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            Return True
        End Function
        ''' <summary>
        ''' If the workspace book table has a per-user copy named with the user's initials, this
        ''' regenerates a per-user procedure named STOREDPROCEDURE_initials from the current levels
        ''' and runs it. It runs it only when generation returns 0, since generation returns -1 on
        ''' failure. Otherwise it runs the configured procedure name, and dtDatosSP is Nothing if
        ''' that call fails.
        ''' </summary>
        Private Sub ObtenDatosStoredProcedure()
            Try
                ' The checked name is the workspace book's TAB_ENC joined to the current user's
                ' initials with an underscore.
                If ModFunciones.chkifTableExists(_WorkSpace.Book.TAB_ENC & "_" & [GLOBAL].gUsuario.Iniciales) Then
                    If CreateDashBoardBaseSP(getTablaNiveles(), getTablaDeptos(), getTablaDatos(), _WorkSpace.TableName, _ARCHIVOCONFIGURACION, _STOREDPROCEDURE & "_" & [GLOBAL].gUsuario.Iniciales) >= 0 Then
                        dtDatosSP = GetTablefromStoredProcedure(_STOREDPROCEDURE & "_" & [GLOBAL].gUsuario.Iniciales)
                    End If
                Else
                    dtDatosSP = GetTablefromStoredProcedure(_STOREDPROCEDURE.Trim)
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Runs only while DtSpPresentacion is Nothing, so the schema is built once per instance.
        ''' It also supplies empty DataSets for variables, cached balances and the source table when
        ''' the caller gave none. For U levels REAL and PPTO in that order, the table gets NOMBRE,
        ''' CTAS, NDIVAL, MASTERACCOUNT, IDLAYER, REAL, REAL_PCT, PPTO and PPTO_PCT, and the
        ''' accumulator template gets REAL and PPTO.
        ''' </summary>
        Private Sub CrearPresentacionBaseDashBoard()
            Dim drNiveles As DataRow()
            Dim i As Integer
            Dim dcColumn As DataColumn
            Dim j As Integer
            Try
                If DtSpPresentacion Is Nothing Then
                    DtSpPresentacion = New DataTable("PRESENTACION")
                    _StructAcumulator = New DataTable("ACUMULADOR")
                    If Me._dsvariables Is Nothing Then _dsvariables = New DataSet("VARIABLES")
                    If Me._DsSaldos Is Nothing Then _DsSaldos = New DataSet("SALDOSCAL")
                    If _sourceprincipal Is Nothing Then _sourceprincipal = New DataTable("SOURCEPRINCIPAL")
                    With Me.DtSpPresentacion
                        .Columns.Add("NOMBRE", GetType(String)) 'Agregamos una columna con el nombre de la cuenta
                        .Columns.Add("CTAS", GetType(String)) 'Agregamos una columna con el codigo de la cuenta
                        .Columns.Add("NDIVAL", GetType(String)) 'Agregamos una columna con el departamento de la cuenta
                        .Columns.Add("MASTERACCOUNT", GetType(String)) 'Agregamos una columna donde se almacenara el codigo de la cuenta maestra en caso de existir
                        .Columns.Add("IDLAYER", GetType(String)) 'Agregamos una columna donde al Acumulador indique que es una referencia 
                    End With
                    ' Value columns are added in ORDEN order, so the presentation's column order
                    ' follows ORDEN.
                    drNiveles = Me.dtNivelesTablero.Select("LEVELTYPE='U'", "ORDEN")
                    If drNiveles.Length > 0 Then
                        For j = 0 To drNiveles.Length - 1
                            DtSpPresentacion.Columns.Add(New DataColumn(drNiveles(j)("COLHDR").ToString.Trim, GetType(Double)))
                            DtSpPresentacion.Columns.Add(New DataColumn(drNiveles(j)("COLHDR").ToString.Trim & "_PCT", GetType(Double)))
                            _StructAcumulator.Columns.Add(New DataColumn(drNiveles(j)("COLHDR").ToString.Trim, GetType(Double)))
                        Next
                    End If

                    'Inicalizando las columnas adicionales 
                    drNiveles = Me.dtNivelesTablero.Select("LEVELTYPE='H'", "ORDEN")
                    If drNiveles.Length > 0 Then
                        For i = 0 To drNiveles.Length - 1
                            ' H rows become DataTable expression columns computed from the other
                            ' columns of the same row. Rows lacking a header or an expression are
                            ' skipped, and an expression the engine rejects is reported while the
                            ' remaining columns are still added. These columns exist only in the
                            ' presentation, not in the accumulator template, so they never carry
                            ' balances.
                            If drNiveles(i)("COLHDR").ToString.Trim <> String.Empty AndAlso drNiveles(i)("EXPRESION").ToString.Trim <> String.Empty Then
                                dcColumn = New DataColumn
                                dcColumn.DataType = Type.GetType("System.Double")
                                dcColumn.DefaultValue = 0
                                dcColumn.Caption = drNiveles(i)("COLHDR").ToString.Trim
                                dcColumn.ColumnName = drNiveles(i)("COLHDR").ToString.Trim
                                dcColumn.Expression = drNiveles(i)("EXPRESION").ToString.Trim
                                Try
                                    DtSpPresentacion.Columns.Add(dcColumn)
                                Catch ex As Exception
                                    MessageBox.Show("Error al intentar generar el acumulador debido a la columa: " & drNiveles(i)("COLHDR").ToString.Trim & " la cual no es valida ", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End Try
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name.Trim & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Rebuilds the rows from scratch, reading every configuration row in nivel order and
        ''' dispatching on DIGITCONFIG. The accumulator in _DsAcumuladores.Tables(0) carries values
        ''' between rows until a TOTAL, SUBTOTAL or ACUMULA row clears it. The rows reached must
        ''' have DESCRIPTION, NUM_ACCOUNT, NUM_DEPTO, DIVISOR, DIVISOR_DEPTO and VARIABLE columns;
        ''' MOSTRAR and MASTERACCOUNT are checked before use. An exception stops the loop and keeps
        ''' the rows added so far.
        ''' </summary>
        Private Sub getDatosPresentacion()
            Dim rowNewData As DataRow
            Dim nTabla As Integer
            Dim tbSaldos As DataTable
            Try
                ' Clear removes rows but keeps all columns, computed ones included, so the
                ' row-count test below always passes and only the configuration check matters.
                DtSpPresentacion.Clear()
                If DtSpPresentacion.Rows.Count = 0 AndAlso dtCONFIGURACION_ IsNot Nothing Then
                    For Each dtConfigRow As DataRow In dtCONFIGURACION_.Rows
                        ' Example with rows + 4000 (balance 100), - 5000 (balance 30) and a TOTAL
                        ' with an empty account. The + row seeds the empty accumulator with 100
                        ' and the - row leaves 70. TOTAL adds nothing, because an empty account
                        ' yields an empty table, then shows 70 and clears the accumulator.
                        Select Case UCase(dtConfigRow("DIGITCONFIG").ToString.Trim)
                            Case "TITULO"
                                nTabla = 1
                                ' TITULO rows are shown unless a MOSTRAR column exists and holds
                                ' False; they carry only a name, and their value columns stay
                                ' empty.
                                If Not dtCONFIGURACION_.Columns.Contains("MOSTRAR") OrElse IsDBNull(dtConfigRow("MOSTRAR")) OrElse dtConfigRow("MOSTRAR") = True Then
                                    rowNewData = DtSpPresentacion.NewRow
                                    rowNewData("NOMBRE") = IIf(dtConfigRow("DESCRIPTION").ToString.Trim <> String.Empty, dtConfigRow("DESCRIPTION").ToString.Trim, dtConfigRow("NUM_ACCOUNT").ToString.Trim)
                                    rowNewData("CTAS") = String.Empty
                                    rowNewData("NDIVAL") = String.Empty
                                    If dtCONFIGURACION_.Columns.Contains("MASTERACCOUNT") Then
                                        rowNewData("MASTERACCOUNT") = dtConfigRow("MASTERACCOUNT").ToString.Trim
                                    End If
                                    ' MASTERACCOUNT is DBNull when the configuration lacks that
                                    ' column, and ToString then gives an empty string, so IDLAYER
                                    ' is left unset.
                                    If rowNewData("MASTERACCOUNT").ToString.Trim <> String.Empty Then
                                        rowNewData("IDLAYER") = "ACTIVO"
                                    End If
                                    If Not IsDBNull(dtConfigRow("VARIABLE")) Then
                                        ' Stores a snapshot of the current accumulator, not of an
                                        ' account balance; GuardaVariable ignores it while the
                                        ' accumulator has no row.
                                        GuardaVariable(_DsAcumuladores.Tables(nTabla - 1), dtConfigRow("VARIABLE").ToString.Trim)
                                    End If
                                    DtSpPresentacion.Rows.Add(rowNewData)
                                End If
                            Case "+"
                                nTabla = 1
                                tbSaldos = ObtenSaldos(dtConfigRow("NUM_ACCOUNT").ToString.Trim, dtConfigRow("NUM_DEPTO").ToString.Trim)
                                ' The divisor balances feed only the _PCT columns of the displayed
                                ' row; an empty DIVISOR gives an empty table, so every percentage
                                ' becomes 0.
                                Dim tbDivisor As DataTable = ObtenSaldos(dtConfigRow("DIVISOR").ToString.Trim, dtConfigRow("DIVISOR_DEPTO").ToString.Trim)
                                ' The accumulator is updated whether or not the row is displayed.
                                SumaAcumulador(nTabla, tbSaldos)
                                If Not IsDBNull(dtConfigRow("VARIABLE")) Then
                                    GuardaVariable(tbSaldos, dtConfigRow("VARIABLE").ToString.Trim)
                                End If
                                ' Unlike TITULO and TOTAL, operator rows are hidden by default:
                                ' they show only when a MOSTRAR column exists and holds True.
                                If dtCONFIGURACION_.Columns.Contains("MOSTRAR") AndAlso Not IsDBNull(dtConfigRow("MOSTRAR")) AndAlso dtConfigRow("MOSTRAR") = True Then
                                    rowNewData = DtSpPresentacion.NewRow
                                    rowNewData("NOMBRE") = IIf(dtConfigRow("DESCRIPTION").ToString.Trim <> String.Empty, dtConfigRow("DESCRIPTION").ToString.Trim, dtConfigRow("NUM_ACCOUNT").ToString.Trim)
                                    rowNewData("CTAS") = dtConfigRow("NUM_ACCOUNT").ToString.Trim
                                    rowNewData("NDIVAL") = dtConfigRow("NUM_DEPTO").ToString.Trim
                                    If dtCONFIGURACION_.Columns.Contains("MASTERACCOUNT") Then
                                        rowNewData("MASTERACCOUNT") = dtConfigRow("MASTERACCOUNT").ToString.Trim
                                    End If
                                    If rowNewData("MASTERACCOUNT").ToString.Trim <> String.Empty Then
                                        rowNewData("IDLAYER") = "ACTIVO"
                                    End If
                                    GetSaldos(rowNewData, tbSaldos, tbDivisor)
                                    DtSpPresentacion.Rows.Add(rowNewData)
                                End If
                            Case "-"
                                nTabla = 1
                                tbSaldos = ObtenSaldos(dtConfigRow("NUM_ACCOUNT").ToString.Trim, dtConfigRow("NUM_DEPTO").ToString.Trim)
                                Dim tbDivisor As DataTable = ObtenSaldos(dtConfigRow("DIVISOR").ToString.Trim, dtConfigRow("DIVISOR_DEPTO").ToString.Trim)
                                RestaAcumulador(nTabla, tbSaldos)
                                If Not IsDBNull(dtConfigRow("VARIABLE")) Then
                                    GuardaVariable(tbSaldos, dtConfigRow("VARIABLE").ToString.Trim)
                                End If
                                If dtCONFIGURACION_.Columns.Contains("MOSTRAR") AndAlso Not IsDBNull(dtConfigRow("MOSTRAR")) AndAlso dtConfigRow("MOSTRAR") = True Then
                                    rowNewData = DtSpPresentacion.NewRow
                                    rowNewData("NOMBRE") = IIf(dtConfigRow("DESCRIPTION").ToString.Trim <> String.Empty, dtConfigRow("DESCRIPTION").ToString.Trim, dtConfigRow("NUM_ACCOUNT").ToString.Trim)
                                    rowNewData("CTAS") = dtConfigRow("NUM_ACCOUNT").ToString.Trim
                                    rowNewData("NDIVAL") = dtConfigRow("NUM_DEPTO").ToString.Trim
                                    If dtCONFIGURACION_.Columns.Contains("MASTERACCOUNT") Then
                                        rowNewData("MASTERACCOUNT") = dtConfigRow("MASTERACCOUNT").ToString.Trim
                                    End If
                                    If rowNewData("MASTERACCOUNT").ToString.Trim <> String.Empty Then
                                        rowNewData("IDLAYER") = "ACTIVO"
                                    End If
                                    GetSaldos(rowNewData, tbSaldos, tbDivisor)
                                    DtSpPresentacion.Rows.Add(rowNewData)
                                End If
                            Case "*"
                                nTabla = 1
                                tbSaldos = ObtenSaldos(dtConfigRow("NUM_ACCOUNT").ToString.Trim, dtConfigRow("NUM_DEPTO").ToString.Trim)
                                Dim tbDivisor As DataTable = ObtenSaldos(dtConfigRow("DIVISOR").ToString.Trim, dtConfigRow("DIVISOR_DEPTO").ToString.Trim)
                                MultiplicaAcumulador(nTabla, tbSaldos)
                                If Not IsDBNull(dtConfigRow("VARIABLE")) Then
                                    GuardaVariable(tbSaldos, dtConfigRow("VARIABLE").ToString.Trim)
                                End If
                                If dtCONFIGURACION_.Columns.Contains("MOSTRAR") AndAlso Not IsDBNull(dtConfigRow("MOSTRAR")) AndAlso dtConfigRow("MOSTRAR") = True Then
                                    rowNewData = DtSpPresentacion.NewRow
                                    rowNewData("NOMBRE") = IIf(dtConfigRow("DESCRIPTION").ToString.Trim <> String.Empty, dtConfigRow("DESCRIPTION").ToString.Trim, dtConfigRow("NUM_ACCOUNT").ToString.Trim)
                                    rowNewData("CTAS") = dtConfigRow("NUM_ACCOUNT").ToString.Trim
                                    rowNewData("NDIVAL") = dtConfigRow("NUM_DEPTO").ToString.Trim
                                    If dtCONFIGURACION_.Columns.Contains("MASTERACCOUNT") Then
                                        rowNewData("MASTERACCOUNT") = dtConfigRow("MASTERACCOUNT").ToString.Trim
                                    End If
                                    If rowNewData("MASTERACCOUNT").ToString.Trim <> String.Empty Then
                                        rowNewData("IDLAYER") = "ACTIVO"
                                    End If
                                    GetSaldos(rowNewData, tbSaldos, tbDivisor)
                                    DtSpPresentacion.Rows.Add(rowNewData)
                                End If
                            Case "/"
                                nTabla = 1
                                tbSaldos = ObtenSaldos(dtConfigRow("NUM_ACCOUNT").ToString.Trim, dtConfigRow("NUM_DEPTO").ToString.Trim)
                                Dim tbDivisor As DataTable = ObtenSaldos(dtConfigRow("DIVISOR").ToString.Trim, dtConfigRow("DIVISOR_DEPTO").ToString.Trim)
                                DivideAcumulador(nTabla, tbSaldos)
                                If Not IsDBNull(dtConfigRow("VARIABLE")) Then
                                    GuardaVariable(tbSaldos, dtConfigRow("VARIABLE").ToString.Trim)
                                End If
                                If dtCONFIGURACION_.Columns.Contains("MOSTRAR") AndAlso Not IsDBNull(dtConfigRow("MOSTRAR")) AndAlso dtConfigRow("MOSTRAR") = True Then
                                    rowNewData = DtSpPresentacion.NewRow
                                    rowNewData("NOMBRE") = IIf(dtConfigRow("DESCRIPTION").ToString.Trim <> String.Empty, dtConfigRow("DESCRIPTION").ToString.Trim, dtConfigRow("NUM_ACCOUNT").ToString.Trim)
                                    rowNewData("CTAS") = dtConfigRow("NUM_ACCOUNT").ToString.Trim
                                    rowNewData("NDIVAL") = dtConfigRow("NUM_DEPTO").ToString.Trim
                                    If dtCONFIGURACION_.Columns.Contains("MASTERACCOUNT") Then
                                        rowNewData("MASTERACCOUNT") = dtConfigRow("MASTERACCOUNT").ToString.Trim
                                    End If
                                    If rowNewData("MASTERACCOUNT").ToString.Trim <> String.Empty Then
                                        rowNewData("IDLAYER") = "ACTIVO"
                                    End If
                                    GetSaldos(rowNewData, tbSaldos, tbDivisor)
                                    DtSpPresentacion.Rows.Add(rowNewData)
                                End If
                            ' DETALLE expands the account into one row per matching workspace
                            ' record through GeneraDetalle, which also adds each record's balances
                            ' to the accumulator.
                            Case "DETALLE"
                                nTabla = 1
                                Dim tbDivisor As DataTable = ObtenSaldos(dtConfigRow("DIVISOR").ToString.Trim, dtConfigRow("DIVISOR_DEPTO").ToString.Trim)
                                Dim strNombre As String = CStr(IIf(dtConfigRow("DESCRIPTION").ToString.Trim <> String.Empty, dtConfigRow("DESCRIPTION").ToString.Trim, dtConfigRow("NUM_ACCOUNT").ToString.Trim))
                                GeneraDetalle(dtConfigRow("NUM_ACCOUNT").ToString.Trim, strNombre, dtConfigRow("NUM_DEPTO").ToString.Trim, tbDivisor)
                            ' =+ and =- rows are always shown, whatever MOSTRAR says; the
                            ' displayed values are the account's own balances, copied before the
                            ' accumulator changes.
                            Case "=+"
                                nTabla = 1
                                rowNewData = DtSpPresentacion.NewRow
                                rowNewData("NOMBRE") = IIf(dtConfigRow("DESCRIPTION").ToString.Trim <> String.Empty, dtConfigRow("DESCRIPTION").ToString.Trim, dtConfigRow("NUM_ACCOUNT").ToString.Trim)
                                rowNewData("CTAS") = dtConfigRow("NUM_ACCOUNT").ToString.Trim
                                rowNewData("NDIVAL") = dtConfigRow("NUM_DEPTO").ToString.Trim
                                If dtCONFIGURACION_.Columns.Contains("MASTERACCOUNT") Then
                                    rowNewData("MASTERACCOUNT") = dtConfigRow("MASTERACCOUNT").ToString.Trim
                                End If
                                If rowNewData("MASTERACCOUNT").ToString.Trim <> String.Empty Then
                                    rowNewData("IDLAYER") = "ACTIVO"
                                End If
                                tbSaldos = ObtenSaldos(dtConfigRow("NUM_ACCOUNT").ToString.Trim, dtConfigRow("NUM_DEPTO").ToString.Trim)
                                Dim tbDivisor As DataTable = ObtenSaldos(dtConfigRow("DIVISOR").ToString.Trim, dtConfigRow("DIVISOR_DEPTO").ToString.Trim)
                                GetSaldos(rowNewData, tbSaldos, tbDivisor)
                                SumaAcumulador(nTabla, tbSaldos)
                                If Not IsDBNull(dtConfigRow("VARIABLE")) Then
                                    GuardaVariable(tbSaldos, dtConfigRow("VARIABLE").ToString.Trim)
                                End If
                                DtSpPresentacion.Rows.Add(rowNewData)
                            Case "=-"
                                nTabla = 1
                                rowNewData = DtSpPresentacion.NewRow
                                rowNewData("NOMBRE") = IIf(dtConfigRow("DESCRIPTION").ToString.Trim <> String.Empty, dtConfigRow("DESCRIPTION").ToString.Trim, dtConfigRow("NUM_ACCOUNT").ToString.Trim)
                                rowNewData("CTAS") = dtConfigRow("NUM_ACCOUNT").ToString.Trim
                                rowNewData("NDIVAL") = dtConfigRow("NUM_DEPTO").ToString.Trim
                                If dtCONFIGURACION_.Columns.Contains("MASTERACCOUNT") Then
                                    rowNewData("MASTERACCOUNT") = dtConfigRow("MASTERACCOUNT").ToString.Trim
                                End If
                                If rowNewData("MASTERACCOUNT").ToString.Trim <> String.Empty Then
                                    rowNewData("IDLAYER") = "ACTIVO"
                                End If
                                tbSaldos = ObtenSaldos(dtConfigRow("NUM_ACCOUNT").ToString.Trim, dtConfigRow("NUM_DEPTO").ToString.Trim)
                                Dim tbDivisor As DataTable = ObtenSaldos(dtConfigRow("DIVISOR").ToString.Trim, dtConfigRow("DIVISOR_DEPTO").ToString.Trim)
                                GetSaldos(rowNewData, tbSaldos, tbDivisor)
                                RestaAcumulador(nTabla, tbSaldos)
                                If Not IsDBNull(dtConfigRow("VARIABLE")) Then
                                    GuardaVariable(tbSaldos, dtConfigRow("VARIABLE").ToString.Trim)
                                End If
                                DtSpPresentacion.Rows.Add(rowNewData)
                            ' TOTAL first adds the row's own account, if any, to the accumulator.
                            ' It then shows the accumulated values with _PCT against the divisor,
                            ' and clears the accumulator whether or not the row was displayed.
                            Case "TOTAL"
                                nTabla = 1
                                SumaAcumulador(nTabla, ObtenSaldos(dtConfigRow("NUM_ACCOUNT").ToString.Trim, dtConfigRow("NUM_DEPTO").ToString.Trim))
                                Dim tbDivisor As DataTable = ObtenSaldos(dtConfigRow("DIVISOR").ToString.Trim, dtConfigRow("DIVISOR_DEPTO").ToString.Trim)
                                If Not IsDBNull(dtConfigRow("VARIABLE")) Then
                                    GuardaVariable(_DsAcumuladores.Tables(nTabla - 1), dtConfigRow("VARIABLE").ToString.Trim)
                                End If
                                If Not dtCONFIGURACION_.Columns.Contains("MOSTRAR") OrElse IsDBNull(dtConfigRow("MOSTRAR")) OrElse dtConfigRow("MOSTRAR") = True Then
                                    rowNewData = DtSpPresentacion.NewRow
                                    rowNewData("NOMBRE") = IIf(dtConfigRow("DESCRIPTION").ToString.Trim <> String.Empty, dtConfigRow("DESCRIPTION").ToString.Trim, dtConfigRow("NUM_ACCOUNT").ToString.Trim)
                                    rowNewData("CTAS") = dtConfigRow("NUM_ACCOUNT").ToString.Trim
                                    rowNewData("NDIVAL") = dtConfigRow("NUM_DEPTO").ToString.Trim
                                    If dtCONFIGURACION_.Columns.Contains("MASTERACCOUNT") Then
                                        rowNewData("MASTERACCOUNT") = dtConfigRow("MASTERACCOUNT").ToString.Trim
                                    End If
                                    If rowNewData("MASTERACCOUNT").ToString.Trim <> String.Empty Then
                                        rowNewData("IDLAYER") = "ACTIVO"
                                    End If
                                    ' The displayed values come from the accumulator, not from the
                                    ' row's own account.
                                    GetSaldos(rowNewData, _DsAcumuladores.Tables(nTabla - 1), tbDivisor)
                                    DtSpPresentacion.Rows.Add(rowNewData)
                                End If
                                LimpiaAcumulador(nTabla)
                            ' SUBTOTAL is always shown and is followed by a blank separator row;
                            ' the variable it stores holds the accumulator total taken before the
                            ' clear.
                            Case "SUBTOTAL"
                                nTabla = 1
                                rowNewData = DtSpPresentacion.NewRow
                                rowNewData("NOMBRE") = IIf(dtConfigRow("DESCRIPTION").ToString.Trim <> String.Empty, dtConfigRow("DESCRIPTION").ToString.Trim, dtConfigRow("NUM_ACCOUNT").ToString.Trim)
                                rowNewData("CTAS") = dtConfigRow("NUM_ACCOUNT").ToString.Trim
                                rowNewData("NDIVAL") = dtConfigRow("NUM_DEPTO").ToString.Trim
                                If dtCONFIGURACION_.Columns.Contains("MASTERACCOUNT") Then
                                    rowNewData("MASTERACCOUNT") = dtConfigRow("MASTERACCOUNT").ToString.Trim
                                End If
                                If rowNewData("MASTERACCOUNT").ToString.Trim <> String.Empty Then
                                    rowNewData("IDLAYER") = "ACTIVO"
                                End If
                                SumaAcumulador(nTabla, ObtenSaldos(dtConfigRow("NUM_ACCOUNT").ToString.Trim, dtConfigRow("NUM_DEPTO").ToString.Trim))
                                Dim tbDivisor As DataTable = ObtenSaldos(dtConfigRow("DIVISOR").ToString.Trim, dtConfigRow("DIVISOR_DEPTO").ToString.Trim)
                                GetSaldos(rowNewData, _DsAcumuladores.Tables(nTabla - 1), tbDivisor)
                                If Not IsDBNull(dtConfigRow("VARIABLE")) Then
                                    GuardaVariable(_DsAcumuladores.Tables(nTabla - 1), dtConfigRow("VARIABLE").ToString.Trim)
                                End If
                                LimpiaAcumulador(nTabla)
                                DtSpPresentacion.Rows.Add(rowNewData)
                                rowNewData = DtSpPresentacion.NewRow
                                rowNewData("NOMBRE") = String.Empty
                                rowNewData("CTAS") = String.Empty
                                DtSpPresentacion.Rows.Add(rowNewData)
                            ' ACUMULA adds its account, stores the accumulated values as a
                            ' variable and clears the accumulator, without adding any display row.
                            Case "ACUMULA"
                                nTabla = 1
                                SumaAcumulador(nTabla, ObtenSaldos(dtConfigRow("NUM_ACCOUNT").ToString.Trim, dtConfigRow("NUM_DEPTO").ToString.Trim))
                                ' The returned table is discarded; the call still fills the
                                ' balance cache under the divisor's key.
                                ObtenSaldos(dtConfigRow("DIVISOR").ToString.Trim, dtConfigRow("DIVISOR_DEPTO").ToString.Trim)
                                If Not IsDBNull(dtConfigRow("VARIABLE")) Then
                                    GuardaVariable(_DsAcumuladores.Tables(nTabla - 1), dtConfigRow("VARIABLE").ToString.Trim)
                                End If
                                LimpiaAcumulador(nTabla)
                        End Select
                    Next
                    ' The copy is detached from the presentation, so later edits to either table
                    ' do not reach the other.
                    If DtSpPresentacion IsNot Nothing Then
                        _sourceprincipal = DtSpPresentacion.Copy()
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Replaces the accumulator set on every build, so values do not carry over from a previous
        ''' run. The copy keeps the template's name and columns; the ACUMULADORES table created just
        ''' before is dropped by the assignment. Without a template the set stays empty, and the
        ''' arithmetic helpers skip their work.
        ''' </summary>
        Private Sub ObtenCamposUnicos()
            Try
                Me._DsAcumuladores = New DataSet("SALDOSCAL")
                If Me._StructAcumulator IsNot Nothing Then
                    Dim tbTemp As New DataTable("ACUMULADORES")
                    tbTemp = _StructAcumulator.Copy()
                    _DsAcumuladores.Tables.Add(tbTemp)
                End If

            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name.Trim & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' A blank name or an empty source table is ignored. The first save adds an independent
        ''' copy renamed to the variable name, so clearing the accumulator later does not erase the
        ''' snapshot. Later saves clear the stored rows and import the new ones, keeping the first
        ''' schema. DataSet lookup by name returns Nothing when absent and ignores case when only
        ''' one table matches.
        ''' </summary>
        Private Sub GuardaVariable(ByVal tabla As DataTable, ByVal nombre As String)
            Dim tbTemp As DataTable
            Try
                If nombre.Trim <> String.Empty AndAlso tabla IsNot Nothing AndAlso tabla.Rows.Count > 0 Then
                    If _dsvariables.Tables(nombre) Is Nothing Then
                        tbTemp = tabla.Copy()
                        tbTemp.TableName = nombre
                        _dsvariables.Tables.Add(tbTemp)
                    Else
                        _dsvariables.Tables(nombre).Rows.Clear()
                        For Each drRow As DataRow In tabla.Rows
                            _dsvariables.Tables(nombre).ImportRow(drRow)
                        Next
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name.Trim & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Returns a one-row table shaped like the accumulator template with the balances for an
        ''' account and optional department. Sources are tried in order: a variable named like the
        ''' account, the cached key account|depto, then the procedure result or a sum over the
        ''' presentation. An empty account returns the template with no rows, which callers treat as
        ''' nothing to add. Returns Nothing on an error.
        ''' </summary>
        Private Function ObtenSaldos(ByVal cuenta As String, ByVal depto As String) As DataTable
            Dim strWhere As String = String.Empty
            Dim dcColumn As DataColumn
            Dim tbSaldos As DataTable
            Dim drNiveles As DataRow()
            Dim i As Integer
            Dim strTipo As String
            Dim rowSaldo As DataRow
            Dim tbResultado As DataTable = Nothing
            Dim arrCuenta As String()
            Dim drDeptos As DataRow()
            Dim tbCopia As DataTable
            Try
                ' Both values pass through Funciones.sqlEscape first, so the variable-name and
                ' cache-key lookups below use the escaped text.
                cuenta = Funciones.sqlEscape(cuenta)
                depto = Funciones.sqlEscape(depto)
                ' Parts of the account in E-level order: 4000|10 gives 4000 for the first level
                ' and 10 for the second.
                arrCuenta = Split(cuenta, "|")
                tbSaldos = _StructAcumulator.Clone()
                If cuenta <> String.Empty Then
                    ' A variable takes precedence over the cache, so a VARIABLE saved earlier in
                    ' the walk overrides balances for an account with the same text.
                    If _dsvariables.Tables(cuenta) IsNot Nothing AndAlso _dsvariables.Tables(cuenta).Rows.Count > 0 Then
                        tbSaldos.ImportRow(_dsvariables.Tables(cuenta).Rows(0))
                        Return tbSaldos
                    End If
                    If _DsSaldos.Tables(cuenta & "|" & depto) IsNot Nothing AndAlso _DsSaldos.Tables(cuenta & "|" & depto).Rows.Count > 0 Then
                        tbSaldos.ImportRow(_DsSaldos.Tables(cuenta & "|" & depto).Rows(0))
                        Return tbSaldos
                    End If
                    If _STOREDPROCEDURE = String.Empty Then
                        drNiveles = dtNivelesTablero.Select("LEVELTYPE='E'", "ORDEN")
                        ' Summing from the presentation needs at least as many E levels as account
                        ' parts. Otherwise no row is added, and the empty table is still cached
                        ' below.
                        If drNiveles.Length >= arrCuenta.Length Then
                            For i = 0 To arrCuenta.Length - 1
                                dcColumn = DtSpPresentacion.Columns(drNiveles(i)("COLHDR").ToString.Trim)
                                strTipo = dcColumn.DataType.ToString.Trim
                                ' Text and char columns get quoted values, and other types take
                                ' the value as written. With string headers CTA and SUBCTA and
                                ' account 4000|10, the filter becomes CTA = '4000' and SUBCTA =
                                ' '10'.
                                If strTipo = "System.String" Or strTipo = "System.Char" Then
                                    strWhere = strWhere & drNiveles(i)("COLHDR").ToString.Trim & " = '" & arrCuenta(i).Trim & "' and "
                                Else
                                    strWhere = strWhere & drNiveles(i)("COLHDR").ToString.Trim & " = " & arrCuenta(i).Trim & " and "
                                End If
                            Next
                            If depto.Trim <> String.Empty Then
                                drDeptos = dtNivelesTablero.Select("LEVELTYPE='D'")
                                If drDeptos.Length > 0 Then
                                    dcColumn = DtSpPresentacion.Columns(drDeptos(0)("COLHDR").ToString.Trim)
                                    strTipo = dcColumn.DataType.ToString.Trim
                                    If strTipo = "System.String" Or strTipo = "System.Char" Then
                                        strWhere = strWhere & drDeptos(0)("COLHDR").ToString.Trim & " = '" & depto.Trim & "' and "
                                    Else
                                        strWhere = strWhere & drDeptos(0)("COLHDR").ToString.Trim & " = " & depto.Trim & " and "
                                    End If
                                End If
                            End If
                            ' Removes the trailing " and " (five characters) added after the last
                            ' condition.
                            strWhere = Mid(strWhere, 1, strWhere.Length - 5)
                            rowSaldo = tbSaldos.NewRow
                            For Each dcColumn In tbSaldos.Columns
                                Try
                                    ' A column whose Compute fails is left DBNull in the row
                                    ' instead of aborting the whole sum.
                                    rowSaldo(dcColumn.ColumnName.Trim) = DtSpPresentacion.Compute("SUM(" & dcColumn.ColumnName.Trim & ")", strWhere)
                                Catch ex As Exception
                                End Try
                            Next
                            tbSaldos.Rows.Add(rowSaldo)
                        End If
                    Else
                        ' With a procedure, the first dtDatosSP row whose _ACCOUNTCODE equals the
                        ' account supplies every value column, and its _DEPTO must also equal the
                        ' department when one is given. DBNull values become 0. With no match the
                        ' row is still added holding DBNull, so callers get one row either way.
                        rowSaldo = tbSaldos.NewRow
                        If dtDatosSP IsNot Nothing Then
                            drNiveles = dtDatosSP.Select("_ACCOUNTCODE = '" & cuenta & "'" & IIf(depto.Trim <> String.Empty, " AND _DEPTO = '" & depto & "'", String.Empty))
                            If drNiveles.Length > 0 Then
                                For Each dcColumn In dtDatosSP.Columns
                                    If dcColumn.ColumnName.ToUpper.Trim <> "_ACCOUNTCODE" AndAlso dcColumn.ColumnName.ToUpper.Trim <> "_DEPTO" Then
                                        Try
                                            rowSaldo(dcColumn.ColumnName.Trim) = IIf(Not IsDBNull(drNiveles(0)(dcColumn.ColumnName.Trim)), drNiveles(0)(dcColumn.ColumnName.Trim), 0)
                                        Catch ex As Exception
                                        End Try
                                    End If
                                Next
                            End If
                        End If
                        tbSaldos.Rows.Add(rowSaldo)
                    End If
                    ' Only the first result for a key is cached. Every later lookup of that key
                    ' returns it, in this build and in any later build that reuses the same
                    ' balance set.
                    If _DsSaldos.Tables(cuenta & "|" & depto) Is Nothing Then
                        tbCopia = New DataTable
                        tbCopia = tbSaldos.Copy()
                        tbCopia.TableName = cuenta & "|" & depto
                        _DsSaldos.Tables.Add(tbCopia)
                    End If
                End If
                tbResultado = tbSaldos
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Return tbResultado
        End Function
        ''' <summary>
        ''' Adds the source's first row into the accumulator column by column. On the first call
        ''' after a clear it seeds a new row with the source values, DBNull becoming 0. After that,
        ''' a column that cannot be added, such as one holding DBNull, is skipped silently. For
        ''' example, an accumulator of 100 plus a balance of 30 leaves 130.
        ''' </summary>
        Private Sub SumaAcumulador(ByVal nTabla As Integer, ByVal tbSaldos As DataTable)
            Dim dcColumn As DataColumn
            Dim rowNew As DataRow
            Try
                If tbSaldos IsNot Nothing AndAlso tbSaldos.Rows.Count > 0 AndAlso _DsAcumuladores.Tables.Count >= nTabla Then
                    If _DsAcumuladores.Tables(nTabla - 1).Rows.Count > 0 Then
                        For Each dcColumn In _DsAcumuladores.Tables(nTabla - 1).Columns
                            Try
                                _DsAcumuladores.Tables(nTabla - 1).Rows(0)(dcColumn.ColumnName.Trim) += tbSaldos.Rows(0)(dcColumn.ColumnName.Trim)
                            Catch ex As Exception
                            End Try
                        Next
                    Else
                        rowNew = _DsAcumuladores.Tables(nTabla - 1).NewRow
                        For Each dcColumn In _DsAcumuladores.Tables(nTabla - 1).Columns
                            Try
                                rowNew(dcColumn.ColumnName.Trim) = IIf(Not IsDBNull(tbSaldos.Rows(0)(dcColumn.ColumnName.Trim)), tbSaldos.Rows(0)(dcColumn.ColumnName.Trim), 0)
                            Catch ex As Exception
                            End Try
                        Next
                        _DsAcumuladores.Tables(nTabla - 1).Rows.Add(rowNew)
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name.Trim & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Generacion de celda
        ''' </summary>
        ''' <param name="rowNewData"></param>
        ''' <param name="tbSaldos"></param>
        ''' <param name="tbDivisor"></param>
        ''' <remarks></remarks>
        Private Sub GetSaldos(ByVal rowNewData As DataRow, ByVal tbSaldos As DataTable, ByVal tbDivisor As DataTable)
            ' Copies every balance column into the display row, turning DBNull and NaN into 0. It
            ' sets the matching _PCT column to balance divided by divisor when the divisor is a
            ' non-zero number, and to 0 otherwise. The result is a plain ratio: 250 over a divisor
            ' of 1000 gives 0.25. A column that fails in either step gets 0 in both cells.
            Dim dcColumn As DataColumn
            Try
                If tbSaldos IsNot Nothing AndAlso tbSaldos.Rows.Count > 0 AndAlso rowNewData IsNot Nothing Then
                    For Each dcColumn In tbSaldos.Columns
                        Try
                            rowNewData(dcColumn.ColumnName.Trim) = IIf(Not IsDBNull(tbSaldos.Rows(0)(dcColumn.ColumnName.Trim)) AndAlso Not Double.IsNaN(CDbl(tbSaldos.Rows(0)(dcColumn.ColumnName.Trim))), tbSaldos.Rows(0)(dcColumn.ColumnName.Trim), 0)
                            If Not IsDBNull(tbSaldos.Rows(0)(dcColumn.ColumnName.Trim)) AndAlso IsNumeric(tbSaldos.Rows(0)(dcColumn.ColumnName.Trim)) AndAlso tbDivisor IsNot Nothing AndAlso tbDivisor.Rows.Count > 0 AndAlso Not IsDBNull(tbDivisor.Rows(0)(dcColumn.ColumnName.Trim)) AndAlso IsNumeric(tbDivisor.Rows(0)(dcColumn.ColumnName.Trim)) AndAlso CDbl(tbDivisor.Rows(0)(dcColumn.ColumnName.Trim)) <> 0 Then
                                rowNewData(dcColumn.ColumnName.Trim & "_PCT") = tbSaldos.Rows(0)(dcColumn.ColumnName.Trim) / tbDivisor.Rows(0)(dcColumn.ColumnName.Trim)
                            Else
                                rowNewData(dcColumn.ColumnName.Trim & "_PCT") = 0
                            End If
                        Catch ex As Exception
                            rowNewData(dcColumn.ColumnName.Trim) = 0
                            rowNewData(dcColumn.ColumnName.Trim & "_PCT") = 0
                        End Try
                    Next
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name.Trim & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Adds detail rows for an account prefix. If the account has one part per E level and a
        ''' stored variable or cached balance exists, that value is shown as one row and the method
        ''' returns without touching the accumulator. Otherwise it queries the workspace table for
        ''' every record matching the given levels and department. Each record is shown, added to
        ''' the accumulator and cached under its full account. An account with more parts than E
        ''' levels adds nothing.
        ''' </summary>
        Private Sub GeneraDetalle(ByVal cuenta As String, ByVal nombre As String, ByVal depto As String, ByVal tbDivisor As DataTable)
            Dim drNiveles As DataRow()
            Dim rowNewData As DataRow
            Dim strWhere As String = String.Empty
            Dim i As Integer
            Dim strCampos As String
            Dim tbSaldos As DataTable
            Dim arrCuenta As String()
            Dim drDeptos As DataRow()
            Dim dcColumn As DataColumn
            Dim strTipo As String = String.Empty
            strCampos = String.Empty
            Dim strCuenta As String
            Dim j As Integer
            Dim rowDetalle As DataRow
            Dim tbFila As DataTable
            Dim tbCopia As DataTable, tbEstructura As DataTable
            Try
                If cuenta.Trim <> String.Empty Then
                    arrCuenta = Split(cuenta, "|")
                    tbSaldos = _StructAcumulator.Clone()
                    ' Column types come from the workspace table structure, so quoting follows the
                    ' database column types.
                    tbEstructura = _WorkSpace.getTableStruct()
                    drNiveles = dtNivelesTablero.Select("LEVELTYPE='E'", "ORDEN", DataViewRowState.CurrentRows)
                    If drNiveles.Length >= arrCuenta.Length Then
                        ' A leaf account, with as many parts as E levels, can reuse an existing
                        ' variable or cached balance instead of querying.
                        If drNiveles.Length = arrCuenta.Length Then
                            If _dsvariables.Tables(cuenta) IsNot Nothing AndAlso _dsvariables.Tables(cuenta).Rows.Count > 0 Then
                                tbSaldos.ImportRow(_dsvariables.Tables(cuenta).Rows(0))
                                rowNewData = DtSpPresentacion.NewRow
                                rowNewData("NOMBRE") = nombre
                                rowNewData("CTAS") = cuenta
                                rowNewData("NDIVAL") = depto
                                GetSaldos(rowNewData, tbSaldos, tbDivisor)
                                DtSpPresentacion.Rows.Add(rowNewData)
                                Exit Sub
                            End If
                            If _DsSaldos.Tables(cuenta & "|" & depto) IsNot Nothing AndAlso _DsSaldos.Tables(cuenta & "|" & depto).Rows.Count > 0 Then
                                tbSaldos.ImportRow(_DsSaldos.Tables(cuenta & "|" & depto).Rows(0))
                                rowNewData = DtSpPresentacion.NewRow
                                rowNewData("NOMBRE") = nombre
                                rowNewData("CTAS") = cuenta
                                rowNewData("NDIVAL") = depto
                                GetSaldos(rowNewData, tbSaldos, tbDivisor)
                                DtSpPresentacion.Rows.Add(rowNewData)
                                Exit Sub
                            End If
                        End If
                        ' Builds the WHERE clause, joining conditions with and. For account 4000
                        ' and a string column CTA as the first level, it is CTA = '4000'.
                        For i = 0 To arrCuenta.Length - 1
                            dcColumn = tbEstructura.Columns(drNiveles(i)("COLHDR").ToString.Trim)
                            strTipo = dcColumn.DataType.ToString.Trim
                            If strTipo = "System.String" Or strTipo = "System.Char" Then
                                strWhere = strWhere & IIf(strWhere.Trim <> String.Empty, " and " & drNiveles(i)("COLHDR").ToString.Trim & " = '" & arrCuenta(i).Trim & "'", drNiveles(i)("COLHDR").ToString.Trim & " = '" & arrCuenta(i).Trim & "'")
                            Else
                                strWhere = strWhere & IIf(strWhere.Trim <> String.Empty, " and " & drNiveles(i)("COLHDR").ToString.Trim & " = " & arrCuenta(i).Trim, drNiveles(i)("COLHDR").ToString.Trim & " = " & arrCuenta(i).Trim)
                            End If
                        Next
                        If depto.Trim <> String.Empty Then
                            drDeptos = dtNivelesTablero.Select("LEVELTYPE='D'")
                            If drDeptos.Length > 0 Then
                                dcColumn = tbEstructura.Columns(drDeptos(0)("COLHDR").ToString.Trim)
                                strTipo = dcColumn.DataType.ToString.Trim
                                If strTipo = "System.String" Or strTipo = "System.Char" Then
                                    strWhere = strWhere & IIf(strWhere.Trim <> String.Empty, " and " & drDeptos(0)("COLHDR").ToString.Trim & " = '" & depto.Trim & "'", drDeptos(0)("COLHDR").ToString.Trim & " = '" & depto.Trim & "'")
                                Else
                                    strWhere = strWhere & IIf(strWhere.Trim <> String.Empty, " and " & drDeptos(0)("COLHDR").ToString.Trim & " = " & depto.Trim, drDeptos(0)("COLHDR").ToString.Trim & " = " & depto.Trim)
                                End If
                            End If
                        End If
                        ' NOMBRE comes from the last E level: its code joined to its description
                        ' with ' - ' when a description field is configured, otherwise the code
                        ' alone.
                        If drNiveles(drNiveles.Length - 1)("CAMPODESCRIPCION").ToString.Trim <> String.Empty Then
                            strCampos = String.Concat(strCampos, drNiveles(drNiveles.Length - 1)("CAMPOCODIGO").ToString.Trim, " + ' - ' + ", drNiveles(drNiveles.Length - 1)("CAMPODESCRIPCION").ToString.Trim, " AS NOMBRE")
                        Else
                            strCampos = strCampos & drNiveles(drNiveles.Length - 1)("CAMPOCODIGO").ToString.Trim & " AS NOMBRE"
                        End If
                        strCuenta = String.Empty
                        ' CUENTA joins the codes of all E levels with a pipe inside the query,
                        ' e.g. CTA + '|' + SUBCTA giving 4000|10. This is the same format
                        ' ObtenSaldos and the generated procedure use, so the cache entries match
                        ' later lookups.
                        For j = 0 To drNiveles.Length - 1
                            strCuenta = strCuenta & IIf(strCuenta.Trim = String.Empty, drNiveles(j)("CAMPOCODIGO").ToString.Trim, " + '|' + " & drNiveles(j)("CAMPOCODIGO").ToString.Trim)
                        Next
                        If strCuenta.Trim <> String.Empty Then
                            strCampos = strCampos & "," & strCuenta & " AS CUENTA"
                        End If
                        For Each dcColumn In tbSaldos.Columns
                            strCampos = strCampos & IIf(strCampos.Trim <> String.Empty, "," & dcColumn.ColumnName, dcColumn.ColumnName)
                        Next
                        ' Selects NOMBRE, CUENTA and the U-level columns for each matching record;
                        ' each returned record becomes one presentation row.
                        tbSaldos = SqlHelper.ExecuteDatatable("select " & strCampos & " from " & _WorkSpace.TableName & " where " & strWhere, [GLOBAL].CONFIG.CONN_STRING_BOOK)
                        If tbSaldos IsNot Nothing AndAlso tbSaldos.Rows.Count > 0 Then
                            For Each rowDetalle In tbSaldos.Rows
                                ' Importing into a template clone keeps only the value columns and
                                ' drops NOMBRE and CUENTA.
                                tbFila = _StructAcumulator.Clone()
                                tbFila.ImportRow(rowDetalle)
                                rowNewData = DtSpPresentacion.NewRow
                                rowNewData("NOMBRE") = rowDetalle("NOMBRE").ToString.Trim
                                rowNewData("CTAS") = rowDetalle("CUENTA").ToString.Trim
                                rowNewData("NDIVAL") = depto
                                GetSaldos(rowNewData, tbFila, tbDivisor)
                                DtSpPresentacion.Rows.Add(rowNewData)
                                ' Each detail record is added to accumulator 1 in turn, so a
                                ' following TOTAL or SUBTOTAL includes them.
                                SumaAcumulador(1, tbFila)
                                If _DsSaldos.Tables(rowDetalle("CUENTA").ToString.Trim & "|" & depto) Is Nothing Then
                                    tbCopia = tbFila.Copy()
                                    tbCopia.TableName = rowDetalle("CUENTA").ToString.Trim & "|" & depto
                                    _DsSaldos.Tables.Add(tbCopia)
                                End If
                            Next
                        End If
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Subtracts the source's first row from the accumulator column by column. On the first
        ''' call after a clear the new row is the negated source, so subtracting 30 from an empty
        ''' accumulator gives -30. Failing columns are skipped silently.
        ''' </summary>
        Private Sub RestaAcumulador(ByVal nTabla As Integer, ByVal tbSaldos As DataTable)
            Dim dcColumn As DataColumn
            Dim rowNew As DataRow
            Try
                If tbSaldos IsNot Nothing AndAlso tbSaldos.Rows.Count > 0 AndAlso _DsAcumuladores.Tables.Count >= nTabla Then
                    If _DsAcumuladores.Tables(nTabla - 1).Rows.Count > 0 Then
                        For Each dcColumn In _DsAcumuladores.Tables(nTabla - 1).Columns
                            Try
                                _DsAcumuladores.Tables(nTabla - 1).Rows(0)(dcColumn.ColumnName.Trim) -= tbSaldos.Rows(0)(dcColumn.ColumnName.Trim)
                            Catch ex As Exception
                            End Try
                        Next
                    Else
                        rowNew = _DsAcumuladores.Tables(nTabla - 1).NewRow
                        For Each dcColumn In _DsAcumuladores.Tables(nTabla - 1).Columns
                            Try
                                rowNew(dcColumn.ColumnName.Trim) = tbSaldos.Rows(0)(dcColumn.ColumnName.Trim) * -1
                            Catch ex As Exception
                            End Try
                        Next
                        _DsAcumuladores.Tables(nTabla - 1).Rows.Add(rowNew)
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name.Trim & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Multiplies the accumulator by the source column by column, e.g. 100 times 1.5 gives 150.
        ''' When the accumulator has no row, it is seeded with zeros rather than with the source
        ''' values.
        ''' </summary>
        Private Sub MultiplicaAcumulador(ByVal nTabla As Integer, ByVal tbSaldos As DataTable)
            Dim dcColumn As DataColumn
            Dim rowNew As DataRow
            Try
                If tbSaldos IsNot Nothing AndAlso tbSaldos.Rows.Count > 0 AndAlso _DsAcumuladores.Tables.Count >= nTabla Then
                    If _DsAcumuladores.Tables(nTabla - 1).Rows.Count > 0 Then
                        For Each dcColumn In _DsAcumuladores.Tables(nTabla - 1).Columns
                            Try
                                _DsAcumuladores.Tables(nTabla - 1).Rows(0)(dcColumn.ColumnName.Trim) *= tbSaldos.Rows(0)(dcColumn.ColumnName.Trim)
                            Catch ex As Exception
                            End Try
                        Next
                    Else
                        rowNew = _DsAcumuladores.Tables(nTabla - 1).NewRow
                        For Each dcColumn In _DsAcumuladores.Tables(nTabla - 1).Columns
                            Try
                                rowNew(dcColumn.ColumnName.Trim) = 0
                            Catch ex As Exception
                            End Try
                        Next
                        _DsAcumuladores.Tables(nTabla - 1).Rows.Add(rowNew)
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name.Trim & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Divides the accumulator by the source column by column. The values are Doubles, so
        ''' dividing by 0 gives Infinity, and 0 over 0 gives NaN, instead of an exception; GetSaldos
        ''' later shows NaN as 0. An empty accumulator is seeded with zeros.
        ''' </summary>
        Private Sub DivideAcumulador(ByVal nTabla As Integer, ByVal tbSaldos As DataTable)
            Dim dcColumn As DataColumn
            Dim rowNew As DataRow
            Try
                If tbSaldos IsNot Nothing AndAlso tbSaldos.Rows.Count > 0 AndAlso _DsAcumuladores.Tables.Count >= nTabla Then
                    If _DsAcumuladores.Tables(nTabla - 1).Rows.Count > 0 Then
                        For Each dcColumn In _DsAcumuladores.Tables(nTabla - 1).Columns
                            Try
                                _DsAcumuladores.Tables(nTabla - 1).Rows(0)(dcColumn.ColumnName.Trim) /= tbSaldos.Rows(0)(dcColumn.ColumnName.Trim)
                            Catch ex As Exception
                            End Try
                        Next
                    Else
                        rowNew = _DsAcumuladores.Tables(nTabla - 1).NewRow
                        For Each dcColumn In _DsAcumuladores.Tables(nTabla - 1).Columns
                            Try
                                rowNew(dcColumn.ColumnName.Trim) = 0
                            Catch ex As Exception
                            End Try
                        Next
                        _DsAcumuladores.Tables(nTabla - 1).Rows.Add(rowNew)
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name.Trim & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Removes the accumulator's rows but keeps its columns, so the next addition seeds a new
        ''' row from scratch. Does nothing when the set has no table at position nTabla.
        ''' </summary>
        Private Sub LimpiaAcumulador(ByVal nTabla As Integer)
            Try
                If nTabla <= _DsAcumuladores.Tables.Count AndAlso _DsAcumuladores.Tables(nTabla - 1) IsNot Nothing Then
                    _DsAcumuladores.Tables(nTabla - 1).Clear()
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name.Trim & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

#Region "Copy"
        ''' <summary>
        ''' Copies this dashboard into a new TABLEROCONTROL row after the user confirms names in
        ''' frmCopiarTablero. Declining to edit proposes a generated configuration name and copies
        ''' the configuration table under it. Choosing to edit shows the current configuration name
        ''' read-only, so the copy shares that table. A procedure named SP_SHOWDATA_ plus the new id
        ''' is then generated from this instance's levels; without levels loaded by the two-argument
        ''' constructor this fails with a warning.
        ''' </summary>
        Public Sub SaveaCopy()
            Dim strSql As String
            Dim strNewConfig As String = String.Empty
            Dim FrmCopiar As frmCopiarTablero = Nothing
            Dim dtisertRelations As DataTable
            Dim bWillModify As Boolean
            Dim idDashBoard As Integer
            Dim rnd As Integer = Nothing
            Dim i As Integer
            Dim strNewDashBoard As String = String.Empty
            idDashBoard = 0
            bWillModify = False
            Dim Rnd2 As System.Random

            Try
                FrmCopiar = New frmCopiarTablero
                ' Answering Yes means the user will edit, which keeps the current configuration
                ' name.
                If MessageBox.Show("Desea editar la informacion del tablero ?", "Informacion", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    bWillModify = True
                End If
                If bWillModify = False Then
                    ' Builds a random numeric suffix. rnd is an Integer, so each concatenation
                    ' goes through a string and back and leading zeros vanish. Digits 0, 7 and 3
                    ' give 0, then 7, then 73, so the suffix has up to three digits and may be 0.
                    Rnd2 = New Random(Now.Millisecond)
                    For i = 1 To 3
                        rnd = rnd & Rnd2.Next(0, 10)
                    Next
                End If
                ' Mid caps the configuration name at 19 characters and the dashboard name at 49.
                ' The generated configuration name is BASE, the area key and the suffix, e.g.
                ' BASE573 for area 5 and suffix 73.
                FrmCopiar.Ttablerocontrol.Text = IIf(Not bWillModify, Mid("BASE" & _CVEAREATRABAJO & rnd, 1, 19), Mid(_ARCHIVOCONFIGURACION, 1, 19))
                ' The box is read-only exactly when the user chose to edit.
                FrmCopiar.Ttablerocontrol.ReadOnly = bWillModify
                FrmCopiar.Tnombre.Text = Mid(_NOMBRE & "_" & rnd, 1, 49)
                FrmCopiar.ShowDialog()
                If FrmCopiar.SELECCIONOK Then
                    strNewConfig = FrmCopiar.Ttablerocontrol.Text.Trim
                    strNewDashBoard = FrmCopiar.Tnombre.Text.Trim
                    ' The bracketed form is used where the name is an SQL object, and the
                    ' quote-doubled form inside string literals such as the OBJECT_ID argument.
                    Dim strNewConfigObj As String = QuoteObjectName(strNewConfig)
                    Dim strNewConfigLit As String = strNewConfigObj.Replace("'", "''")

                    ' Copies the listed columns of the source row, except that the name,
                    ' configuration file and estatus receive the chosen name, the chosen
                    ' configuration and the literal ESTATUS.
                    strSql = "INSERT into EBOOK.TABLEROCONTROL (cveareatrabajo, ViewName, configFile, menu, estatus, tipo, STOREDPROCEDURE,xlspath,xlsformateado,allowzeros,bloquedetalle,vistadetalle,COLUMNANUMDOC,status,tablewspace) (select cveareatrabajo, '" & strNewDashBoard.Replace("'", "''") & "', '" & strNewConfig.Replace("'", "''") & "', menu,'ESTATUS', tipo, STOREDPROCEDURE,xlspath,xlsformateado,allowzeros,bloquedetalle,vistadetalle,COLUMNANUMDOC,status,tablewspace from EBOOK.TABLEROCONTROL where idview = " & r_IDTABLERO & " );"
                    ' The configuration table is copied with SELECT INTO only when not editing and
                    ' when the new name differs from the current one, ignoring case.
                    strSql = strSql & IIf(Not bWillModify AndAlso strNewConfig.Trim.ToUpper <> _ARCHIVOCONFIGURACION.Trim.ToUpper, "select * into " & strNewConfigObj & " from " & QuoteObjectName(_ARCHIVOCONFIGURACION) & ";", String.Empty)
                    strSql &= vbNewLine
                    strSql &= vbNewLine
                    ' Refreshes statistics on the configuration table when it exists, and raises a
                    ' severity 16 error naming it when it does not.
                    strSql = strSql & "IF OBJECT_ID('" & strNewConfigLit & "') IS NOT NULL UPDATE STATISTICS " & strNewConfigObj & ";IF OBJECT_ID('" & strNewConfigLit & "') IS NULL RAISERROR('No existe la configuracion " & strNewConfig.Replace("'", "''").Replace("%", "%%") & "', 16, 1);"
                    ' The new id is read as the highest idview in the table after the insert.
                    strSql &= "select max(idview) as idview from EBOOK.TABLEROCONTROL"
                    dtisertRelations = SqlHelper.ExecuteDatatable(strSql, [GLOBAL].CONFIG.CONN_STRING_BOOK)
                    ' The new id must be present, non-null and greater than zero before the
                    ' procedure is generated.
                    If dtisertRelations IsNot Nothing AndAlso dtisertRelations.Rows.Count > 0 AndAlso dtisertRelations.Columns.Contains("idview") AndAlso Not IsDBNull(dtisertRelations.Rows(0)("idview")) AndAlso dtisertRelations.Rows(0)("idview") > 0 Then
                        idDashBoard = dtisertRelations.Rows(0)("idview")
                        ' Procedure generation returns 0 on success. Only then is the procedure
                        ' name written to the new row, and exactly one updated row is required
                        ' before the success message.
                        If (CreateDashBoardBaseSP(getTablaNiveles, getTablaDeptos, getTablaDatos, Me._WorkSpace.TableName, QuoteObjectName(strNewConfig), SPBASENAME() & idDashBoard) = 0) Then
                            strSql = "update EBOOK.TABLEROCONTROL  set StoredProcedure = '" & SPBASENAME() & idDashBoard & "' where idview = " & idDashBoard & vbNewLine
                            Dim RecordsAffected As Integer = SqlHelper.ExecuteNonQuery(strSql, [GLOBAL].CONFIG.CONN_STRING_BOOK)
                            If RecordsAffected <> 1 Then
                                MessageBox.Show("No se pudo generar la base del tablero ", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Sub
                            End If
                        Else
                            MessageBox.Show("No se pudo generar la base del tablero ", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                        MessageBox.Show("Se Copiaron correctamente los permisos para ejecutar el nuevo DashBoard")
                    Else
                        MessageBox.Show("No fue posible generar la nueva instancia consulte al administrador", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If



            Catch ex As Exception
                MessageBox.Show("Error :" & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If FrmCopiar IsNot Nothing Then FrmCopiar.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Normalises a possibly dotted name into bracketed parts. Each part has existing brackets
        ''' removed, with ]] turned back into ], and is rewrapped with any ] doubled. ebook.CFG
        ''' gives [ebook].[CFG], an already bracketed [ebook].[CFG] gives the same, and empty parts
        ''' stay empty, so db..t gives [db]..[t].
        ''' </summary>
        Private Shared Function QuoteObjectName(ByVal name As String) As String
            Dim parts As String() = name.Trim.Split("."c)
            For k As Integer = 0 To parts.Length - 1
                Dim part As String = parts(k).Trim
                If part.Length >= 2 AndAlso part.StartsWith("[") AndAlso part.EndsWith("]") Then
                    part = part.Substring(1, part.Length - 2).Replace("]]", "]")
                End If
                If part <> String.Empty Then
                    parts(k) = "[" & part.Replace("]", "]]") & "]"
                Else
                    parts(k) = String.Empty
                End If
            Next
            Return String.Join(".", parts)
        End Function
#End Region

#Region "Metodos Compartidos / Otras clases "
        Public Shared Function GetTablefromStoredProcedure(ByVal StoredProcedure As String) As DataTable
            Dim cn As SqlConnection = Nothing
            Dim cms As SqlCommand = Nothing
            Dim ADP As SqlDataAdapter = Nothing
            Dim dtTable As New DataTable

            Try
                cn = New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)


                cn.Open()

                cms = New SqlCommand
                cms.Connection = cn
                ' CommandTimeout is in seconds, so long procedures get 999 seconds before the
                ' command fails.
                cms.CommandTimeout = 999
                cms.CommandType = CommandType.StoredProcedure
                cms.CommandText = StoredProcedure

                ADP = New SqlDataAdapter(cms)
                ADP.Fill(dtTable)

                Return dtTable
            Catch ex As Exception
                MessageBox.Show("Error : " & ex.Message)
            Finally
                If cn IsNot Nothing Then cn.Close()
                If cms IsNot Nothing Then cms.Dispose()
                If ADP IsNot Nothing Then ADP.Dispose()
                dtTable.Dispose()
                If cn IsNot Nothing Then cn.Dispose()

            End Try
        End Function
        ''' <summary>
        ''' Lists all dashboards from ebook.vw_tablerocontrol2 with an icon joined on the area key,
        ''' a null area matched as 0; returns Nothing on error.
        ''' </summary>
        Public Shared Function getAllTablerosandFolders() As DataTable

            Dim dtAllTableros As DataTable = Nothing
            Dim StrSql As String = "select vw.*, ai.icon from ebook.vw_tablerocontrol2 vw left join ebook.areasiconos ai on ai.icono = isnull(vw.cveareatrabajo,0)"

            Try
                dtAllTableros = SqlHelper.ExecuteDatatable(StrSql, [GLOBAL].CONFIG.CONN_STRING_BOOK)
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            getAllTablerosandFolders = dtAllTableros
        End Function
#End Region
#Region "Create base Store Procedure"
        Public Shared Function CreateDashBoardBaseSP(ByVal dtNiveles As DataTable, ByVal dtDepartamento As DataTable, ByVal dtDatos As DataTable, ByVal WSTable As String, ByVal ConfigTable As String, ByVal SPName As String) As Integer
            Dim strCalculo As String, strCalculoAnt As String
            Dim i As Integer
            Dim drFilter As DataRow()
            Dim strFiltro As String
            Dim strColumnas As String, strSumas As String
            Dim strParams As String = String.Empty
            strColumnas = String.Empty
            strSumas = String.Empty
            Dim strDepto As String = String.Empty
            Dim strBase As String, strBaseAnt As String
            Dim strDeptoAct As String = String.Empty
            strBase = String.Empty
            strBaseAnt = String.Empty
            strFiltro = String.Empty
            strCalculo = String.Empty
            strCalculoAnt = String.Empty
            Dim countSP As Object
            Dim settings As String
            CreateDashBoardBaseSP = -1

            Try
                If Not dtNiveles Is Nothing AndAlso Not dtDepartamento Is Nothing AndAlso Not dtDatos Is Nothing Then

                    ' U rows are used in ORDEN order. For headers REAL and PPTO the pieces become
                    ' [REAL] FLOAT,[PPTO] FLOAT for the temp table, [REAL],[PPTO] for the insert
                    ' list and SUM([REAL]),SUM([PPTO]) for the select.
                    drFilter = dtDatos.Select(String.Empty, "ORDEN", DataViewRowState.CurrentRows)
                    If drFilter.Length > 0 Then

                        For Each drDato As DataRow In drFilter
                            strParams = strParams & IIf(strParams.Trim = String.Empty, "[" & drDato("COLHDR").ToString.Trim & "] FLOAT", ",[" & drDato("COLHDR").ToString.Trim & "] FLOAT")
                            strColumnas = strColumnas & IIf(strColumnas.Trim = String.Empty, "[" & drDato("COLHDR").ToString.Trim & "]", ",[" & drDato("COLHDR").ToString.Trim & "]")
                            strSumas = strSumas & IIf(strSumas.Trim = String.Empty, "SUM([" & drDato("COLHDR").ToString.Trim & "])", ",SUM([" & drDato("COLHDR").ToString.Trim & "])")
                        Next
                    Else
                        MessageBox.Show("No hay información suficiente para generar el objeto de analisis 1")
                        Exit Function
                    End If
                    ' Only the first D row, taken without ordering, becomes the department column
                    ' compared with @Depto.
                    drFilter = dtDepartamento.Select(String.Empty, String.Empty, DataViewRowState.CurrentRows)
                    If drFilter.Length > 0 Then
                        strDepto = strDepto & " AND [" & drFilter(0)("COLHDR").ToString.Trim & "] = @Depto"
                        strDeptoAct = strDeptoAct & " AND [" & drFilter(0)("COLHDR").ToString.Trim & "] = @Depto "
                    End If
                    drFilter = dtNiveles.Select(String.Empty, "ORDEN", DataViewRowState.CurrentRows)
                    If drFilter.Length > 0 Then
                        ' Two insert templates: one always stores an empty _DEPTO, and the other
                        ' stores @Depto, or an empty string when it is NULL.
                        strBase = "INSERT INTO #DATOS (_ACCOUNTCODE, _DEPTO, " & strColumnas & ") SELECT @Cuenta, '', " & strSumas & " FROM " & WSTable & " WHERE "
                        strBaseAnt = "INSERT INTO #DATOS (_ACCOUNTCODE, _DEPTO, " & strColumnas & ") SELECT @Cuenta, ISNULL(@Depto, ''), " & strSumas & " FROM " & WSTable & " WHERE "
                        For i = 0 To drFilter.Length - 1
                            ' The filter grows with each level, so the block for level i tests
                            ' levels 1 through i. With E headers CTA and SUBCTA, the level-2 block
                            ' filters [CTA] = @Nivel1 AND [SUBCTA] = @Nivel2.
                            strFiltro = strFiltro & IIf(i = 0, "[" & drFilter(i)("COLHDR").ToString.Trim & "] = @Nivel" & CStr(i + 1), " AND [" & drFilter(i)("COLHDR").ToString.Trim & "] = @Nivel" & CStr(i + 1))
                            ' With a department column, each level block branches on @Depto: when
                            ' it is NULL no department condition is added, otherwise rows are
                            ' limited to that department.
                            If strDepto <> String.Empty Then
                                strCalculo = strCalculo & "IF @NivelActual = " & CStr(i + 1) & vbNewLine
                                strCalculo &= "BEGIN "
                                strCalculo &= "IF @Depto IS NULL "
                                strCalculo = strCalculo & strBase & strFiltro & vbNewLine
                                strCalculo &= "ELSE "
                                strCalculo = strCalculo & strBase & strFiltro & strDeptoAct & vbNewLine
                                strCalculo &= "END "
                                strCalculo &= vbNewLine
                                strCalculoAnt = strCalculoAnt & "IF @NivelActual = " & CStr(i + 1) & vbNewLine
                                strCalculoAnt &= "BEGIN "
                                strCalculoAnt &= "IF @Depto IS NULL "
                                strCalculoAnt = strCalculoAnt & strBaseAnt & strFiltro & vbNewLine
                                strCalculoAnt &= "ELSE "
                                strCalculoAnt = strCalculoAnt & strBaseAnt & strFiltro & strDepto & vbNewLine
                                strCalculoAnt &= "END "
                                strCalculoAnt &= vbNewLine
                            Else
                                strCalculo = strCalculo & "IF @NivelActual = " & CStr(i + 1) & vbNewLine
                                strCalculo = strCalculo & strBase & strFiltro & vbNewLine
                                strCalculo &= vbNewLine
                                strCalculoAnt = strCalculoAnt & "IF @NivelActual = " & CStr(i + 1) & vbNewLine
                                strCalculoAnt = strCalculoAnt & strBaseAnt & strFiltro & vbNewLine
                                strCalculoAnt &= vbNewLine
                            End If
                        Next
                    Else
                        MessageBox.Show("No hay información suficiente para generar el objeto de analisis - 2 -", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Function
                    End If

                    ' Looks the procedure up by exact name in sysobjects. One match means ALTER,
                    ' so regenerating replaces the procedure in place; otherwise it is CREATEd.
                    countSP = SqlHelper.ExecuteScalar(String.Concat("select count(*) from sysobjects where name = '" & SPName & "'", " and xtype = 'P'"), [GLOBAL].CONFIG.CONN_STRING_BOOK)
                    'Cabecera (Para poder editar y dar seguimiento al SP. cualesquiera cambios que se realizen
                    If (Not countSP Is Nothing AndAlso IsNumeric(countSP) AndAlso countSP = 1) Then
                        ' String.Format fills {0} with the procedure name.
                        settings = String.Format("ALTER PROCEDURE {0}" & vbNewLine, SPName, vbNewLine)
                    Else
                        settings = "CREATE PROCEDURE " & SPName & vbNewLine
                    End If

                    ' A cursor walks the distinct non-empty NUM_ACCOUNT values of the
                    ' configuration table and splits each on pipes into @Nivel1 to @Nivel5,
                    ' counting parts in @NivelActual. It then runs the insert block for that
                    ' count. For 4000|10 that is @Nivel1 = 4000, @Nivel2 = 10 and @NivelActual =
                    ' 2, so the level-2 blocks insert sums tagged 4000|10. An account with more
                    ' than five parts matches no block, and #DATOS is returned at the end.
                    SqlHelper.ExecuteNonQuery("" & _
                                              "-- Procedimiento generado a partir de la configuracion del tablero" & vbNewLine & _
                                              "-- Fecha de generacion: " & Now() & vbNewLine & _
                                              "----------------" & vbNewLine & _
                                              settings & vbNewLine & _
                                              "@Depto VARCHAR(100) = NULL" & vbNewLine & _
                                              "AS" & vbNewLine & _
                                              "SET NOCOUNT ON" & vbNewLine & _
                                              "DECLARE @NivelActual INT, @Posicion INT" & vbNewLine & _
                                              "DECLARE @Cuenta VARCHAR(100), @Resto VARCHAR(400), @Valor VARCHAR(100)" & vbNewLine & _
                                              "DECLARE @Nivel1 VARCHAR(100), @Nivel2 VARCHAR(100), @Nivel3 VARCHAR(100), @Nivel4 VARCHAR(100), @Nivel5 VARCHAR(100)" & vbNewLine & _
                                              "" & vbNewLine & _
                                              "CREATE TABLE #DATOS (_ACCOUNTCODE VARCHAR(100), _DEPTO VARCHAR(100), " & strParams & ")" & vbNewLine & _
                                              "" & vbNewLine & _
                                              "DECLARE CUENTAS CURSOR LOCAL FAST_FORWARD FOR SELECT DISTINCT NUM_ACCOUNT FROM " & ConfigTable & " WHERE ISNULL(NUM_ACCOUNT, '') <> ''" & vbNewLine & _
                                              "OPEN CUENTAS" & vbNewLine & _
                                              "FETCH NEXT FROM CUENTAS INTO @Cuenta" & vbNewLine & _
                                              "WHILE @@FETCH_STATUS = 0" & vbNewLine & _
                                              "BEGIN" & vbNewLine & _
                                              "SELECT @Nivel1 = NULL, @Nivel2 = NULL, @Nivel3 = NULL, @Nivel4 = NULL, @Nivel5 = NULL, @NivelActual = 0" & vbNewLine & _
                                              "SET @Resto = @Cuenta + '|'" & vbNewLine & _
                                              "WHILE CHARINDEX('|', @Resto) > 0" & vbNewLine & _
                                              "BEGIN" & vbNewLine & _
                                              "SET @Posicion = CHARINDEX('|', @Resto)" & vbNewLine & _
                                              "SET @Valor = LTRIM(RTRIM(LEFT(@Resto, @Posicion - 1)))" & vbNewLine & _
                                              "SET @Resto = SUBSTRING(@Resto, @Posicion + 1, 400)" & vbNewLine & _
                                              "SET @NivelActual = @NivelActual + 1" & vbNewLine & _
                                              "IF @NivelActual = 1 SET @Nivel1 = @Valor" & vbNewLine & _
                                              "IF @NivelActual = 2 SET @Nivel2 = @Valor" & vbNewLine & _
                                              "IF @NivelActual = 3 SET @Nivel3 = @Valor" & vbNewLine & _
                                              "IF @NivelActual = 4 SET @Nivel4 = @Valor" & vbNewLine & _
                                              "IF @NivelActual = 5 SET @Nivel5 = @Valor" & vbNewLine & _
                                              "END" & vbNewLine & _
                                              strCalculoAnt & vbNewLine & _
                                              strCalculo & vbNewLine & _
                                              "FETCH NEXT FROM CUENTAS INTO @Cuenta" & vbNewLine & _
                                              "END" & vbNewLine & _
                                              "CLOSE CUENTAS" & vbNewLine & _
                                              "DEALLOCATE CUENTAS" & vbNewLine & _
                                              "" & vbNewLine & _
                                              "SELECT * FROM #DATOS" & vbNewLine & _
                                              "DROP TABLE #DATOS" _
                                              , [GLOBAL].CONFIG.CONN_STRING_BOOK)


                    Return 0
                Else
                    MessageBox.Show("No existe base para generar el tablero", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)


            End Try
        End Function
        ''' <summary>
        ''' Prefix for procedures created for copied dashboards; SaveaCopy appends the new idview.
        ''' </summary>
        Public Shared Function SPBASENAME() As String
            Return "SP_SHOWDATA_"
        End Function
#End Region
#Region "Exportar de Excel"
        ''' <summary>
        ''' Export entry point; starts the recursion with an empty list of exported ids.
        ''' </summary>
        Public Shared Function generateExcelFile(ByVal idTablero As Integer) As Boolean
            Dim arrIds() As Integer = {}
            Return generateExcelFile(idTablero, arrIds)
        End Function
        ''' <summary>
        ''' Builds a fresh, fully loaded dashboard, exports its presentation, then exports every
        ''' other dashboard that uses the same configuration file. arrIds is passed ByRef through
        ''' the recursion, so each id is exported once and cycles end. The result reflects only this
        ''' dashboard's own export; results of the recursive calls are ignored.
        ''' </summary>
        Private Shared Function generateExcelFile(ByVal idTablero As Integer, ByRef arrIds() As Integer) As Boolean
            Dim objTablero As CLS_TABLEROCONTROL
            Dim dtResults As DataTable
            Dim rslt As Boolean = False
            Try
                objTablero = New CLS_TABLEROCONTROL(idTablero, True)
                dtResults = objTablero.getDashBoardPresentation
                If Not dtResults Is Nothing Then
                    Dim drNew As DataRow
                    Dim dtPrompts As DataTable

                    ' Renames NOMBRE to DESCRIPCION and drops the helper columns, so the file
                    ' holds the description, the value and _PCT columns, and any computed columns.
                    If dtResults.Columns.Contains("NOMBRE") Then
                        dtResults.Columns("NOMBRE").ColumnName = "DESCRIPCION"
                    End If

                    If dtResults.Columns.Contains("CTAS") Then
                        dtResults.Columns.Remove(dtResults.Columns("CTAS"))
                    End If
                    If dtResults.Columns.Contains("NDIVAL") Then
                        dtResults.Columns.Remove(dtResults.Columns("NDIVAL"))
                    End If
                    If dtResults.Columns.Contains("MASTERACCOUNT") Then
                        dtResults.Columns.Remove(dtResults.Columns("MASTERACCOUNT"))
                    End If
                    If dtResults.Columns.Contains("IDLAYER") Then
                        dtResults.Columns.Remove(dtResults.Columns("IDLAYER"))
                    End If

                    Dim pathXls As String

                    ' Files go under .temp\ and the user's login inside the current directory, and
                    ' the folder is created when missing; the file name is the id, an underscore
                    ' and NOMBRE.
                    pathXls = Funciones.mod_path_(Environment.CurrentDirectory & "\.temp\" & [GLOBAL].gUsuario.Login & "\")
                    If Not System.IO.Directory.Exists(pathXls) Then
                        System.IO.Directory.CreateDirectory(pathXls)
                    End If
                    ' A return value of 0 or more counts as a successful save.
                    If CLS_Excel.Save2ExcelFile(dtResults, pathXls & objTablero.Id & "_" & objTablero.NOMBRE) >= 0 Then
                        ' Grows the array by one: ReDim with an upper bound equal to the old
                        ' length turns 2 elements into 3, and this id is stored in the new last
                        ' slot.
                        ReDim Preserve arrIds(arrIds.Length)
                        arrIds(arrIds.Length - 1) = idTablero
                        ' When the workspace session has active prompts, a second file is written
                        ' with three text rows above the data. Each text sits in the first column,
                        ' DESCRIPCION, and the file name starts with the first four characters of
                        ' the prompts.
                        If Not objTablero.WorkSpace.objSessWS?.ActualPrompts Is Nothing AndAlso objTablero.WorkSpace.objSessWS.ActualPrompts.Trim <> String.Empty Then
                            dtPrompts = dtResults.Clone
                            drNew = dtPrompts.NewRow
                            drNew(0) = "Escenario :" & objTablero.WorkSpace.objSessWS.AditionalInfo1
                            dtPrompts.Rows.Add(drNew)
                            drNew = dtPrompts.NewRow
                            drNew(0) = "Marcadores :" & objTablero.WorkSpace.objSessWS.AditionalInfo2
                            dtPrompts.Rows.Add(drNew)
                            drNew = dtPrompts.NewRow
                            drNew(0) = "Valores: " & objTablero.WorkSpace.objSessWS.AditionalInfo3
                            dtPrompts.Rows.Add(drNew)

                            For Each row As DataRow In dtResults.Rows
                                dtPrompts.ImportRow(row)
                            Next
                            CLS_Excel.Save2ExcelFile(dtPrompts, pathXls & Mid(objTablero.WorkSpace.objSessWS.ActualPrompts, 1, 4).Trim & "_" & objTablero.Id & "_" & objTablero.NOMBRE)
                        End If


                        ' Finds every dashboard that shares this configuration file; the current
                        ' one is already in arrIds and is skipped.
                        Dim dtconfigtablero = SqlHelper.ExecuteDatatable("SELECT * FROM EBOOK.TABLEROCONTROL WHERE TABLEROCONTROL.CONFIGFILE = '" & objTablero.ARCHIVOCONFIGURACION.Trim.Replace("'", "''") & "'", [GLOBAL].CONFIG.CONN_STRING_BOOK)
                        If Not dtconfigtablero Is Nothing AndAlso dtconfigtablero.Rows.Count > 0 Then
                            Dim drconfig As DataRow
                            Dim i As Integer
                            Dim bexist As Boolean
                            For Each drconfig In dtconfigtablero.Rows
                                bexist = False
                                For i = 0 To arrIds.Length - 1
                                    If arrIds(i) = drconfig("idview") Then
                                        bexist = True
                                    End If
                                Next
                                If Not bexist Then
                                    ' Recursing with the same array records the nested exports
                                    ' too, so sibling dashboards reached again are not exported
                                    ' twice.
                                    generateExcelFile(drconfig("idview"), arrIds)
                                End If
                            Next
                        End If
                        rslt = True
                    Else
                        rslt = False
                    End If
                Else
                    rslt = False
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally

            End Try

            Return rslt
        End Function
#End Region

#Region "Cloud Interface"
        ''' <summary>
        ''' True when no dashboard already has the trimmed name; on an error the message is shown
        ''' and the function yields False.
        ''' </summary>
        Public Shared Function validateDashBoardName(DashBoardName As String) As Boolean
            Try
                If SqlHelper.ExecuteScalar("select count(VIEWNAME) from EBOOK.TABLEROCONTROL where VIEWNAME = '" & DashBoardName.Trim.Replace("'", "''") & "'", [GLOBAL].CONFIG.CONN_STRING_BOOK) = 0 Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function
        ''' <summary>
        ''' True only when no dashboard uses the name as its configuration file and no table or view
        ''' with that TABLE_NAME exists. The dashboard check trims the name, while the two catalogue
        ''' checks use it as given and compare against TABLE_NAME alone, without a schema. Yields
        ''' False on an error.
        ''' </summary>
        Public Shared Function validateDashBoardConfigFileName(DashBoardConfigFileName As String) As Boolean
            Try
                If SqlHelper.ExecuteScalar("select count(*) from EBOOK.TABLEROCONTROL where CONFIGFILE = '" & DashBoardConfigFileName.Trim.Replace("'", "''") & "' OR (SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = N'" & DashBoardConfigFileName.Replace("'", "''") & "') = 1 OR (SELECT COUNT(*) FROM INFORMATION_SCHEMA.VIEWS WHERE TABLE_NAME = N'" & DashBoardConfigFileName.Replace("'", "''") & "') = 1", [GLOBAL].CONFIG.CONN_STRING_BOOK) = 0 Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function
        ''' <summary>
        ''' Returns every dashboard row whose configuration file equals the trimmed name, or Nothing
        ''' on an error.
        ''' </summary>
        Public Shared Function FindbyConfigFile(ConfigFile As String) As DataTable
            Dim dtFind As DataTable = Nothing
            Try
                dtFind = SqlHelper.ExecuteDatatable("select *  from  EBOOK.TABLEROCONTROL where CONFIGFILE = '" & ConfigFile.Trim.Replace("'", "''") & "'", [GLOBAL].CONFIG.CONN_STRING_BOOK)
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.TargetSite.Name & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Return dtFind
        End Function
#End Region
    End Class
End Namespace
