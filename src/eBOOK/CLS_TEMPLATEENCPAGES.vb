' Holds one template header page in memory and moves it to and from a header table whose name is
' read from the database at run time. A page is either built empty or loaded by id through
' getPageEnc and LoadPage. save then sends it to insert when PAGEID is 0 and to update otherwise,
' after chkAtributesNewDoc has accepted TEMPLATEID and PAGENAME. The shared members list pages,
' build page arrays, flag pages as inactive, and resolve the table names and the internal book id,
' all through CONFIG.SystemConnectionString. Each method that reaches the database catches its
' errors and shows them in a MessageBox, so callers get a default such as 0, an empty string or
' Nothing instead of an exception.
Imports LORVAVEX.PROCNASA
Namespace eBook
Public Class CLS_TEMPLATEENCPAGES
    ''' <summary>
    ''' Fixed book name passed to CLS_INTERNALBOOKSTRUCT.checkBookStruct and matched against
    ''' books.bookname in getInternalBookId, so both methods refer to the same book.
    ''' </summary>
    Public Const bookName_ As String = "TemplatePages_Sist"

    ''' <summary>
    ''' Database key of the page. The initial value 0 makes save take the insert path, and any other
    ''' value makes it update the row with this id.
    ''' </summary>
    Private _PAGEID As Int32
    ''' <summary>
    ''' Indicates the control's id assigned in database.
    ''' </summary>
    <System.ComponentModel.Description("Indicates the control's id assigned in database.")> _
    <System.ComponentModel.Category("Datos")> _
    <System.ComponentModel.DesignOnly(False)> _
    <System.ComponentModel.ReadOnly(True)> _
    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property PAGEID() As Int32
        Get
            Return _PAGEID
        End Get
        Set(ByVal value As Int32)
            ' Setting a non-zero id here switches later save calls from insert to update.
            _PAGEID = value
        End Set
    End Property


    ''' <summary>
    ''' Template the page belongs to. chkAtributesNewDoc rejects 0 or negative values, so it must be
    ''' set before save. update leaves this column unchanged, so only insert stores it.
    ''' </summary>
    Private _TEMPLATEID As Int32
    ''' <summary>
    ''' Indicates the number id of the template assigned.
    ''' </summary>
    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("Datos")> _
    <System.ComponentModel.Description("Indicates the number id of the template assigned.")> _
    <System.ComponentModel.ReadOnly(True)> _
    <System.ComponentModel.DesignOnly(False)> _
    Public Property TEMPLATEID() As Int32
        Get
            Return _TEMPLATEID
        End Get
        Set(ByVal value As Int32)
            _TEMPLATEID = value
        End Set
    End Property


    ''' <summary>
    ''' Page name. It must be non-blank for save, and insert and update write only its first 50
    ''' characters.
    ''' </summary>
    Private _PAGENAME As String = String.Empty
    ''' <summary>
    ''' Indica el nombre de la pestaña de encabezado.
    ''' </summary>
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.DefaultValue("Nombre")> _
    <System.ComponentModel.Category("Datos")> _
    <System.ComponentModel.Description("Indica el nombre de la pestaña de encabezado.")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignOnly(False)> _
    <System.ComponentModel.Bindable(False)> _
    Public Property PAGENAME() As String
        Get
            Return _PAGENAME
        End Get
        Set(ByVal value As String)
            ' DefaultValue("Nombre") above only tells designers such as a PropertyGrid what counts
            ' as the default. The field itself starts as an empty string, which chkAtributesNewDoc
            ' rejects.
            _PAGENAME = value
        End Set
    End Property

    ''' <summary>
    ''' Optional long description. insert and update write at most its first 500 characters, so a
    ''' 620-character text is stored as characters 1 to 500. Its DefaultValue("Descripción") is
    ''' designer metadata only, and the field starts empty.
    ''' </summary>
    Private _PAGEDESCRIPTION As String = String.Empty
    ''' <summary>
    ''' Indica la descripción larga de la página de encabezado.
    ''' </summary>
    <System.ComponentModel.DefaultValue("Descripción")> _
    <System.ComponentModel.Category("Datos")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignOnly(False)> _
    <System.ComponentModel.Description("Indica la descripción larga de la página de encabezado.")> _
    Public Property PAGEDESCRIPTION() As String
        Get
            Return _PAGEDESCRIPTION
        End Get
        Set(ByVal value As String)
            _PAGEDESCRIPTION = value
        End Set
    End Property


    ''' <summary>
    ''' Sort key. getAllPages(template_id) and getPageCollection order by pageorder first and
    ''' pagename second, so pages with equal order fall back to name order. ReadOnly(True) only
    ''' locks it in a property grid; code can still set it.
    ''' </summary>
    Private _PAGEORDER As Int32 = 0
    ''' <summary>
    ''' Indica el orden asignado a la página.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignOnly(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Datos")> _
    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.Description("Indica el orden asignado a la página.")> _
    Public Property PAGEORDER() As Int32
        Get
            Return _PAGEORDER
        End Get
        Set(ByVal value As Int32)
            _PAGEORDER = value
        End Set
    End Property

    ''' <summary>
    ''' Constructor
    ''' </summary>

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Constructor con id en bd
    ''' </summary>
    Public Sub New(ByVal pageid As Int32)
        ' The id is stored before loading because LoadPage reads _PAGEID to pick the row. It is
        ' kept even when no row is found, so a later save goes to update.
        _PAGEID = pageid
        ' Fills TEMPLATEID, PAGENAME, PAGEDESCRIPTION and PAGEORDER from the database. If the row
        ' is missing or an error occurs, it only shows a message, and the object is still created
        ' with default values.
        LoadPage()
    End Sub

    ''' <summary>
    ''' Guarda las propiedades del control en la bd. Permite decidir si el control se inserta o actualiza en la bd.
    ''' </summary>
    Public Function save() As Int32
        ' Stays 0 when insert or update stops at a check or catches an error, because both then
        ' end without a Return and yield the Int32 default. The id returned by insert is not
        ' copied into _PAGEID, so calling save again on the same object takes the insert branch
        ' again.
        Dim id As Int32

        Try
            ' Zero marks a page that has not been stored yet. Any other value, including a
            ' negative one, goes to update.
            If _PAGEID = 0 Then 'insert
                id = insert()
            Else
                id = update()
            End If

        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return id

    End Function

    ''' <summary>
    ''' Graba el control en la bd.
    ''' </summary>
    ''' <returns>Retorna el id del control para ser usado posteriormente.</returns>
    Public Function insert() As Int32

        ' The caller's login goes into the by column. It stays empty when gUsuario is Nothing or
        ' has a blank login, and the insert still runs with that empty value passed through
        ' Funciones.sqlEscape.
        Dim userlogin As String = String.Empty
        Dim area_acronimo As String = String.Empty
        Dim tablename As String = String.Empty

        Dim Out As Int32

        Try
            '*** VALIDA LA CADENA DE CONEXION ELEGIDA ****************************************
            If (CONFIG IsNot Nothing) AndAlso (CONFIG.SystemConnectionString.Trim <> String.Empty) Then
                '*** VALIDA ATRIBUTOS DE LA INSERCION ********************************************
                If chkAtributesNewDoc() = True Then

                    Dim dt As DataTable
                    Dim sql As String = "select * from admlogin"

                    ' admlogin is read again on every insert, so a change to it takes effect on
                    ' the next save.
                    dt = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sql, CONFIG.SystemConnectionString)

                    If (dt IsNot Nothing) AndAlso dt.Rows.Count > 0 Then
                        ' Only row 0 is used; any further rows of admlogin are ignored. areaname
                        ' names the header table that receives the row.
                        area_acronimo = dt.Rows(0)("areaname").ToString.Trim
                        tablename = dt.Rows(0)("tablename").ToString.Trim


                        If (gUsuario IsNot Nothing) AndAlso (gUsuario.Login.Trim <> String.Empty) Then
                            userlogin = gUsuario.Login
                        End If

                        ' Both names must be non-blank, even though only area_acronimo appears in
                        ' the statement. Otherwise nothing is written, a message is shown and 0 is
                        ' returned.
                        If (area_acronimo.Trim <> String.Empty) AndAlso (tablename.Trim <> String.Empty) Then

                            '*** MONTA EL COMANDO ****************************************************
                            sql = "insert into"
                            ' Builds an insert whose key comes from the seq_pageid sequence. Text
                            ' values pass through Funciones.sqlEscape, while the integers are
                            ' concatenated directly. Mid(x, 1, 50) yields the whole string when it
                            ' is shorter, so "Portada" stays "Portada".
                            sql = sql & " " & area_acronimo & "(pageid, by, templateid, pagename, pagedescription, pageorder) values(seq_pageid.nextval, " _
                            & Funciones.sqlEscape(userlogin) & ", " & _TEMPLATEID & ", " _
                            & Funciones.sqlEscape(Mid(_PAGENAME, 1, 50)) & ", " _
                            & Funciones.sqlEscape(Mid(_PAGEDESCRIPTION, 1, 500)) & ", " & _PAGEORDER & " )"

                            ' The returning clause reads back the key the sequence produced. The
                            ' begin ... end; wrapper sends the whole statement as one block, and
                            ' Out receives whatever ExecuteScalar gives for that block, converted
                            ' to Int32.
                            sql += " returning PAGEID"
                            sql += " into :PAGEID"

                            sql = "begin " & sql & "; end;"

                            '*** EJECUTA LA BD *******************************************************
                            Out = PROCNASA.DataAccess.SqlHelper.ExecuteScalar(sql, CONFIG.SystemConnectionString)

                            ' A value that cannot be converted to Int32 raises an error that the
                            ' catch below reports, and the function then returns 0.
                            Return Out
                        Else
                            MessageBox.Show("No hay registros en la tabla ADMLOGIN." & vbCrLf & "Por favor contacte al Administrador del sistema.")
                        End If
                    Else
                        MessageBox.Show("No hay registros en la tabla ADMLOGIN." & vbCrLf & "Por favor contacte al Administrador del sistema.")
                    End If
                End If

            Else
                MessageBox.Show("No hay una configuración inicial de base de datos." & vbCrLf & "Por favor llame al Administrador del sistema.")
            End If

        Catch ex As Exception
            ' ex.TargetSite.Name names the method in which the exception was raised, which may be
            ' inside SqlHelper rather than this class.
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Actualiza los datos del control.
    ''' </summary>
    ''' <returns>Retorna el id del objeto.</returns>
    Public Function update() As Int32
        ' Follows the same checks and admlogin lookup as insert. The login also stays empty here
        ' when gUsuario is Nothing or blank.
        Dim userlogin As String = String.Empty
        Dim area_acronimo As String = String.Empty
        Dim tablename As String = String.Empty

        Dim out As Int32

        Try
            '*** VALIDA LA CADENA DE CONEXION ELEGIDA ****************************************
            If (CONFIG IsNot Nothing) AndAlso (CONFIG.SystemConnectionString.Trim <> String.Empty) Then

                '*** VALIDA ATRIBUTOS DE LA ACTUALIZACION ****************************************
                If chkAtributesNewDoc() = True Then

                    Dim dt As DataTable
                    Dim sql As String = "select * from admlogin"

                    dt = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sql, CONFIG.SystemConnectionString)

                    If (dt IsNot Nothing) AndAlso dt.Rows.Count > 0 Then
                        area_acronimo = dt.Rows(0)("areaname").ToString.Trim
                        tablename = dt.Rows(0)("tablename").ToString.Trim

                        '*** VALIDA EL USUARIO CONECTADO ****************************************************
                        If (gUsuario IsNot Nothing) AndAlso (gUsuario.Login.Trim <> String.Empty) Then
                            userlogin = gUsuario.Login
                        End If

                        If (area_acronimo.Trim <> String.Empty) AndAlso (tablename.Trim <> String.Empty) Then

                            '*** MONTA EL COMANDO ****************************************************
                            sql = "select PAGEID into :PAGEID from " & area_acronimo & " where PAGEID = " & _PAGEID & " for update; "
                            ' The select ... for update placed before this update locks the page
                            ' row in the same block before the row is changed. The SET list stamps
                            ' lastupdated and by and rewrites PAGEID, PAGENAME, PAGEDESCRIPTION
                            ' and PAGEORDER, with the same 50 and 500 character limits as insert.
                            ' TEMPLATEID is not touched.
                            sql = sql & "update " & area_acronimo & " set lastupdated = sysdate, by = " & Funciones.sqlEscape(userlogin) & ", PAGEID = " & _PAGEID _
                            & ", PAGENAME = " & Funciones.sqlEscape(Mid(_PAGENAME, 1, 50)) _
                            & ", PAGEDESCRIPTION = " & Funciones.sqlEscape(Mid(_PAGEDESCRIPTION, 1, 500)) _
                            & ", PAGEORDER = " & _PAGEORDER & " where PAGEID = " & Math.Abs(_PAGEID) & " "
                            ' Rows whose active flag is 'N' are left unchanged. 'N' is the same
                            ' flag value that deletelogic sets.
                            sql += "and active <> 'N'"
                            sql = "begin " & sql & "; end;"

                            '*** EJECUTA LA BD *******************************************************
                            out = PROCNASA.DataAccess.SqlHelper.ExecuteScalar(sql, CONFIG.SystemConnectionString)

                            ' Returns whatever ExecuteScalar yields for the block, converted to
                            ' Int32. Every path above that shows a message ends without a Return
                            ' and gives 0.
                            Return out

                        Else
                            MessageBox.Show("No hay registros en la tabla ADMLOGIN." & vbCrLf & "Por favor contacte al Administrador del sistema.")
                        End If
                    Else
                        MessageBox.Show("No hay registros en la tabla ADMLOGIN." & vbCrLf & "Por favor contacte al Administrador del sistema.")
                    End If
                End If

            Else
                MessageBox.Show("No hay una configuración inicial de base de datos." & vbCrLf & "Por favor llame al Administrador del sistema.")
            End If

        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Private Sub LoadPage()
        ' Reads the page row for _PAGEID through getPageEnc and copies its columns straight into
        ' the fields, without going through the property setters.
        Dim dt As DataTable
        Try

            dt = getPageEnc(_PAGEID)

            If (dt IsNot Nothing) AndAlso dt.Rows.Count > 0 Then
                ' TEMPLATEID and PAGEORDER are copied only when they are not DBNull, so a null
                ' column keeps the field's current value (0 for a new object). The text columns
                ' use ToString, which turns DBNull into an empty string instead of throwing. Only
                ' row 0 is read.
                If Not IsDBNull(dt.Rows(0)("TEMPLATEID")) Then _TEMPLATEID = CType(dt.Rows(0)("TEMPLATEID"), Int32)
                _PAGENAME = dt.Rows(0)("PAGENAME").ToString.Trim
                _PAGEDESCRIPTION = dt.Rows(0)("PAGEDESCRIPTION").ToString.Trim
                If Not IsDBNull(dt.Rows(0)("PAGEORDER")) Then _PAGEORDER = dt.Rows(0)("PAGEORDER")
            Else
                ' This message also appears when getPageEnc returned Nothing after reporting its
                ' own error.
                MessageBox.Show("No se encontró información del Objeto." & vbCrLf & "Por favor confirme su configuración de base de datos.")
            End If

        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Verifica que haya suficientes datos para insertar o actualizar
    ''' </summary>
    Private Function chkAtributesNewDoc() As Boolean
        ' Checks run in order, so a page missing both values reports only the template. Each
        ' failing check shows a message and returns False. An exception ends the function without
        ' a Return, which also gives False.
        Try
            ' 0 is the unset default; negative ids are rejected too.
            If _TEMPLATEID <= 0 Then
                MessageBox.Show("No hay una Plantilla (TEMPLATEID) asignada." & vbCrLf & "Imposible crear la Página en la Plantilla.")
                Return False
            ElseIf _PAGENAME.Trim = String.Empty Then
                ' Because the name is trimmed first, a name made only of spaces counts as missing.
                MessageBox.Show("No hay un Nombre de Página (PAGENAME)." & vbCrLf & "Imposible crear la Página en la Plantilla.")
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Permite llamar a un método que valida si el arbol de directorios está bien estructurado
    ''' </summary>
    Public Sub checkBookStruct()
        Dim intern As New CLS_INTERNALBOOKSTRUCT
        ' Here the connection string is compared without Trim, so a string made only of spaces
        ' passes this check, unlike in the other methods.
        Try
            '*** VALIDA LA ESTRUCTURA LOGICA DEL book NECESARIO ***************************
            If (CONFIG IsNot Nothing) AndAlso (CONFIG.SystemConnectionString <> String.Empty) Then
                ' Delegates the structure check to the shared CLS_INTERNALBOOKSTRUCT method, keyed
                ' by bookName_.
                CLS_INTERNALBOOKSTRUCT.checkBookStruct(bookName_)
            Else
                MessageBox.Show("No hay una configuración inicial de base de datos." & vbCrLf & "Por favor llame al Administrador del sistema.", "Cuidado", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Permite llamar a un método que retorna el ID del libro interno de plantillas
    ''' </summary>
    Public Shared Function getInternalBookId() As Int32
        ' Stays 0 when the configuration is missing or the query throws, so callers can treat 0 as
        ' "no book id".
        Dim id As Int32

        Try
            '*** VALIDA LA ESTRUCTURA LOGICA DEL book NECESARIO ***************************
            If (CONFIG IsNot Nothing) AndAlso (CONFIG.SystemConnectionString.Trim <> String.Empty) Then
                ' Looks the book up by the fixed name bookName_. The scalar is converted to Int32,
                ' and a Nothing result converts to 0 in Visual Basic.
                id = PROCNASA.DataAccess.SqlHelper.ExecuteScalar("select bookid from books where bookname = '" & bookName_ & "'", CONFIG.SystemConnectionString)
            Else
                MessageBox.Show("No hay una configuración inicial de base de datos." & vbCrLf & "Por favor llame al Administrador del sistema.", "Cuidado", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return id

    End Function

    ''' <summary>
    ''' Permite la obtencion dinámica del nombre de la tabla de encabezado de la plantilla interna
    ''' </summary>
    Public Shared Function getEncTableName() As String
        ' Returns String.Empty whenever no name is found, including when the configuration is
        ' missing, the query returns no rows, or it throws.
        Dim TableName_ As String = String.Empty
        Dim data_ As DataTable
        Dim sql_ As String

        Try

            '*** VALIDA LA CADENA DE CONEXION ELEGIDA ****************************************
            If (CONFIG IsNot Nothing) AndAlso (CONFIG.SystemConnectionString.Trim <> String.Empty) Then
                '**** INICIALIZA LA CADENA SQL DE CONSULTA ******************************************
                sql_ = Funciones.SQL.SQLGETTABLENAME
                ' The query text comes from Funciones.SQL.SQLGETTABLENAME. The header table is the
                ' areaname column of its first row, the same column that insert, update and
                ' deletelogic read from admlogin.
                data_ = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sql_, CONFIG.SystemConnectionString)

                If (data_ IsNot Nothing) AndAlso (data_.Rows.Count > 0) Then TableName_ = data_.Rows(0)("areaname").ToString.Trim Else TableName_ = String.Empty
            Else
                MessageBox.Show("No hay una configuración inicial de base de datos." & vbCrLf & _
                                "Por favor llame al Administrador del sistema.", "Cuidado", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, _
                             "Error", _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return TableName_

    End Function

    ''' <summary>
    ''' Permite la obtencion dinámica del nombre de la tabla de detalle de la plantilla interna
    ''' </summary>
    Public Shared Function getDetTableName() As String
        ' Starts as Nothing, not String.Empty. A missing configuration or a thrown query returns
        ' Nothing, while a query with no rows returns String.Empty, so callers must test for both.
        Dim TableName_ As String = Nothing
        Dim data_ As DataTable
        Dim sql_ As String

        Try

            '*** VALIDA LA CADENA DE CONEXION ELEGIDA ****************************************
            If (CONFIG IsNot Nothing) AndAlso (CONFIG.SystemConnectionString.Trim <> String.Empty) Then
                '**** INICIALIZA LA CADENA SQL DE CONSULTA ******************************************
                sql_ = Funciones.SQL.SQLGETTABLENAME
                data_ = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sql_, CONFIG.SystemConnectionString)

                ' The detail table name comes from the tablename column of the same first row from
                ' which getEncTableName reads areaname.
                If (data_ IsNot Nothing) AndAlso (data_.Rows.Count > 0) Then TableName_ = data_.Rows(0)("tablename").ToString.Trim Else TableName_ = String.Empty
            Else
                MessageBox.Show("No hay una configuración inicial de base de datos." & vbCrLf & _
                                "Por favor llame al Administrador del sistema.", "Cuidado", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, _
                             "Error", _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return TableName_

    End Function

    ''' <summary>
    ''' Trae todos los items de cualquier plantilla desde la bd.
    ''' </summary>
    Public Shared Function getAllPages() As DataTable
        ' Returns Nothing when the configuration or the table name is missing, or when the query
        ' fails, so callers must check before reading rows.
        Dim dt As DataTable = Nothing

        Dim encTable As String

        Try
            If (CONFIG IsNot Nothing) AndAlso (CONFIG.SystemConnectionString.Trim <> String.Empty) Then
                '*** VALIDA LA TABLA DE ENCABEZADO **************************************************
                encTable = CLS_TEMPLATEENCPAGES.getEncTableName
                ' getEncTableName can return an empty string. This check stops a statement with no
                ' table name from being sent.
                If encTable IsNot Nothing AndAlso encTable.Trim <> String.Empty Then
                    '**** TRAE TODAS LAS PLANTILLAS DE LAS TABLAS DE ENCABEZADO ********************
                    dt = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable("select * from " & encTable & " order by TEMPLATEID", CONFIG.SystemConnectionString)
                Else
                    MessageBox.Show("No fué posible establecer el nombre de la tabla de plantillas." & vbCrLf & _
                                "Por favor llame al Administrador del sistema.")
                End If
            Else
                MessageBox.Show("No hay una configuración inicial de base de datos." & vbCrLf & _
                                "Por favor llame al Administrador del sistema.")
            End If

        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, _
                             "Error", _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Trae los items de una plantilla desde la bd.
    ''' </summary>
    ''' <param name="template_id">Requiere el id de la plantilla en la bd.</param>
    Public Shared Function getAllPages(ByVal template_id As Int32) As DataTable
        ' Same flow as getAllPages(), but filtered on template_id and ordered by pageorder and
        ' then pagename. Nothing is returned on the same failures.
        Dim dt As DataTable = Nothing

        Dim encTable As String

        Try
            If (CONFIG IsNot Nothing) AndAlso (CONFIG.SystemConnectionString.Trim <> String.Empty) Then
                '*** VALIDA LA TABLA DE ENCABEZADO **************************************************
                encTable = CLS_TEMPLATEENCPAGES.getEncTableName
                If encTable IsNot Nothing AndAlso encTable.Trim <> String.Empty Then
                    '**** TRAE TODAS LAS PLANTILLAS DE LAS TABLAS DE ENCABEZADO ********************
                    dt = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable("select * from " & encTable & " where TEMPLATEID = " & template_id & " order by pageorder, pagename", CONFIG.SystemConnectionString)
                Else
                    MessageBox.Show("No fué posible establecer el nombre de la tabla de plantillas." & vbCrLf & _
                                "Por favor llame al Administrador del sistema.")
                End If
            Else
                MessageBox.Show("No hay una configuración inicial de base de datos." & vbCrLf & _
                                "Por favor llame al Administrador del sistema.")
            End If

        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, _
                             "Error", _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Trae más de 1 objeto pages.
    ''' </summary>
    Public Shared Function getPageCollection(ByVal template_id As Int32) As CLS_TEMPLATEENCPAGES()
        ' Starts as an empty array rather than Nothing. A template with no pages, a missing
        ' configuration or an empty table name yields a zero-length array. Only an exception
        ' yields Nothing, because the catch path ends without a Return.
        Dim templatecollection() As CLS_TEMPLATEENCPAGES = New CLS_TEMPLATEENCPAGES() {}
        Dim drw As DataRow

        Dim templatedata As DataTable
        Dim table_name As String
        Dim templateobj() As CLS_TEMPLATEENCPAGES = Nothing

        Try
            If (CONFIG IsNot Nothing) AndAlso (CONFIG.SystemConnectionString.Trim <> String.Empty) Then
                '*** VALIDA EL NOMBRE DEL TEMPLATESET ***************************************************
                table_name = getEncTableName()

                If table_name IsNot Nothing AndAlso table_name.Trim <> String.Empty Then
                    '*** PROCEDE A LISTAR LAS PLANTILLAS *********************************************
                    templatedata = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable("select * from " & table_name & " where TEMPLATEID = " & template_id & " order by pageorder, pagename", CONFIG.SystemConnectionString)

                    If (templatedata IsNot Nothing) AndAlso (templatedata.Rows.Count > 0) Then

                        For Each drw In templatedata.Rows
                            ' Grows the array by one slot per row. ReDim Preserve to the current
                            ' Length adds exactly one element, so with three rows Length goes 0,
                            ' 1, 2, 3 and each new object lands at index Length - 1.
                            ReDim Preserve templatecollection(templatecollection.Length)
                            ' Objects are made with the parameterless constructor, so no per-row
                            ' LoadPage query runs. Their fields come from this row alone.
                            templatecollection(templatecollection.Length - 1) = New CLS_TEMPLATEENCPAGES
                            With templatecollection(templatecollection.Length - 1)
                                .PAGEDESCRIPTION = drw("PAGEDESCRIPTION").ToString.Trim
                                .PAGEID = drw("PAGEID")
                                .PAGENAME = drw("PAGENAME")
                                .PAGEORDER = drw("PAGEORDER")
                                ' TEMPLATEID comes from the argument, which matches the row's
                                ' value because of the WHERE filter.
                                .TEMPLATEID = template_id
                            End With
                        Next

                    End If
                Else
                    MessageBox.Show("No fué posible establecer el nombre de la tabla de plantillas." & vbCrLf & _
                               "Por favor llame al Administrador del sistema.")
                End If
            Else
                MessageBox.Show("No hay una configuración inicial de base de datos." & vbCrLf & _
                                "Por favor llame al Administrador del sistema.")
            End If

            Return templatecollection

        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, _
                            "Error", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function


    ''' <summary>
    ''' Borra un objeto plantilla de la bd.
    ''' </summary>
    Public Shared Function deletelogic(ByVal num_doc As Int32) As Int32
        ' Performs a logical delete: the row is kept and only flagged. out stays 0 on every path
        ' that shows a message, since those end without a Return.
        Dim out As Int32

        Dim userlogin As String = String.Empty
        Dim area_acronimo As String = String.Empty
        Dim tablename As String = String.Empty

        Try
            '*** VALIDA LA CADENA DE CONEXION ELEGIDA ****************************************
            If (CONFIG IsNot Nothing) AndAlso (CONFIG.SystemConnectionString.Trim <> String.Empty) Then

                Dim dt As DataTable
                Dim sql As String = "select * from admlogin"

                dt = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sql, CONFIG.SystemConnectionString)

                If (dt IsNot Nothing) AndAlso dt.Rows.Count > 0 Then
                    area_acronimo = dt.Rows(0)("areaname").ToString.Trim
                    tablename = dt.Rows(0)("tablename").ToString.Trim

                    '*** VALIDA EL USUARIO CONECTADO ****************************************************
                    If (gUsuario IsNot Nothing) AndAlso (gUsuario.Login.Trim <> String.Empty) Then
                        userlogin = gUsuario.Login
                    End If

                    If (area_acronimo.Trim <> String.Empty) AndAlso (tablename.Trim <> String.Empty) Then
                        '*** MONTA EL COMANDO ****************************************************
                        sql = "update " & area_acronimo & " set lastupdated = sysdate, by = " & Funciones.sqlEscape(userlogin) & ", active = 'N' where id_doc = " & num_doc _
                        & " and id_doc in ( select pageid from " & tablename & " where pageid = " & num_doc & " )"
                        ' Sets active = 'N' and stamps lastupdated and by on the header row whose
                        ' id_doc equals num_doc. This happens only when the detail table named by
                        ' tablename holds a row with pageid = num_doc. Without such a detail row,
                        ' nothing is changed.
                        sql = "begin " & sql & "; end;"
                        '*** EJECUTA LA BD *******************************************************
                        out = PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(sql, CONFIG.SystemConnectionString)

                        ' Returns ExecuteNonQuery's result for the block exactly as SqlHelper
                        ' reports it.
                        Return out

                    Else
                        MessageBox.Show("No hay registros en la tabla ADMLOGIN." & vbCrLf & "Por favor contacte al Administrador del sistema.")
                    End If
                Else
                    MessageBox.Show("No hay registros en la tabla ADMLOGIN." & vbCrLf & "Por favor contacte al Administrador del sistema.")
                End If
            Else
                MessageBox.Show("No hay una configuración inicial de base de datos." & vbCrLf & "Por favor llame al Administrador del sistema.")
            End If

        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Trae un objeto desde la bd.
    ''' </summary>
    Public Shared Function getPageEnc(ByVal page_id As Int32) As DataTable
        ' Has no configuration check of its own. When CONFIG is Nothing, reading
        ' CONFIG.SystemConnectionString throws, the catch reports it, and Nothing is returned,
        ' which LoadPage then reports as not found.
        Dim dt As DataTable = Nothing
        Dim TablaPageEnc As String
        Try
            TablaPageEnc = getEncTableName()
            ' Ordered by TEMPLATEID ascending, so if several rows share the PAGEID, LoadPage takes
            ' the one with the lowest TEMPLATEID.
            dt = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable("select * from " & TablaPageEnc & " where PAGEID = " & page_id & " order by TEMPLATEID", CONFIG.SystemConnectionString)
        Catch ex As Exception
            MessageBox.Show("Se presentó un error ejecutando el procedimiento " & ex.TargetSite.Name & ": " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return dt
    End Function


End Class
End Namespace
