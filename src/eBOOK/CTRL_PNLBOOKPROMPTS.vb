Imports LORVAVEX.PROCNASA.DataAccess

Namespace eBook
''' <summary>
''' User control that builds one CTRL_REPPROMPT container per prompt row of a report inside PNLMAIN
''' and places itself below whatever the parent panel already holds. When started, it checks the
''' prompts and rebuilds each selected book's name from the prompt values. It then swaps that book's
''' table names into a working copy of the report query, raises Mi_UpdateBooks and composes summary
''' text from the values chosen.
''' </summary>
Public Class CTRL_PNLBOOKPROMPTS

    ''' <summary>
    ''' Books table for the report. Rows are looked up by Nro_Book_Ctrl and Name_Book_Ctrl, and the
    ''' IND_PARAM and objBloque (a CLS_BLOQUE) columns are read. SetImportTable works on a copy of
    ''' it.
    ''' </summary>
    Private mDTBooks As DataTable
    ''' <summary>
    ''' Panel this control is added to. Its width sets this control's width, and the summed heights
    ''' of its existing children set this control's top.
    ''' </summary>
    Private CTRL_PARENT As System.Windows.Forms.Panel
    ''' <summary>
    ''' Report id passed to getReportPrompts in addControl. Changing it later does not rebuild
    ''' prompts that already exist.
    ''' </summary>
    Private HL_ID_TEMPLATE As Integer
    ''' <summary>
    ''' Base query. Nothing in this class changes it except the REPORTQUERY setter, so every run
    ''' starts from the same text.
    ''' </summary>
    Private mReportQuery As String = String.Empty
    ''' <summary>
    ''' Working query. SetImportTable resets it to mReportQuery at the start of each run, so
    ''' table-name swaps from a previous run do not pile up.
    ''' </summary>
    Private MODQUERY As String = String.Empty
    ''' <summary>
    ''' Built by setLoadedPrompts: one line per visible prompt container, with that container's
    ''' values joined by ", ".
    ''' </summary>
    Private mPromptsSelected As String = String.Empty
    ''' <summary>
    ''' This and the next two fields are filled by setLoadedPrompts from the first three prompt
    ''' lookups counted in a run. They are not cleared at the start of a run, so a slot that a later
    ''' run does not reach keeps its earlier value.
    ''' </summary>
    Private mAditionalInfo1 As String = String.Empty
    Private mAditionalInfo2 As String = String.Empty
    Private mAditionalInfo3 As String = String.Empty
    ''' <summary>
    ''' Prompt rows of the report. Their ID_BLOQUE_CTRL column decides how addPromptsCtrls links
    ''' containers to each other.
    ''' </summary>
    Private REPPROMPTINFODT As DataTable
    ''' <summary>
    ''' Raised only after SetImportTable succeeds, and before setLoadedPrompts builds the summary
    ''' text.
    ''' </summary>
    Public Event Mi_UpdateBooks(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Book ids recorded by SetImportTable and read by setLoadedPrompts to build AditionalInfo3. It
    ''' is cleared only when that branch runs; otherwise ids from later runs are added to the ones
    ''' already held.
    ''' </summary>
    Private listBookIdForUpdateRelatedPrompts As New List(Of Integer)

    #Region "Constructores"

    ''' <summary>
    ''' Only stores the inputs, and both query fields start from the same text. Prompts are not
    ''' built until addControl is called.
    ''' </summary>
    Public Sub New(ByVal dtBooks As DataTable, ByVal pnlAreaTrabajo As Panel, idReport As Integer, ReportQuery As String)
        'Inicializamos los componentes
        Me.InitializeComponent()
        'Inicializamos las variables iniciales
        Me.mDTBooks = dtBooks
        Me.CTRL_PARENT = pnlAreaTrabajo
        Me.HL_ID_TEMPLATE = idReport
        Me.mReportQuery = ReportQuery
        Me.MODQUERY = ReportQuery
    End Sub

    #End Region

    #Region "Propiedades"

    Public Property DTBOOKS() As DataTable
        Get
            Return Me.mDTBooks
        End Get
        Set(ByVal Value As DataTable)
            Me.mDTBooks = Value
        End Set
    End Property

    Public Property PNLAREATRABAJO() As Panel
        Get
            Return Me.CTRL_PARENT
        End Get
        Set(ByVal Value As Panel)
            Me.CTRL_PARENT = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only. It is read only by addControl, so it must be set before that call to have any
    ''' effect.
    ''' </summary>
    Public WriteOnly Property idReport() As Integer
        Set(ByVal Value As Integer)
            Me.HL_ID_TEMPLATE = Value
        End Set
    End Property

    ''' <summary>
    ''' A new value becomes the base for the next SetImportTable run. MODIFYQUERY keeps the previous
    ''' result until that run happens.
    ''' </summary>
    Public Property REPORTQUERY() As String
        Get
            Return Me.mReportQuery
        End Get
        Set(ByVal Value As String)
            Me.mReportQuery = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the query as rewritten by the last SetImportTable run, or the constructor's query if
    ''' no run has happened yet.
    ''' </summary>
    Public ReadOnly Property MODIFYQUERY() As String
        Get
            Return Me.MODQUERY
        End Get
    End Property

    Public ReadOnly Property PROMPTSSELECTED() As String
        Get
            Return Me.mPromptsSelected
        End Get
    End Property

    Public ReadOnly Property AditionalInfo1() As String
        Get
            Return Me.mAditionalInfo1
        End Get
    End Property

    Public ReadOnly Property AditionalInfo2() As String
        Get
            Return Me.mAditionalInfo2
        End Get
    End Property

    Public ReadOnly Property AditionalInfo3() As String
        Get
            Return Me.mAditionalInfo3
        End Get
    End Property

    #End Region

    #Region "Metodos Publicos"

    ''' <summary>
    ''' Este metodo agrega el control al form
    ''' </summary>
    Public Sub addControl()
        ' The order matters. Child containers must exist before getHeightPrompts measures them,
        ' and setLocation runs before this control joins the parent, so only its siblings are
        ' summed. Example: if the parent holds controls 100 and 40 high, this control is placed at
        ' Y = 140.
        Try
            'Cargamos la información de Prompts del reporte
            Me.REPPROMPTINFODT = CLS_CONFIGIMPORTEXCEL.getReportPrompts(Me.HL_ID_TEMPLATE)

            'De entrada Igualamos el ancho del Control al del parent (capa de contenido)
            Me.Width = Me.CTRL_PARENT.Width
            'Agregamos los Prompts correspondientes
            addPromptsCtrls()
            'Calculamos el Alto del los Prompts añadidos
            getHeightPrompts()
            'Definimps la ubicación del Control
            Me.Location = New System.Drawing.Point(0, setLocation())
            'Agragamos el Control User al CTRL_Parent
            Me.CTRL_PARENT.Controls.Add(Me)

        Catch ex As Exception
            ' On any failure the message shows the name of the method that threw. The control is
            ' then not added to the parent.
            MessageBox.Show("Ha ocurrido un error en el método: <" & ex.TargetSite.Name & "> - " & ex.Message, "MINETRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The start button runs in interactive mode, so the final "books loaded" message is shown. The
    ''' cursor is restored in Finally even if the run fails.
    ''' </summary>
    Private Sub RunImportReportProcess(sender As Object, e As EventArgs) Handles cmdPromptsStart.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            'Ejecutamos el proceso de actualización de la consulta y tablas destino
            ExecuteBookTableReplacements(True)
        Catch ex As Exception
            MessageBox.Show("Ha ocurrido un error en el método: <" & ex.TargetSite.Name & "> - " & ex.Message, "MINETRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Cancel only re-enables pnlBooleanos on the host form. The cast requires the host form to be
    ''' frmInputReportQuestions.
    ''' </summary>
    Private Sub closePromptsCtrl(sender As Object, e As EventArgs) Handles cmdCancel.Click
        CType(Me.FindForm(), frmInputReportQuestions).pnlBooleanos.Enabled = True
    End Sub

    ''' <summary>
    ''' InteractiveMode = False hides only the final success message; validation and error messages
    ''' still appear. Steps run in order: prompt check, table swap, event, summary. A later step
    ''' runs only if the earlier one succeeded.
    ''' </summary>
    Public Sub ExecuteBookTableReplacements(InteractiveMode As Boolean)
        Try
            If Me.isAllPromptsLoaded Then
                If Me.SetImportTable Then
                    'Ejecutamos el evento de actualización de las inforamción de libros que se estan cargando
                    RaiseEvent Mi_UpdateBooks(Me, New System.EventArgs)
                    'Cargamos los datos generales del reporte (Promps Seleccionados, Detalle de las Rangos, etc.)
                    setLoadedPrompts()
                    'Mostramos mensaje de Libros Cargados
                    If InteractiveMode Then MessageBox.Show("Libros Cargados. Proceso Finalizado.")
                End If

                ' Re-enabled whenever every visible prompt has a value, even when SetImportTable
                ' returned False. It stays disabled if a prompt is missing.
                CType(Me.FindForm(), frmInputReportQuestions).pnlBooleanos.Enabled = True
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió el siguiente error inesperado: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Este metodo determina las tablas donde se aplicarán las diferentes consultas del reporte.  Se cuenta como pre-requisito que los Prompts Correspondientes deben de haber sido capturados.
    ''' </summary>
    Private Function SetImportTable() As Boolean
        ' Returns False at the first prompt whose built name matches no book or a book of another
        ' template. Replacements made for earlier prompts in the same run remain in MODQUERY.
        Try
            Dim strPromptValUsed As String = String.Empty
            Dim templateBookId As Integer = 0
            ' Works on a copy of the books table. A further copy of it is handed to
            ' CTRL_PNLBOOKINFO.MODBOOKS at the end.
            Dim tmpDtBooks As DataTable = Me.mDTBooks.Copy
            'Cada corrida parte de la consulta original del reporte
            Me.MODQUERY = Me.mReportQuery

            '1.- Recorremos los prompts para obtener los rangos a Buscar
            For Each ctrl As System.Windows.Forms.Control In Me.PNLMAIN.Controls
                ' Exact type match, so controls of a derived type would be skipped here, as in the
                ' other loops over PNLMAIN.
                If GetType(CTRL_REPPROMPT).Equals(ctrl.GetType) Then
                    Dim FILTER As DataRow()
                    ' Finds the book row that belongs to this prompt container by its idBook. Only
                    ' the first matching row is used.
                    FILTER = tmpDtBooks.Select("Nro_Book_Ctrl = " & CType(ctrl, CTRL_REPPROMPT).idBook, String.Empty, DataViewRowState.CurrentRows)
                    If FILTER.Length > 0 Then
                        Dim bookRow As DataRow = FILTER(0)
                        'Se deberá obtener el información de nombre del libro seleccionado
                        strPromptValUsed = Me.getPromptValueForLink(bookRow("Nro_Book_Ctrl"), CType(ctrl, CTRL_REPPROMPT))
                        ' An empty name means the book id was not positive or the book has no
                        ' partialName1. No swap is made for that container.
                        If strPromptValUsed.Trim <> String.Empty Then
                            'Si el control esta vació ó es el prompt donde se esta haciendo referencia (CTRL_REPPROMPT), no se realiza el cambio de tabla
                            If bookRow("IND_PARAM").ToString.Trim().ToUpper() <> Me.Name.Trim.ToUpper Then
                                'Validamos que se haya localizado el tab_enc alterno previamente
                                If tmpDtBooks.Select("Name_Book_Ctrl = '" & strPromptValUsed.Trim & "'", String.Empty, DataViewRowState.CurrentRows).Length = 0 Then
                                    ' Runs only when the built name is not already a
                                    ' Name_Book_Ctrl in the table. If it is, no swap is made: that
                                    ' name's id is still looked up and recorded for
                                    ' setLoadedPrompts. The untrimmed name is passed here, while
                                    ' the table lookup above uses the trimmed one.
                                    templateBookId = CLS_BLOQUE.getBookIdFromName(strPromptValUsed)
                                    'Validamos que se haya obtenido un ID de Bloque
                                    If templateBookId > 0 Then
                                        'Validamos que sea del mismo template
                                        If CLS_BLOQUE.getTemplateFromBook(templateBookId) = CLS_BLOQUE.getTemplateFromBook(bookRow("Nro_Book_Ctrl")) Then
                                            ' Swaps TAB_ENC first, then TAB_DET, both trimmed and
                                            ' upper-cased. VB Replace compares case-sensitively by
                                            ' default, so the query must hold these names in upper
                                            ' case to match. Every occurrence is replaced as a
                                            ' substring, including inside longer identifiers.
                                            Dim libroPromptSeleccionado As New CLS_BLOQUE(templateBookId)
                                            ' The filters section gets the same table change only
                                            ' when the host form has one.
                                            If CType(Me.FindForm, frmInputReportQuestions).CTRL_FILTERS IsNot Nothing Then
                                                'Realizamos el Remplazo de Tabla el la seccionde Filtros del Reporte
                                                CType(Me.FindForm, frmInputReportQuestions).CTRL_FILTERS.ModifyTable(bookRow("objBloque"), libroPromptSeleccionado)
                                            End If

                                            'Actualizamos la consulta de cargar de destino
                                            MODQUERY = Replace(MODQUERY, CType(bookRow("objBloque"), CLS_BLOQUE).TAB_ENC.Trim.ToUpper, libroPromptSeleccionado.TAB_ENC.Trim.ToUpper)

                                            'Actualizamos la consulta de cargar origen
                                            MODQUERY = Replace(MODQUERY, CType(bookRow("objBloque"), CLS_BLOQUE).TAB_DET.Trim.ToUpper, libroPromptSeleccionado.TAB_DET.Trim.ToUpper)

                                            'Agregamos el ID al arreglo de IDs para actualizar los Prompts de los demás libros
                                            listBookIdForUpdateRelatedPrompts.Add(templateBookId)
                                        Else
                                            ' Mismatched template: the user is told and the run
                                            ' stops. MODBOOKS is not updated and the event is not
                                            ' raised.
                                            MessageBox.Show("El valor que selecciono en el control <" & strPromptValUsed & ">, no esta relacionado con el mismo formato que el libro seleccionado: <" & bookRow("Name_Book_Ctrl").ToString.Trim(), "MINETRA - Ayuda", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Return False
                                        End If
                                    Else
                                        ' getBookIdFromName gave no positive id for the built
                                        ' name, so the run stops the same way.
                                        MessageBox.Show("No se ha podido identificar el libro a partir del control <" & strPromptValUsed & ">", "MINETRA - Ayuda", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Return False
                                    End If
                                Else
                                    'Si toma el valor enconcatenando en caso de que realize una operación entre dos distintos
                                    templateBookId = CLS_BLOQUE.getBookIdFromName(strPromptValUsed)
                                    'Agregamos el ID al arreglo de IDs para actualizar los Prompts de los demás libros
                                    listBookIdForUpdateRelatedPrompts.Add(templateBookId)
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            'Se agrega la configuración para actualizaar la Infomración de Libros del User Control Padre
            If CType(Me.FindForm, frmInputReportQuestions).CTRL_PNLBOOKINFO IsNot Nothing Then CType(Me.FindForm, frmInputReportQuestions).CTRL_PNLBOOKINFO.MODBOOKS = tmpDtBooks.Copy
            ' Reached when every container was either skipped or swapped without error.
            Return True
        Catch ex As Exception
            ' An exception also returns False, so ExecuteBookTableReplacements skips the event and
            ' summary.
            MessageBox.Show("Ha ocurrido un error en el método: <" & ex.TargetSite.Name & "> - " & ex.Message, "MINETRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    #End Region

    #Region "Metodos Privados"

    ''' <summary>
    ''' Este metodo, en caso de que exista un Prompt Relativo menor ó igual a 5 obtendra el Texto del Prompt Padre para el ordenamiento requerido de la relación.  ("ObtenerTextoEnCascada()")
    ''' </summary>
    Private Function getPromptValueForLink(LibraryBooId As Integer, CTRL_REPPROMPT As CTRL_REPPROMPT) As String
        ' Builds a book name as CVE_DOC formatted "0000" followed by five segments of exactly 4
        ' characters. Segment N is the user's text in the CTRL_SELPROMPT whose idCtrl is N, or the
        ' book's own partialNameN if none is filled. Example: CVE_DOC 7, prompt 2 typed "B", parts
        ' "NORTE", "X", "", "ABCD" give "0007NORTB   X       ABCD".
        Dim strPromptValue As String = String.Empty
        Dim libRow As CLS_BLOQUE
        Dim seuqence As Integer
        Dim isPromptFound As Boolean

        Try
            'Creamos la variable que concatenará el nombre del libro que se seleccionará
            strPromptValue = String.Empty

            ' A non-positive id returns the empty string, which the caller treats as "no swap".
            If LibraryBooId > 0 Then
                'Obtenemos la info del Libro
                libRow = New CLS_BLOQUE(LibraryBooId)

                ' A book whose first partial name is empty always yields an empty string, whatever
                ' the prompts hold.
                If libRow.partialName1.Trim <> String.Empty Then
                    strPromptValue &= Format(libRow.CVE_DOC, "0000")

                    For seuqence = 1 To 5
                        isPromptFound = False

                        ' The first control with the matching idCtrl and non-empty text wins.
                        ' Visibility is not checked, so hidden prompts filled by
                        ' isAllPromptsLoaded also count.
                        For Each prmpct As CTRL_SELPROMPT In CTRL_REPPROMPT.Panel1.Controls
                            If prmpct.idCtrl = seuqence AndAlso prmpct.textbox.Text.Trim <> String.Empty Then
                                'Se encontró el Prompt
                                strPromptValue &= getSelectedPartialName(prmpct.textbox.Text.Trim)
                                isPromptFound = True
                                Exit For
                            End If
                        Next

                        ' Falls back to the stored part for this position. An empty part becomes
                        ' four spaces after padding.
                        If isPromptFound = False Then
                            Select Case seuqence
                                Case 1
                                    strPromptValue &= getSelectedPartialName(libRow.partialName1.Trim)
                                Case 2
                                    strPromptValue &= getSelectedPartialName(libRow.partialName2.Trim)
                                Case 3
                                    strPromptValue &= getSelectedPartialName(libRow.partialName3.Trim)
                                Case 4
                                    strPromptValue &= getSelectedPartialName(libRow.partialName4.Trim)
                                Case 5
                                    strPromptValue &= getSelectedPartialName(libRow.partialName5.Trim)
                            End Select
                        End If
                    Next
                End If
            End If

            Return strPromptValue
        Catch ex As Exception
            MessageBox.Show("Ha ocurrido un error en el método: <" & ex.TargetSite.Name & "> - " & ex.Message, "MINETRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Forces a segment to exactly 4 characters so the parts line up in the built name: "NORTE"
    ''' becomes "NORT", "AB" becomes "AB" plus two spaces, and "ABCD" is unchanged.
    ''' </summary>
    Private Function getSelectedPartialName(promptName As String) As String
        'Create the final Prompt Name
        Dim finalPromptName As String
        Dim currentIdx As Integer

        currentIdx = 4

        currentIdx = 4

        'Get the final promptName. Delete or add characters to maintain 
        If promptName.Length > currentIdx Then
            'Reduce the lenght of promptName
            finalPromptName = promptName.Substring(0, currentIdx)
        ElseIf promptName.Length < currentIdx Then
            'increase the lenght of promptName
            finalPromptName = promptName.PadRight(currentIdx)
        Else
            finalPromptName = promptName
        End If

        Return finalPromptName
    End Function

    ''' <summary>
    ''' Este método valida que todos los prompts hayan sido proporcionados valor
    ''' </summary>
    Private Function isAllPromptsLoaded() As Boolean
        ' Two passes. The first rejects any visible, empty prompt inside a visible container. The
        ' second copies values into hidden containers linked to a parent, so that
        ' getPromptValueForLink sees them later.
        Try
            'validamos que todos los Prompts hayan sido respondidos
            For Each Prmpt As System.Windows.Forms.Control In Me.PNLMAIN.Controls
                If GetType(CTRL_REPPROMPT).Equals(Prmpt.GetType) Then
                    If CType(Prmpt, CTRL_REPPROMPT).Visible Then
                        For Each catPrmpt As CTRL_SELPROMPT In CType(Prmpt, CTRL_REPPROMPT).Panel1.Controls
                            ' Hidden prompts and prompts inside hidden containers may stay empty.
                            ' The first empty one found gets the focus, and the method returns
                            ' False.
                            If catPrmpt.Visible AndAlso catPrmpt.textbox.Text.Trim = String.Empty Then
                                MessageBox.Show("Ingrese un valor de Inicio.", "MINETRA - Ayuda", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                catPrmpt.textbox.Focus()
                                Return False
                            End If
                        Next
                    End If
                End If
            Next

            'Antes de iniciar actualizamos las colecciones que no se hayan afectado visualmente
            For Each prmpt As System.Windows.Forms.Control In Me.PNLMAIN.Controls
                If GetType(CTRL_REPPROMPT).Equals(prmpt.GetType) Then
                    For Each prmptRel As System.Windows.Forms.Control In Me.PNLMAIN.Controls
                        If GetType(CTRL_REPPROMPT).Equals(prmptRel.GetType) Then
                            ' A hidden container counts as related when its CtrlPadre equals this
                            ' container's Id. Those are the links addPromptsCtrls sets up.
                            If CType(prmptRel, CTRL_REPPROMPT).CtrlPadre = CType(prmpt, CTRL_REPPROMPT).Id AndAlso CType(prmptRel, CTRL_REPPROMPT).Visible = False Then
                                For Each par_prmpt As System.Windows.Forms.Control In CType(prmpt, CTRL_REPPROMPT).Panel1.Controls
                                    If GetType(CTRL_SELPROMPT).Equals(par_prmpt.GetType) AndAlso CType(par_prmpt, CTRL_SELPROMPT).Visible AndAlso CType(par_prmpt, CTRL_SELPROMPT).textbox.Text.Trim <> String.Empty Then
                                        'sincronizamos los Prompt's
                                        For Each par_rel_prmpt As System.Windows.Forms.Control In CType(prmptRel, CTRL_REPPROMPT).Panel1.Controls
                                            ' Copies into the first hidden prompt with the same
                                            ' idCtrl. Example: the parent (Id 1) has idCtrl 2 =
                                            ' "B", so the hidden container with CtrlPadre 1 gets
                                            ' "B" in its hidden idCtrl 2 prompt. Visible prompts
                                            ' in the related container are never overwritten.
                                            If GetType(CTRL_SELPROMPT).Equals(par_rel_prmpt.GetType) AndAlso CType(par_rel_prmpt, CTRL_SELPROMPT).idCtrl = CType(par_prmpt, CTRL_SELPROMPT).idCtrl AndAlso CType(par_rel_prmpt, CTRL_SELPROMPT).Visible = False Then
                                                CType(par_rel_prmpt, CTRL_SELPROMPT).textbox.Text = CType(par_prmpt, CTRL_SELPROMPT).textbox.Text
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Next

            'Si todos los Prompts estan visibles y con valor de Inicio, mandamos llamar al método principal
            Return True
        Catch ex As Exception
            MessageBox.Show("Ha ocurrido un error en el método: <" & ex.TargetSite.Name & "> - " & ex.Message, "MINETRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For each visible prompt with a HELP catalog, looks up the typed value in that catalog and
    ''' builds the summary text. Values are joined by ", " within a container and containers are
    ''' separated by new lines. It also fills the three AditionalInfo fields and, when the third is
    ''' still empty, builds it from the books recorded by SetImportTable.
    ''' </summary>
    Private Sub setLoadedPrompts()
        Dim strFinal As String = String.Empty
        Dim Help As CLS_TAB_EST
        Dim selValue As String = String.Empty
        Dim tblValue As DataTable
        Dim strAuxWhere As String = String.Empty
        Dim sqlAuxPromptInfo As String
        ' Counts across all containers and is not reset per container, so only the first three
        ' counted prompts of the run fill AditionalInfo1 to 3.
        Dim lastBookIdx As Integer = 0
        Dim dtAuxPromptInfo As DataTable
        Dim numPromptValue As Decimal
        Try
            'Inicializamos la variable de Prompts seleccionados
            Me.mPromptsSelected = String.Empty
            '1.- Recorremos los Prompts de la Pantalla para obtener las Descripcion de los Prompts seleccionados
            For Each prmpct As System.Windows.Forms.Control In Me.PNLMAIN.Controls
                If GetType(CTRL_REPPROMPT).Equals(prmpct.GetType) Then
                    'Recorremos los prompt's para Obtener el rango ha buscar
                    If CType(prmpct, CTRL_REPPROMPT).Visible Then
                        strFinal = String.Empty

                        For Each catPrmpt As CTRL_SELPROMPT In CType(prmpct, CTRL_REPPROMPT).Panel1.Controls
                            If catPrmpt.Visible AndAlso catPrmpt.textbox.Text.Trim <> String.Empty Then
                                If catPrmpt.HELP IsNot Nothing Then
                                    'Exportamos el Prompt seleccionado a una variable
                                    Help = catPrmpt.HELP
                                    selValue = String.Empty

                                    If Help.CAMPO1.Trim() <> String.Empty AndAlso Help.TABNOM.Trim <> String.Empty Then
                                        ' Selects CAMPO1 plus whichever of CAMPO2 to CAMPO4 are
                                        ' non-empty from TABNOM. The same text is reused for the
                                        ' structure probe and the real lookup.
                                        sqlAuxPromptInfo = "SELECT " & Help.CAMPO1 & " " & IIf(Help.CAMPO2.Trim <> String.Empty, "," & Help.CAMPO2 & " ", String.Empty) & _
                                                       IIf(Help.CAMPO3.Trim <> String.Empty, "," & Help.CAMPO3 & " ", String.Empty) & _
                                                       IIf(Help.CAMPO4.Trim <> String.Empty, "," & Help.CAMPO4 & " ", String.Empty) & _
                                                       " from " & Help.TABNOM & " "

                                        'Obtenemos la estructura del catálogo que se hace mención en el prompt
                                        dtAuxPromptInfo = SqlHelper.ExecuteDatatable(sqlAuxPromptInfo & " WHERE 1 = 0", LORVAVEX.PROCNASA.[GLOBAL].CONFIG.CONN_STRING_BOOK)

                                        'Definimos el tipo de campo que buscaremos
                                        If dtAuxPromptInfo IsNot Nothing AndAlso dtAuxPromptInfo.Columns.Count > 0 Then
                                            ' The column type comes from the WHERE 1 = 0 probe,
                                            ' which returns columns but no rows. String and date
                                            ' columns are quoted with apostrophes doubled. Numbers
                                            ' parse in the current culture and are written in
                                            ' invariant form, so "1.234,5" under a comma-decimal
                                            ' culture becomes 1234.5. Text that does not parse is
                                            ' quoted.
                                            If GetType(String).Equals(dtAuxPromptInfo.Columns(Help.CAMPO1).DataType) OrElse GetType(DateTime).Equals(dtAuxPromptInfo.Columns(Help.CAMPO1).DataType) Then
                                                strAuxWhere = " WHERE " & Help.CAMPO1 & " = '" & catPrmpt.textbox.Text.Trim.Replace("'", "''") & "'"
                                            ElseIf Decimal.TryParse(catPrmpt.textbox.Text.Trim, Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands, Globalization.CultureInfo.CurrentCulture, numPromptValue) Then
                                                strAuxWhere = " WHERE " & Help.CAMPO1 & " = " & numPromptValue.ToString(Globalization.CultureInfo.InvariantCulture) & " "
                                            Else
                                                strAuxWhere = " WHERE " & Help.CAMPO1 & " = '" & catPrmpt.textbox.Text.Trim.Replace("'", "''") & "'"
                                            End If

                                        End If

                                        'Obtenemos la información de los rangos a buscar en el catálogo que se hace mención en el prompt
                                        tblValue = SqlHelper.ExecuteDatatable(sqlAuxPromptInfo & strAuxWhere, LORVAVEX.PROCNASA.[GLOBAL].CONFIG.CONN_STRING_BOOK)

                                        ' Only the first returned row is used. With no rows,
                                        ' selValue stays empty.
                                        If tblValue IsNot Nothing AndAlso tblValue.Rows.Count > 0 Then
                                            selValue = String.Empty

                                            selValue = selValue & tblValue.Rows(0)(Help.CAMPO1)

                                            If Help.CAMPO2 <> String.Empty Then
                                                ' Extra fields are joined with a tab (Chr(9)).
                                                ' Example: CAMPO1 = 10 and CAMPO2 = Norte give "10",
                                                ' a tab, then "Norte".
                                                If tblValue.Columns.Contains(Help.CAMPO2) Then selValue &= Chr(9) & tblValue.Rows(0)(Help.CAMPO2)
                                            End If

                                            If Help.CAMPO3 <> String.Empty Then
                                                If tblValue.Columns.Contains(Help.CAMPO3) Then selValue &= Chr(9) & tblValue.Rows(0)(Help.CAMPO3)
                                            End If

                                            If Help.CAMPO4 <> String.Empty Then
                                                If tblValue.Columns.Contains(Help.CAMPO4) Then selValue &= Chr(9) & tblValue.Rows(0)(Help.CAMPO4)
                                            End If
                                        End If
                                    End If

                                    'Vaciamos la variable HELP
                                    Help = Nothing

                                    ' An empty selValue still adds a ", " separator after the
                                    ' first value and still takes one of the three AditionalInfo
                                    ' slots.
                                    strFinal &= IIf(strFinal <> String.Empty, ", " & selValue.Trim, selValue.Trim)

                                    'Validamos si es el primer filtro o no
                                    lastBookIdx += 1
                                    Select Case lastBookIdx
                                        Case 1
                                            Me.mAditionalInfo1 = catPrmpt.textbox.Text.Trim
                                            ' Mid is 1-based, so this keeps the text from the
                                            ' sixth character on, and returns empty if selValue is
                                            ' shorter.
                                            Me.mAditionalInfo1 = Mid(selValue.Trim, 6)
                                        Case 2
                                            Me.mAditionalInfo2 = catPrmpt.textbox.Text.Trim
                                            Me.mAditionalInfo2 = Mid(selValue.Trim, 4)
                                        Case 3
                                            Me.mAditionalInfo3 = catPrmpt.textbox.Text.Trim
                                            Me.mAditionalInfo3 = selValue.Trim
                                    End Select
                                End If
                            End If
                        Next

                        'Si el Arrego de Strings de AditionalInfo3 es vacíó, intentamos obtener ese valor directo de la tabla
                        If Me.mAditionalInfo3 = String.Empty AndAlso listBookIdForUpdateRelatedPrompts IsNot Nothing AndAlso listBookIdForUpdateRelatedPrompts.Count > 0 Then
                            Dim libroPromptSeleccionado As CLS_BLOQUE
                            Dim selTable As DataTable
                            Dim descLib As String
                            Dim selValueDto As String
                            Dim selValueName As String
                            Dim originField As String

                            Me.mAditionalInfo3 = String.Empty
                            selValueName = String.Empty
                            selValueDto = String.Empty

                            For Each bookId As Integer In listBookIdForUpdateRelatedPrompts
                                'Obtenemos el TAB_ENC del libro seleccionado
                                libroPromptSeleccionado = New CLS_BLOQUE(bookId)
                                descLib = libroPromptSeleccionado.TAB_ENC

                                'Obtenemos el AUX_MET_FILTER_A para saber el nombre del campo origen
                                selTable = SqlHelper.ExecuteDatatable("SELECT AUX_MET_FILTER_A, CMDO_COMPARATIVO FROM " & descLib, LORVAVEX.PROCNASA.[GLOBAL].CONFIG.SystemConnectionString)

                                If selTable IsNot Nothing AndAlso selTable.Rows.Count > 0 Then
                                    ' A null or missing AUX_MET_FILTER_A falls back to the text
                                    ' "Sin Campo Origen".
                                    originField = IIf(Not IsDBNull(selTable.Rows(0)("AUX_MET_FILTER_A")), selTable.Rows(0)("AUX_MET_FILTER_A"), "Sin Campo Origen")
                                Else
                                    originField = "Sin Campo Origen"
                                End If

                                ' Reuses the query variable to hold DES_BLOQ. Its fourth character
                                ' picks the wording: "I" gives the "Del Día" prefix, "P" gives
                                ' "Hasta el Día", and any other character adds nothing.
                                sqlAuxPromptInfo = libroPromptSeleccionado.DES_BLOQ

                                'determinamos el tipo de promt
                                If Mid(sqlAuxPromptInfo, 4, 1) = "I" Then
                                    selValueDto = "Del Día " & originField
                                    selValueName = selValueName & IIf(selValueName <> String.Empty, ", " & selValueDto.Trim, selValueDto.Trim)
                                End If
                                If Mid(sqlAuxPromptInfo, 4, 1) = "P" Then
                                    selValueDto = "Hasta el Día " & originField
                                    selValueName = selValueName & IIf(selValueName <> String.Empty, ", " & selValueDto.Trim, selValueDto.Trim)
                                End If
                            Next

                            'Actualizamos la información de interes (Description del Prompt)
                            Me.mAditionalInfo3 = selValueName

                            ' The combined text is added to this container's line, and the id list
                            ' is then emptied so the next container does not reuse it.
                            strFinal &= IIf(strFinal <> String.Empty, ", " & selValueName.Trim, selValueName.Trim)
                            'Eliminamos la lista
                            listBookIdForUpdateRelatedPrompts.Clear()
                        End If

                        If strFinal.Trim() <> String.Empty Then
                            ' Containers with no collected text add no line.
                            Me.mPromptsSelected &= IIf(Me.mPromptsSelected.Trim <> String.Empty, vbNewLine & strFinal, strFinal)
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            MessageBox.Show("Ha ocurrido un error en el método: <" & ex.TargetSite.Name & "> - " & ex.Message, "MINETRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Creates one CTRL_REPPROMPT per prompt row, numbered from 1, and passes a parent sequence
    ''' used for linking. A single row gets sequence 1 with no parent. When all books share a
    ''' template, a row with ID_BLOQUE_CTRL = 0 starts a group and later rows link to it. Otherwise
    ''' no row has a parent.
    ''' </summary>
    Private Sub addPromptsCtrls()
        Dim ctrlSequence As Integer = 1
        Dim ptrm_container As CTRL_REPPROMPT
        Dim promptBookId As Integer = 0

        Try
            'Validamos que exista refrencia a Prompts del reporte
            If Me.REPPROMPTINFODT IsNot Nothing AndAlso Me.REPPROMPTINFODT.Rows.Count > 0 Then
                ' Linking happens only when every positive ID_BLOQUE_CTRL belongs to one template.
                ' A failure inside that check yields False and falls to the unlinked layout.
                If ValidatePromptsDifTemplate() Then
                    If REPPROMPTINFODT.Rows.Count = 1 Then
                        ptrm_container = New CTRL_REPPROMPT(Me.PNLMAIN, REPPROMPTINFODT.Rows(0), Me.mDTBooks, 1, 0)
                        ptrm_container.addControl()
                    Else
                        For Each booksReportPrompts As DataRow In REPPROMPTINFODT.Rows
                            ' Example: ID_BLOQUE_CTRL values 0, 5, 5, 0, 7 give sequences 1 to 5
                            ' with parents 0, 1, 1, 0, 4. A DBNull value takes the Else branch and
                            ' links to the latest group head, or to 0 if none has been seen yet.
                            If Not IsDBNull(booksReportPrompts("ID_BLOQUE_CTRL")) AndAlso booksReportPrompts("ID_BLOQUE_CTRL") = 0 Then
                                ptrm_container = New CTRL_REPPROMPT(Me.PNLMAIN, booksReportPrompts, Me.mDTBooks, ctrlSequence, 0)
                                promptBookId = ctrlSequence
                            Else
                                ptrm_container = New CTRL_REPPROMPT(Me.PNLMAIN, booksReportPrompts, Me.mDTBooks, ctrlSequence, promptBookId)
                            End If

                            ptrm_container.addControl()
                            ctrlSequence += 1
                        Next
                    End If
                Else
                    For Each booksReportPrompts As DataRow In Me.REPPROMPTINFODT.Rows
                        ptrm_container = New CTRL_REPPROMPT(Me.PNLMAIN, booksReportPrompts, Me.mDTBooks, ctrlSequence, 0)

                        ptrm_container.addControl()
                        ctrlSequence += 1
                    Next
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Ha ocurrido un error en el método: <" & ex.TargetSite.Name & "> - " & ex.Message, "MINETRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Function ValidatePromptsDifTemplate() As Boolean
        ' New Integer is 0, which marks "no template seen yet".
        Dim templateBook As New Integer

        Try
            If Me.REPPROMPTINFODT IsNot Nothing AndAlso Me.REPPROMPTINFODT.Rows.Count > 0 Then
                For Each infoRowPrompt As DataRow In Me.REPPROMPTINFODT.Rows
                    ' Rows with DBNull or a non-positive id are ignored. Example: books 5 and 9
                    ' both in template 3 give True; if book 9 is in template 4, the method returns
                    ' False.
                    If Not IsDBNull(infoRowPrompt("ID_BLOQUE_CTRL")) AndAlso infoRowPrompt("ID_BLOQUE_CTRL") > 0 Then
                        If templateBook = 0 Then
                            templateBook = CLS_BLOQUE.getTemplateFromBook(infoRowPrompt("ID_BLOQUE_CTRL"))
                        Else
                            If templateBook <> CLS_BLOQUE.getTemplateFromBook(infoRowPrompt("ID_BLOQUE_CTRL")) Then
                                Return False
                            End If
                        End If
                    End If
                Next

                ' An empty or missing table skips this Return, and the function ends with the
                ' Boolean default False. addPromptsCtrls only calls it with rows present.
                Return True
            End If
        Catch ex As Exception
            MessageBox.Show("Ha ocurrido un error en el método: <" & ex.TargetSite.Name & "> - " & ex.Message, "MINETRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Height is the sum of all prompt containers plus a fixed 60. Example: three containers 80
    ''' high give 300.
    ''' </summary>
    Private Sub getHeightPrompts()
        Dim totHeight As Integer = 0
        Try
            For Each prmpt As System.Windows.Forms.Control In Me.PNLMAIN.Controls
                If GetType(CTRL_REPPROMPT).Equals(prmpt.GetType) Then totHeight += prmpt.Height
            Next

            Me.Height = totHeight + 60
        Catch ex As Exception
            MessageBox.Show("Ha ocurrido un error en el método: <" & ex.TargetSite.Name & "> - " & ex.Message, "MINETRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sums the heights of every control already in the parent, whatever its type or visibility,
    ''' because the siblings are treated as stacked from the top. If this throws, the function ends
    ''' with no Return and yields 0.
    ''' </summary>
    Private Function setLocation() As Integer
        Dim topPosition As Integer = 0

        Try
            For Each prmpt As System.Windows.Forms.Control In Me.CTRL_PARENT.Controls
                topPosition += prmpt.Height
            Next

            Return topPosition
        Catch ex As Exception
            MessageBox.Show("Ha ocurrido un error en el método: <" & ex.TargetSite.Name & "> - " & ex.Message, "MINETRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    #End Region

End Class
End Namespace
