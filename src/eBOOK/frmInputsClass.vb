Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports LORVAVEX.PROCNASA.Forms.Generic
Imports LORVAVEX.MINETRA.DATA
Imports System.Diagnostics

Namespace eBook

''' <summary>
''' Builds prompt, book and filter panels inside pnlBooleanos from the report's query, fills empty
''' inputs from session variables and arguments, and runs on its own when every required entry has a
''' value.
''' </summary>
Public Class frmInputReportQuestions
    Inherits FRM_EBook_Grl1

#Region "Declarations"

    Private m_objReport As CLS_Reportes
    Private m_dtFilters As System.Data.DataTable
    ''' <summary>
    ''' Stays False unless ProcessInputData gets through validation and UpdateBooks. Callers read
    ''' SELECCIONOK after the form closes, and closing any other way reports no selection.
    ''' </summary>
    Private m_intSeleccionOK As Boolean = False
    Private m_ctrlFilters As CTRL_PNLFILTROS
    Private m_strReportQuery As String

    Public m_arg1 As String = String.Empty
    Private m_sessionId As String
    Private m_arg2 As String = String.Empty

#End Region

#Region "Properties"

    Public Property objReport() As CLS_Reportes
        Get
            Return m_objReport
        End Get
        Set(value As CLS_Reportes)
            m_objReport = value
        End Set
    End Property
    Public Property dtFilters() As System.Data.DataTable
        Get
            Return m_dtFilters
        End Get
        Set(value As System.Data.DataTable)
            m_dtFilters = value
        End Set
    End Property

    REM modificado 01/12/2017 para soporte del nuevo control de selecci'n de libros
    Public ReadOnly Property SELECCIONOK() As Boolean
        Get
            Return m_intSeleccionOK
        End Get
    End Property

    Public Property CTRL_FILTERS() As CTRL_PNLFILTROS
        Get
            Return Me.m_ctrlFilters
        End Get
        Set(value As CTRL_PNLFILTROS)
            Me.m_ctrlFilters = value
        End Set
    End Property

    Public Property CTRL_PNLBOOKINFO() As CTRL_REPORTBOOKSINFO
    Public Property CTRL_PNLBOOKPROMPTS() As CTRL_PNLBOOKPROMPTS

    Public Property REPORTQUERY() As String
        Get
            Return m_strReportQuery
        End Get
        Set(ByVal value As String)
            m_strReportQuery = value
        End Set
    End Property

    REM modificado 12/02/2018 para soporte de la inicialización de las variables del formulario Input

    Public WriteOnly Property SessionId() As String
        Set(ByVal value As String)
            Me.m_sessionId = value
        End Set
    End Property
    Public Property arg1() As String
        Get
            Return Me.m_arg1
        End Get
        Set(ByVal value As String)
            Me.m_arg1 = value
        End Set
    End Property
    Public Property arg2() As String
        Get
            Return Me.m_arg2
        End Get
        Set(ByVal value As String)
            Me.m_arg2 = value
        End Set
    End Property

#End Region
    REM modificado 02/12/2017 para soporte del nuevo control de selección de libros
    REM modificado 20/09/2018 para soporte del nuevo control de selección de filtros
    REM modificado 12/02/2018 para soporte de la inicialización de las variables del formulario Input
    Dim ArgArraList As System.Collections.ArrayList = New ArrayList(10)

    REM ***************************************************************
    REM CONSTRUCTOR DE LA CLASE
    REM ***************************************************************
    Public Sub New(ByVal objReport As CLS_Reportes, ByVal dtFilters As System.Data.DataTable)

        REM inicializar los objetos del formulario...
        InitializeComponent()

        ' A Nothing report shows a message at load and builds no controls. Nothing or an empty
        ' filter table just means no filter panel.
        Me.objReport = objReport
        Me.dtFilters = dtFilters

    End Sub

    REM modificado 22/09/2015 para retornar el estatus de la selección de los filtros
    REM modificado 12/02/2018 para soporte de la inicialización de las variables del formulario Input
    Private blnInitPageLoad As Boolean = True
    ''' <summary>
    ''' Load can fire more than once, so the flag makes the build run only the first time. It is
    ''' cleared before any work, so a build that fails is not tried again on a later Load.
    ''' </summary>
    Private Sub frmInputReportQuestions_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        REM proceso de carga de la pantalla
        Try
            If (blnInitPageLoad) Then

                ' Cleared up front so an exception further down still leaves the form marked as
                ' built.
                blnInitPageLoad = False

                Me.Cursor = Cursors.WaitCursor

                ' Without a report the form stays open and empty. Only the message is shown.
                If (Me.objReport IsNot Nothing) Then

                    REM obtenter la sentencia SQL...
                    m_strReportQuery = Me.objReport.SentenciaSql

                    ' A query that is empty or only spaces shows a message and closes the form
                    ' before any control is built.
                    If (Not (m_strReportQuery.Trim = String.Empty)) Then

                        REM 26/04/2018
                        REM reemplazar palabras claves del SQL...
                        m_strReportQuery = Replace(m_strReportQuery.Trim, Conft.cteKEYWord_User, Conft.cteENV_Usuario)

                        REM ---------------------------------------------------------------------------
                        REM PROCESO DE GENERACION DE CONTROLES DE LIBROS
                        REM creación del control dinámico para administrar los libros del reporte...
                        REM 22/09/2019
                        REM mostrar el objeto solo cuando sea requerido...
                        If (Me.CTRL_PNLBOOKINFO Is Nothing) Then
                            ' Only built when a caller has not already set CTRL_PNLBOOKINFO. The
                            ' prompts control needs its BOOKS, so this must run before the prompts
                            ' are created.
                            Me.CTRL_PNLBOOKINFO = New CTRL_REPORTBOOKSINFO(Me.objReport.Cadena, Me.pnlBooleanos)
                            Me.CTRL_PNLBOOKINFO.addControl()
                            ' Height 0 keeps the book panel out of CalculateHeight's total.
                            Me.CTRL_PNLBOOKINFO.Height = 0
                        End If
                        REM ---------------------------------------------------------------------------
                        REM PROCESO DE CREACION DE CONTROLES DE PROMPTS
                        REM CREACION DEL CONTROL PARA PROMPTS
                        Me.CTRL_PNLBOOKPROMPTS = New CTRL_PNLBOOKPROMPTS(Me.CTRL_PNLBOOKINFO.BOOKS, Me.pnlBooleanos, Me.objReport.Id, m_strReportQuery)
                        ' Builds the prompts against m_strReportQuery after the user keyword has
                        ' been replaced, not against the raw SentenciaSql.
                        Me.CTRL_PNLBOOKPROMPTS.addControl()
                        ' The handler is attached only after addControl, so nothing raised during
                        ' addControl reaches PromptMustModifyBookQuery.
                        AddHandler Me.CTRL_PNLBOOKPROMPTS.Mi_UpdateBooks, AddressOf PromptMustModifyBookQuery
                        REM ---------------------------------------------------------------------------
                        REM proceso de generación de filtros...
                        If (Me.dtFilters IsNot Nothing) Then

                            REM generar los filtros...
                            If (Me.dtFilters.Rows.Count > 0) Then

                                Me.CTRL_FILTERS = New CTRL_PNLFILTROS(Me.dtFilters, Me.pnlBooleanos)
                                Me.CTRL_FILTERS.addControl()

                            End If   REM If (Me.dtFilters.Rows.Count > 0) Then

                        End If   REM If (Me.dtFilters IsNot Nothing) Then
                        REM ---------------------------------------------------------------------------
                        REM generar controles y generar altura del sistema...
                        REM recalcular la altura del formulario...
                        REM ********************************************************
                        REM 02/04/2019
                        REM modificar la altura del formulario basado en los tamaños de los objetos generados
                        REM para soportar más de un libro (import) en los requerimientos de reportes....
                        REM ********************************************************
                        REM base height
                        REM modified 09/04/2019 & 16/04/2019 increase height to 200
                        CalculateHeight()
                        REM ---------------------------------------------------------------------------
                        REM obtener los argumentos de la sesión y de la línea de comandos...
                        EjecutarForzarSeleccion()
                        REM ---------------------------------------------------------------------------
                        REM asignar los argumentos a los controles dinámicos
                        CreatePromptsControls()
                        REM ---------------------------------------------------------------------------
                        REM si todos los datos fueron completados, procesar automáticamente...
                        If (Me.IsInputComplete()) Then
                            ' Table replacements run before the simulated click, so processing
                            ' sees the books already updated.
                            Me.CTRL_PNLBOOKPROMPTS.ExecuteBookTableReplacements(False)
                            Me.ProcessInputData(Me.Button1, System.EventArgs.Empty)
                        End If

                    Else

                        REM la sentencia del reporte está vacía...
                        MessageBox.Show("The report has no query to execute.", conft.cteApp_DescApp, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.Close()

                    End If   REM If (Not (m_strReportQuery.Trim = String.Empty)) Then

                Else

                    REM mostrar el mensaje de ayuda...
                    MessageBox.Show(Conft.cteMsg_NoReportObjectFound, conft.cteApp_DescApp, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End If   REM If (Me.objReport IsNot Nothing) Then

            End If   REM If (blnInitPageLoad)

        Catch ex As Exception

            REM log del error...
            MessageBox.Show(Conft.cteMsg_ProcessError & ex.TargetSite.Name & Conft.cteMsg_MsgError & ex.Message, conft.cteApp_DescApp, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            ' Runs on every path, including the early Close, so the wait cursor never stays on.
            Me.Cursor = Cursors.Default

        End Try

    End Sub
    REM modificado 16/04/2019
    REM los libros deben modificar susq istema de cargas por la lectura del RDL directamente
    REM ****************************************************************************************************
    REM 16/04/2019
    REM Modificar el porcentaje de altura del objeto libro, debido a que la nueva interface tiene un
    REM control con capacidad de crecimiento y se muestra en Grid.
    REM ****************************************************************************************************
    Private Sub CalculateHeight()

        REM proceso para calcular la altura del formulario
        REM calcular el height del formulario.
        Me.Height = 200

        ' Must run after all dynamic controls exist, because it sums their current heights. For
        ' example, a base of 200 with prompts at 150 and filters at 90 gives a form height of 440.
        If Not (Me.CTRL_PNLBOOKINFO Is Nothing) Then

            Me.Height += Me.CTRL_PNLBOOKINFO.Height

        End If

        If (Me.CTRL_PNLBOOKPROMPTS IsNot Nothing) Then

            REM sumar la altura del objeto de los prompts...
            REM modified 09/04/2019
            REM el objeto de filtros debe determinar su altura de forma dinámica.
            Me.Height += Me.CTRL_PNLBOOKPROMPTS.Height

        End If

        If (Me.CTRL_FILTERS IsNot Nothing) Then

            REM sumar la altura de los filtros...
            Me.Height += Me.CTRL_FILTERS.Height

        End If

    End Sub
    ''' <summary>
    ''' Builds the ordered list of fill values: session variables first, then arg1, then arg2.
    ''' CreatePromptsControls uses that order as is.
    ''' </summary>
    Private Sub EjecutarForzarSeleccion()

        Try

            REM modificado 30/03/2018 para soporte de paso de datos a la llamada del componente
            REM modificado 24/04/2018 para pasar las variables del sistema a la llamada del componente...
            REM detectar si se ejecuta con argumentos...
            REM vamos a chequear si es un numerico y luego pasarlo al objeto de variables de sesion para extraer las 
            REM variables de la sesión y luego pasar estas variables al sistema para forzar la selección.
            REM obtener argumentos en el objeto de variables de sesión
            If (Not (Me.m_sessionId Is Nothing)) Then

                ' The session is read only for a non-blank, numeric id greater than zero. Any
                ' other id skips straight to arg1 and arg2.
                If (Not (m_sessionId.Trim = String.Empty)) Then

                    If (IsNumeric(Me.m_sessionId)) Then

                        If ((CInt(Me.m_sessionId) > 0)) Then

                            REM
                            REM creamos el objeto de session para extraer los valores..
                            REM pasar los argumentos de la función de llamada de la variable de sesión al objeto
                            REM de sesión para que pueda obtener los valores de las variables de sesión...
                            Dim vSessionVars As CLS_SESS_VARS = New CLS_SESS_VARS(Me.m_sessionId)

                            ' A zero id from the session object means no variables are read.
                            If Not (vSessionVars.getSessionId = 0) Then

                                ' The loop reads cmd1 to cmd10, one name per slot of the list's
                                ' capacity of 10. The bound is taken once, before the first Add.
                                Dim hasVar As Boolean = False
                                Dim varValue As String = String.Empty
                                REM obtener el listado de variables de sesión...
                                For i As Integer = 0 To ArgArraList.Capacity - 1
                                    varValue = vSessionVars.getVar("cmd" & Format(i + 1, "0"), hasVar)
                                    ' Empty values are dropped, so later ones move up. For
                                    ' example, cmd1="A", cmd2="", cmd3="C" gives the list A, C.
                                    If (varValue.Length > 0) Then
                                        ArgArraList.Add(varValue)

                                    End If
                                Next

                            End If

                        End If

                    End If

                End If

            End If

            REM incorporar el objeto de CLS_SESSION para que este objeto devuelva la información
            REM de la sesión en lugar de las variables line command.
            If (arg1.Trim() <> String.Empty) Then
                ' Values are trimmed. A blank argument adds nothing, so arg2 can land in the slot
                ' arg1 would have taken.
                ArgArraList.Add(arg1.Trim())
            End If

            If (arg2.Trim() <> String.Empty) Then
                ArgArraList.Add(arg2.Trim())
            End If
        Catch ex As Exception
            REM log del error...
            MessageBox.Show(Conft.cteMsg_ProcessError & ex.TargetSite.Name & Conft.cteMsg_MsgError & ex.Message, conft.cteApp_DescApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    REM 02/04/2019
    REM Modificar la lógica de generación de los controles de prompts, debido a que estamos
    REM colocando un borde estático y los controles de prompts aparecen fuera del borde..
    REM mejorar el layout de esta pantalla para adaptarlo mejor..
    REM en lugar de crear el borde estático se debe crear un contenedro continuo...
    REM en lugar de generar el borde se debería usar la propiedad autosize de los controles dinámicos..

    REM modificado 08/04/2019 y 09/04/2019
    REM passing arguments to the FORCESELECTION PROCESS
    Private Sub CreatePromptsControls()

        ' One counter runs across prompts and then filters. Values not used by prompts carry on
        ' into the filters.
        Dim ArgCount As Integer = 0

        REM ciclo para colocar los valores de los prompts, con los parámetros del comando
        REM procesar las variables de sesión.

        Try

            If (Not (ArgArraList Is Nothing)) Then

                If (ArgArraList.Count > 0) Then

                    If (Not (Me.CTRL_PNLBOOKPROMPTS Is Nothing)) Then

                        REM buscar los prompts generados...
                        REM buscar en todos los controles la variable textbox...
                        REM modified 11/04/2019
                        REM Ahora todos los prompts se ubican en el panel de parámetros

                        For Each ctr As Control In Me.CTRL_PNLBOOKPROMPTS.PNLMAIN.Controls

                            REM buscar el control de prompt
                            If (GetType(CTRL_REPPROMPT).Equals(ctr.GetType())) Then

                                ' Hidden prompts are skipped and take no value.
                                If (DirectCast(ctr, CTRL_REPPROMPT).Visible) Then

                                    REM buscar los controles de prompt....

                                    For Each pmt As CTRL_SELPROMPT In DirectCast(ctr, CTRL_REPPROMPT).Panel1.Controls

                                        If (pmt.Visible) Then

                                            ' A box that already has text keeps it and takes no
                                            ' value, so the next value goes to the next empty box.
                                            ' For example, with values X, Y, Z and prompts P1
                                            ' empty, P2 filled, P3 empty: P1 gets X, P3 gets Y,
                                            ' and the first empty filter gets Z.
                                            If (pmt.textbox.Text.Trim = String.Empty) Then

                                                pmt.textbox.Text = ArgArraList(ArgCount)

                                                REM validar si llegamos al máximo de la capa...
                                                If (ArgCount + 1 >= ArgArraList.Count) Then
                                                    ' The sub ends once the last value is placed. The
                                                    ' remaining prompts and all filters stay as they
                                                    ' are.
                                                    Exit Sub
                                                Else
                                                    ArgCount += 1
                                                End If
                                            End If
                                        End If
                                    Next

                                End If
                            End If
                        Next

                    End If   REM If (Not (Me.CTRL_PNLBOOKPROMPTS Is Nothing))

                    REM buscar en los filtros...
                    REM verificar si hay filtros generados...
                    If (Not (Me.CTRL_FILTERS Is Nothing)) Then

                        Dim objControl As CTRL_SELFILTRO

                        For Each objControl In Me.CTRL_FILTERS.pnlAreaTrabajo.Controls

                            ' When a filter has a ctrlFiltro, its tipoCampo decides the type.
                            ' Otherwise the filter's own tipoCampo does.
                            If (Not (objControl.ctrlFiltro Is Nothing)) Then

                                REM si es asignar libros, ignorar el ejecutar forzar selección...
                                If (Not (objControl.ctrlFiltro.tipoCampo = Conft.cteFLTRTipoCampoAsgLibros)) Then

                                    If (objControl.txtFiltro.Text.Trim() = String.Empty) Then

                                        objControl.txtFiltro.Text = ArgArraList(ArgCount)

                                        REM validar si llegamos al máximo de la capa...
                                        If (ArgCount + 1 >= ArgArraList.Count) Then
                                            Exit Sub
                                        Else
                                            ArgCount += 1
                                        End If
                                    End If
                                End If
                            Else
                                REM Si no es un control avanzado...
                                REM si no tiene control, puede ser que es un textbox de lectura simple...
                                REM vemos que no sea un filtro de 'asignar libros'....
                                If ((Not (objControl.tipoCampo = Conft.cteFLTRTipoCampoAsgLibros))) Then

                                    If ((objControl.txtFiltro.Text.Trim = String.Empty)) Then

                                        objControl.txtFiltro.Text = ArgArraList(ArgCount)

                                        REM validar si llegamos al máximo de la capa...
                                        If (ArgCount + 1 >= ArgArraList.Count) Then
                                            Exit Sub
                                        Else
                                            ArgCount += 1
                                        End If
                                    End If
                                End If
                            End If
                        Next

                    End If   REM If (Not (Me.CTRL_FILTERS Is Nothing)) Then

                End If

            End If   REM the objects are filled with one or many values

        Catch ex As Exception

            REM log del error...
            MessageBox.Show(Conft.cteMsg_ProcessError & ex.TargetSite.Name & Conft.cteMsg_MsgError & ex.Message, conft.cteApp_DescApp, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    REM ------------------------------------------------------------------------
    REM verificar si todos los prompts y filtros tienen datos, sin mostrar mensajes
    Private Function IsInputComplete() As Boolean

        ' Checks the same boxes CreatePromptsControls fills, with the same skip rules, and shows
        ' no message. It checks visible prompts as well as filters, so the automatic run needs
        ' both filled.
        Try

            If (Not (Me.CTRL_PNLBOOKPROMPTS Is Nothing)) Then

                For Each ctr As Control In Me.CTRL_PNLBOOKPROMPTS.PNLMAIN.Controls

                    REM buscar el control de prompt
                    If (GetType(CTRL_REPPROMPT).Equals(ctr.GetType())) Then

                        If (DirectCast(ctr, CTRL_REPPROMPT).Visible) Then

                            For Each pmt As CTRL_SELPROMPT In DirectCast(ctr, CTRL_REPPROMPT).Panel1.Controls

                                If (pmt.Visible) Then

                                    If (pmt.textbox.Text.Trim = String.Empty) Then
                                        Return False
                                    End If
                                End If
                            Next

                        End If
                    End If
                Next

            End If

            If (Not (Me.CTRL_FILTERS Is Nothing)) Then

                Dim objControl As CTRL_SELFILTRO

                For Each objControl In Me.CTRL_FILTERS.pnlAreaTrabajo.Controls

                    If (Not (objControl.ctrlFiltro Is Nothing)) Then

                        If (Not (objControl.ctrlFiltro.tipoCampo = Conft.cteFLTRTipoCampoAsgLibros)) Then

                            If (objControl.txtFiltro.Text.Trim = String.Empty) Then
                                Return False
                            End If
                        End If
                    Else
                        If ((Not (objControl.tipoCampo = Conft.cteFLTRTipoCampoAsgLibros))) Then

                            If ((objControl.txtFiltro.Text.Trim = String.Empty)) Then
                                Return False
                            End If
                        End If
                    End If
                Next

            End If

            Return True

        Catch ex As Exception

            ' Any error counts as incomplete, so the form waits for the user instead of running on
            ' its own.
            MessageBox.Show("Input validation error: " & ex.Message)

        End Try

        Return False

    End Function

    REM ------------------------------------------------------------------------
    REM modificado 08/04/2019
    REM agregar el soporte de la funcion de que debe ejecutar un submodulo
    REM se debe incorporar el modulo de ejecucuión automatica conforme a la interface de usuario
    REM de esta manera solo debe ser enviado el command y se ejecuta la interface que los soporta..
    REM ------------------------------------------------------------------------
    REM Modificado 2019/04/02
    REM validar los datos antes de exportar
    Private Sub ProcessInputData(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try

            Me.Cursor = Cursors.WaitCursor

            ' UpdateBooks runs before the flag is set. If it throws, SELECCIONOK stays False and
            ' the form stays open.
            If (Me.ValidateData()) Then
                REM actualizar los libros de trabajo para considerar las 
                REM tablas
                Me.CTRL_PNLBOOKINFO.UpdateBooks()

                REM notificar de la selección correcta...
                m_intSeleccionOK = True

                REM mostrar el siguiente objeto.
                Me.Close()

            End If

        Catch ex As Exception

            REM log del error...
            MessageBox.Show(Conft.cteMsg_ProcessError & ex.TargetSite.Name & Conft.cteMsg_MsgError & ex.Message, conft.cteApp_DescApp, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    REM ------------------------------------------------------------------------
    REM BEGIN USER DATA INPUT VALIDATION
    Private Function ValidateData() As Boolean

        Try

            REM VALIDAR ENTRADA DE LOS DATOS
            If (Not (Me.CTRL_FILTERS Is Nothing)) Then

                REM buscar en los filtros...
                REM verificar si hay filtros generados...
                Dim objControl As CTRL_SELFILTRO

                ' Stops at the first empty filter, shows one message and moves focus there. Later
                ' filters are not checked.
                For Each objControl In Me.CTRL_FILTERS.pnlAreaTrabajo.Controls

                    If (Not (objControl.ctrlFiltro Is Nothing)) Then

                        If (Not (objControl.ctrlFiltro.tipoCampo = Conft.cteFLTRTipoCampoAsgLibros)) Then

                            If (objControl.txtFiltro.Text.Trim = String.Empty) Then

                                MessageBox.Show(Conft.cteMsg_InsertMissingData, conft.cteApp_DescApp, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                objControl.txtFiltro.Focus()   REM set the focus.

                                Return False

                            End If

                        End If

                    Else

                        REM si no tiene control, puede ser que es un textbox de lectura simple...
                        REM vemos que no sea un filtro de 'asignar libros'....
                        If ((Not (objControl.tipoCampo = conft.cteFLTRTipoCampoAsgLibros))) Then

                            If ((objControl.txtFiltro.Text.Trim = String.Empty)) Then

                                MessageBox.Show(Conft.cteMsg_InsertMissingData, conft.cteApp_DescApp, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                objControl.txtFiltro.Focus()   REM set the focus.

                                Return False

                            End If

                        End If

                    End If

                Next
            End If

            ' Also True when there are no filters at all.
            Return True

        Catch ex As Exception

            REM log del error...
            MessageBox.Show(Conft.cteMsg_ProcessError & ex.TargetSite.Name & Conft.cteMsg_MsgError & ex.Message, conft.cteApp_DescApp, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' Reached only after an error, which then counts as invalid input.
        Return False

    End Function
    REM END USER DATA INPUT VALIDATION
    REM ------------------------------------------------------------------------

    REM ------------------------------------------------------------------------
    REM modificado 26/04/2018
    REM actualizar la consulta del reporte con la consulta modificada por los prompts.
    Private Sub PromptMustModifyBookQuery(ByVal sender As Object, ByVal e As EventArgs)
        REM procesar el nuevo resultado de la modificación del query...
        Try

            REM validar que el control es el correcto
            If ((GetType(LORVAVEX.MINETRA.CoreFoundation.eBook.CTRL_PNLBOOKPROMPTS).Equals(sender.GetType()))) Then
                REM validar que el contenido modificado sea distinto al contenido base
                If (Not (Me.m_strReportQuery.Trim().ToUpper() = DirectCast(sender, CTRL_PNLBOOKPROMPTS).MODIFYQUERY.Trim().ToUpper())) Then
                    REM Reemplazar el resultado de la consulta generada...
                    Me.m_strReportQuery = DirectCast(sender, CTRL_PNLBOOKPROMPTS).MODIFYQUERY.Trim()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(Conft.cteMsg_ProcessError & ex.TargetSite.Name & Conft.cteMsg_MsgError & ex.Message, conft.cteApp_DescApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
REM *******************************************************************************
REM 20/09/2018
REM generar una pantalla para agregar y usar filtros condicionales para reportes

Public Class frmInputTemplateFilters
    Inherits FRM_EBook_Grl1

    ''' <summary>
    ''' A dialog that only confirms template filter settings. The caller reads DialogResult.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Setting DialogResult closes the form when it was opened with ShowDialog and returns OK
        ' to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class

End Namespace
