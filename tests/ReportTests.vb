Imports System.Windows.Forms
Imports LORVAVEX.MINETRA.CoreFoundation.eBook

''' <summary>Reports, report prompts and the report-parameter dialog against the SQL Server stand-in.</summary>
<Collection("Database")>
Public Class ReportTests
    ''' <summary>
    ''' The fixture of the "Database" collection holds one server for all tests, so rows persist
    ''' between tests, and each test uses its own report names and template numbers.
    ''' </summary>
    Private ReadOnly db As Db
    ''' <summary>
    ''' Shared because xUnit creates a new class instance for every test, while the configuration
    ''' rows must be written only once in the process.
    ''' </summary>
    Private Shared configReady As Boolean
    ' The template of the prompt book and the book whose TAB_ENC names that template (CLS_BLOQUE.getTemplateFromBook).
    Private Const Tpl As Integer = 7301
    ''' <summary>
    ''' Used as IdBook for report prompts and in "NB-00" chain strings.
    ''' </summary>
    Private Shared promptBook As Integer

    Public Sub New(db As Db)
        Me.db = db
        ' Runs from the constructor, so the configuration rows exist before any test body runs.
        EnsureConfig(db)
    End Sub

    ''' <summary>The configuration books the report dialog reads, written once per run.</summary>
    Friend Shared Sub EnsureConfig(db As Db)
        ' The script gives each CONFIGGENERAL row one TEMPLATE, pairs RPT_CFG_IMPORT with
        ' IMPORT_EXCEL_BOOK and RPT_CFG_REPORT with CONFIG_REPORT_BOOK in BLOQUE, puts the
        ' template number 7301 in the TAB_ENC of RPT_PROMPT_BOOK, and registers lookup PROY over
        ' RPT_HELP_PROY (codigo, nombre). Tests in one collection run one at a time, so this
        ' check-then-set needs no lock.
        If Not configReady Then
            ' The two configuration books, their dbo.BLOQUE/TEMPLATE/CONFIGGENERAL rows, a lookup catalog and its table.
            db.Run("INSERT INTO BLOCK (DES_BLOQ, TAB_ENC) VALUES ('RPT_CFG_IMPORT', 'CFG_IMPORT_EXCEL_ENC'), ('RPT_CFG_REPORT', 'CFG_REPORT_VARS_ENC'), ('RPT_PROMPT_BOOK', '" & Tpl & "');" &
                   "INSERT INTO CONFIGGENERAL (DESCRIP) VALUES ('IMPORT_EXCEL_BOOK'), ('CONFIG_REPORT_BOOK');" &
                   "INSERT INTO TEMPLATE (CONFIGGENERALID) SELECT CONFIGGENERALID FROM CONFIGGENERAL;" &
                   "INSERT INTO BLOQUE (BloqueId, TEMPLATEID, TAB_ENC) SELECT b.CVE_BLOQ, t.TEMPLATEID, b.TAB_ENC FROM BLOCK b, TEMPLATE t, CONFIGGENERAL c " &
                   "WHERE t.CONFIGGENERALID = c.CONFIGGENERALID AND ((b.DES_BLOQ = 'RPT_CFG_IMPORT' AND c.DESCRIP = 'IMPORT_EXCEL_BOOK') OR (b.DES_BLOQ = 'RPT_CFG_REPORT' AND c.DESCRIP = 'CONFIG_REPORT_BOOK'));" &
                   "CREATE TABLE RPT_HELP_PROY (codigo VARCHAR(10), nombre VARCHAR(50), status CHAR(1));" &
                   "INSERT INTO RPT_HELP_PROY VALUES ('P1', 'Proyecto uno', 'A'), ('P2', 'Proyecto dos', 'A');" &
                   "INSERT INTO TAB_EST (Clave, Descrip, TabNom, Campo1, Campo2, Header1, Header2, Status) VALUES ('PROY', 'Proyectos', 'RPT_HELP_PROY', 'codigo', 'nombre', 'Codigo', 'Nombre', 'A')")
            ' CVE_BLOQ is assigned by the database, so the key is read back by description.
            promptBook = CInt(db.Table("SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ = 'RPT_PROMPT_BOOK'").Rows(0)(0))
            ' Set last, so the flag stays False if the script or the lookup throws.
            configReady = True
        End If
    End Sub

    Private ReadOnly Property HelpId As Integer
        Get
            ' Tab_id is generated by the database for the PROY row and is read again on each
            ' access.
            Return CInt(db.Table("SELECT Tab_id FROM TAB_EST WHERE Clave = 'PROY'").Rows(0)(0))
        End Get
    End Property

    Private Function NewReport(name As String, query As String) As Integer
        ' Save returns the new report id; "SIN LIBROS" serves as the chain text.
        Dim r As New CLS_Reportes With {.Nombre = name, .Cadena = "SIN LIBROS", .SentenciaSql = query}
        Return r.Save()
    End Function

    ' ---------------------------------------------------------------- C1 catalog

    <Fact>
    Public Sub ReportIsSavedInPartsLoadedListedAndDeleted()
        ' The chain is 8003 characters and the query more than 4100, both over 4000, so the round
        ' trip shows that long text is stored in parts and joined again in order; the "end" suffix
        ' would be missing if the last part were lost.
        Dim longChain = New String("c"c, 4000) & New String("d"c, 4000) & "end"
        Dim longSql = "SELECT 1 AS A" & New String(" "c, 4100) & "WHERE 1=1"
        Dim r As New CLS_Reportes With {.Nombre = "RPT_CAT_1", .Cadena = longChain, .SentenciaSql = longSql, .Basico = True, .Tablero = 4}
        Dim id = r.Save()
        Assert.True(id > 0)
        Dim back As New CLS_Reportes(id)
        ' The procedure name is "usp_RPT_" followed by the report name, and a new report gets
        ' status "A".
        Assert.Equal({"RPT_CAT_1", longChain, longSql, "usp_RPT_RPT_CAT_1", "A"}, {back.Nombre, back.Cadena, back.SentenciaSql, back.StoredProcedure, back.Estatus})
        Assert.True(back.Basico)
        Assert.Equal(4, back.Tablero)

        back.Cadena = "NB-00012" : back.SentenciaSql = "SELECT 2 AS B"
        ' Saving a loaded report updates its row and returns the same id instead of inserting a
        ' new one.
        Assert.Equal(id, back.Save())
        Assert.Equal({"NB-00012", "SELECT 2 AS B"}, {New CLS_Reportes(id).Cadena, New CLS_Reportes(id).SentenciaSql})

        ' The variables are inserted in Orden 2, 1 order, so the read-back F1, F2 shows that
        ' dtVariables sorts by Orden; x holds the report id, and the configuration row ties
        ' WS_RPT_CAT_1 to book 90101.
        db.Run("INSERT INTO MINETRA_REPORTES_VAR (x, Orden, Nombre, Filtro, Descripcion, TipoCampo) VALUES (" & id & ", 2, 'b', 'F2', 'Dos', 'XXXTEXT'), (" & id & ", 1, 'a', 'F1', 'Uno', 'XXXNUM');" &
               "INSERT INTO MINETRA_REPO_CONFW (x, nombre, cve_bloq) VALUES (" & id & ", 'WS_RPT_CAT_1', 90101)")
        Assert.Equal({"F1", "F2"}, back.dtVariables().Rows.Cast(Of DataRow).Select(Function(x) x("Filtro").ToString()))
        Assert.Equal(1, CLS_Reportes.getReportConf(id).Rows.Count)
        ' With False only report names match; WS_RPT_CAT_1 is found only with True.
        Assert.True(CLS_Reportes.validateExistingReport("RPT_CAT_1", False))
        Assert.True(CLS_Reportes.validateExistingReport("WS_RPT_CAT_1", True))
        Assert.False(CLS_Reportes.validateExistingReport("WS_RPT_CAT_1", False))
        ' findByWS finds the report through its book key and gives Nothing for a key with no row.
        Assert.Equal(id, CLS_Reportes.findByWS(90101).Id)
        Assert.Null(CLS_Reportes.findByWS(90199))
        Assert.Contains(id, CLS_Reportes.getAllReports().Rows.Cast(Of DataRow).Select(Function(x) CInt(x("ID"))))

        ' deletelog reports one row and sets status "B" without removing the row, and
        ' getAllReports then leaves the report out.
        Assert.Equal(1, back.deletelog())
        Assert.Equal("B", New CLS_Reportes(id).Estatus)
        Assert.DoesNotContain(id, CLS_Reportes.getAllReports().Rows.Cast(Of DataRow).Select(Function(x) CInt(x("ID"))))
    End Sub

    <Fact>
    Public Sub CatalogRejectsIncompleteReportsAndUnknownIds()
        Dim d = Dialogs.Run(Sub()
                                ' A report with no query saves nothing: Save returns 0, shows no
                                ' message, and no row is written, as checked below.
                                Assert.Equal(0, New CLS_Reportes With {.Nombre = "RPT_EMPTY", .Cadena = "x"}.Save())
                                Assert.Equal("", New CLS_Reportes(987654).Nombre)
                                Call New CLS_Reportes().deletelog()
                                Assert.Equal(0, CLS_Reportes.deletelog(0))
                            End Sub)
        ' One message per failing call, in call order: the unknown id 987654 (its Nombre stays
        ' ""), then both deletes with no id.
        Assert.Equal({"El reporte no existe.", "El reporte no tiene identificador.", "El reporte no tiene identificador."}, d.Messages)
        Assert.Equal(0, db.Table("SELECT * FROM MINETRA_REPORTES_CONF WHERE NOMBRE = 'RPT_EMPTY'").Rows.Count)
    End Sub

    ' ---------------------------------------------------------------- C2 report procedure

    <Fact>
    Public Sub ReportProcedureIsCreatedThenAlteredAndRuns()
        ' The first call upper-cases the name and adds the user, giving usp_RPT_SPTEST_tester; the
        ' query with the <FL> marker and a line break still runs and returns both rows in k order.
        db.Run("CREATE TABLE RPT_SP_DATA (k INT, v VARCHAR(10)); INSERT INTO RPT_SP_DATA VALUES (1, 'a'), (2, 'b')")
        Dim d = Dialogs.Run(Sub()
                                Assert.Equal("usp_RPT_SPTEST_tester", CLS_Reportes.createStoredProcedure("spTest", "SELECT k, v FROM RPT_SP_DATA<FL>" & vbCrLf & "WHERE k > 0 ORDER BY k", "tester"))
                                Assert.Equal({"a", "b"}, db.Table("EXEC usp_RPT_SPTEST_tester").Rows.Cast(Of DataRow).Select(Function(x) x("v").ToString()))
                                ' The second call with the same name changes the existing
                                ' procedure and returns the same name; the EXEC below returns only
                                ' the k = 2 row.
                                Assert.Equal("usp_RPT_SPTEST_tester", CLS_Reportes.createStoredProcedure("spTest", "SELECT v FROM RPT_SP_DATA WHERE k = 2", "tester"))
                            End Sub)
        ' No message means that neither the create nor the alter reported an error.
        Assert.Empty(d.Messages)
        Assert.Equal("b", db.Table("EXEC usp_RPT_SPTEST_tester").Rows.Cast(Of DataRow).Single()("v"))
    End Sub

    ' ---------------------------------------------------------------- B4 import configuration

    <Fact>
    Public Sub ImportConfigurationRowsAreReadReplacedAndDeleted()
        ' Two templates use the PROY lookup; 7402 is left alone by the replace on 7401 so that it
        ' can be deleted afterwards.
        db.Run("INSERT INTO CFG_IMPORT_EXCEL_ENC (TemplateId, ListOrder, prompt, HelpId, NumSearch, TAB_ENC) VALUES (7401, 1, 'Proyecto', " & HelpId & ", 1, '1'), (7402, 1, 'Otro', " & HelpId & ", 1, '1')")
        Assert.Equal(CInt(db.Table("SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ = 'RPT_CFG_IMPORT'").Rows(0)(0)), CLS_CONFIGIMPORTEXCEL.getBookId())
        Assert.Equal("Proyecto", CLS_CONFIGIMPORTEXCEL.getConfigTable2(7401).Rows.Cast(Of DataRow).Single()("prompt"))
        ' At least two, since other tests add rows to the same table.
        Assert.True(CLS_CONFIGIMPORTEXCEL.getConfigTable().Rows.Count >= 2)
        ' The key "P2" is looked up in the table that HelpId names, and its row comes back with
        ' nombre "Proyecto dos".
        Assert.Equal("Proyecto dos", CLS_CONFIGIMPORTEXCEL.getRecordByKey(HelpId, "P2").Rows(0)("nombre"))

        Dim dt As New DataTable
        dt.Columns.Add("HelpId") : dt.Columns.Add("prompt") : dt.Columns.Add("Orden")
        ' Every column holds strings; replaceConfigInfo returns 0 here and shows one error
        ' message.
        dt.Rows.Add(HelpId.ToString(), "Nuevo", "3")
        Dim result = 0
        Dim d = Dialogs.Run(Sub() result = CLS_CONFIGIMPORTEXCEL.replaceConfigInfo(7401, dt))
        Assert.Equal(0, result)
        ' insert() appends a DELETE built from CLS_BLOQUE.sqlCamposENC that no server takes (left as written, see the report).
        Assert.Single(d.Messages)
        Assert.StartsWith("Error al insertar Consulta", d.Messages(0))
        ' deleteConfig returns the rows deleted, here the single row of template 7402.
        Assert.Equal(1, CLS_CONFIGIMPORTEXCEL.deleteConfig(7402))
        Assert.Equal(0, CLS_CONFIGIMPORTEXCEL.getConfigTable2(7402).Rows.Count)
    End Sub

    ' ---------------------------------------------------------------- C3 report prompts

    <Fact>
    Public Sub ReportPromptsAreInsertedIncludedReadAndDeleted()
        ' The report-prompt book is RPT_CFG_REPORT, and its table name is the TAB_ENC written for
        ' it in EnsureConfig.
        db.Run("INSERT INTO CFG_IMPORT_EXCEL_ENC (TemplateId, ListOrder, prompt, HelpId, NumSearch, TAB_ENC) VALUES (7501, 1, 'A', 1, 1, '1'), (7501, 2, 'B', 1, 2, '3')")
        Assert.Equal(CInt(db.Table("SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ = 'RPT_CFG_REPORT'").Rows(0)(0)), CLS_CONFIGIMPORTEXCEL.getConfigReportBookId())
        Assert.Equal("CFG_REPORT_VARS_ENC", CLS_CONFIGIMPORTEXCEL.getConfigReportVarTableName())

        Dim rp As New DataTable
        rp.Columns.Add("ListOrder", GetType(Integer)) : rp.Columns.Add("prompt") : rp.Columns.Add("prompt1", GetType(Boolean)) : rp.Columns.Add("prompt3", GetType(Boolean))
        ' The rows are out of ListOrder order: 12 has order 2 with prompt3 set, 11 has order 1
        ' with prompt1 set.
        rp.Rows.Add(2, "12", False, True)
        rp.Rows.Add(1, "11", True, False)
        Dim d = Dialogs.Run(Sub()
                                CLS_CONFIGIMPORTEXCEL.insertPromptsinReport(8801, rp, 7501)
                                CLS_CONFIGIMPORTEXCEL.insertPreguntainReport(8801, 11)
                                CLS_CONFIGIMPORTEXCEL.insertPreguntainReport(8801, 13)
                            End Sub)
        Assert.Empty(d.Messages)
        Dim rows = CLS_CONFIGIMPORTEXCEL.getReportPrompts(8801).Rows.Cast(Of DataRow).ToList()
        ' 13 comes first with no ListOrder, then 11 and 12; prompt 11 is already present, so
        ' insertPreguntainReport adds no second row for it, as deletePrompts later counts three.
        Assert.Equal({13, 11, 12}, rows.Select(Function(x) CInt(x("PromptId")))) ' ListOrder NULL first
        Assert.Equal({True, False}, {CBool(rows(1)("prompt1")), CBool(rows(1)("prompt3"))})
        Assert.Equal({False, True}, {CBool(rows(2)("prompt1")), CBool(rows(2)("prompt3"))})
        ' Include is True for 13 and 11, the two ids passed to insertPreguntainReport.
        Assert.Equal({True, True}, {CBool(rows(0)("Include")), CBool(rows(1)("Include"))})
        Assert.Equal(3, CLS_CONFIGIMPORTEXCEL.deletePrompts(8801))
        Assert.Equal(0, CLS_CONFIGIMPORTEXCEL.getReportPrompts(8801).Rows.Count)
    End Sub

    ' ---------------------------------------------------------------- B5 prompt panel

    <Fact>
    Public Sub PromptPanelGetsOneControlPerRowAndF4PicksFromTheLookup()
        ' All rows are cleared so that loadReportConfig sees only these two; the row with NULL
        ' HelpId gets no control, which leaves a single CTRL_PARTBOOK.
        db.Run("DELETE FROM CFG_IMPORT_EXCEL_ENC; INSERT INTO CFG_IMPORT_EXCEL_ENC (TemplateId, ListOrder, prompt, HelpId, NumSearch, TAB_ENC) VALUES (7601, 4, 'Proyecto', " & HelpId & ", 1, '1'), (7601, 5, 'Sin ayuda', NULL, 1, '1')")
        Dim pnl As New Panel
        Dialogs.Run(Sub() CLS_CONFIGIMPORTEXCEL.loadReportConfig(pnl))
        Dim ctl = DirectCast(pnl.Controls.Cast(Of Control).Single(), CTRL_PARTBOOK)
        ' The control holds the prompt text, the lookup id and ListOrder 4 from its row.
        Assert.Equal({"Proyecto", HelpId.ToString(), "4"}, {ctl.lblPrompt.Text, ctl.IdHelp.ToString(), ctl.listOrder.ToString()})
        ' The key handler is private, so reflection calls it to press F4 in the selection box.
        Dim keyDown = GetType(CTRL_PARTBOOK).GetMethod("txtSeleccion_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dialogs.Run(Sub() keyDown.Invoke(ctl, {ctl.txtSeleccion, New KeyEventArgs(Keys.F4)}),
                    Sub(f As Form)
                        Dim lst = DirectCast(f.Controls.Find("lstAyuda", True)(0), ListView)
                        ' The second lookup item is P2, since the table holds P1 then P2.
                        lst.Items(1).Selected = True
                        DirectCast(f.Controls.Find("btnAceptar", True)(0), Button).PerformClick()
                    End Sub)
        ' Accepting the lookup writes the chosen code into the box.
        Assert.Equal("P2", ctl.txtSeleccion.Text)
    End Sub

    ' ---------------------------------------------------------------- C4 report-parameter dialog

    Private Function DialogReport(name As String) As CLS_Reportes
        ' @@USUARIO in the query becomes the quoted login of gUsuario, 'tester', as
        ' DialogTakesTypedValuesAndAsksForTheMissingOne asserts.
        Dim id = NewReport(name, "SELECT * FROM RPT_X WHERE usr = @@USUARIO")
        ' IF NOT EXISTS keeps a single prompt row for template 7301 although several tests call
        ' this; each call adds one prompt in promptBook and one FECHA filter for the new report.
        db.Run("IF NOT EXISTS (SELECT 1 FROM CFG_IMPORT_EXCEL_ENC WHERE TemplateId = " & Tpl & ") INSERT INTO CFG_IMPORT_EXCEL_ENC (TemplateId, ListOrder, prompt, HelpId, NumSearch, TAB_ENC) VALUES (" & Tpl & ", 1, 'Proyecto', " & HelpId & ", 1, '1');" &
               "INSERT INTO CFG_REPORT_VARS_ENC (ReportId, PromptId, ListOrder, ID_BLOQUE_CTRL, IdBook, Prompt, [Default], prompt1) VALUES (" & id & ", 1, 1, 0, " & promptBook & ", 'Proyecto', 0, 1);" &
               "INSERT INTO MINETRA_REPORTES_VAR (x, Orden, Filtro, Descripcion, TipoCampo, Campo, TablaAyuda, Pregunta) VALUES (" & id & ", 1, 'FECHA', 'Desde', 'XXXTEXT', 'FECHA', '', '=')")
        Return New CLS_Reportes(id)
    End Function

    Private Shared Function Box(f As Form, name As String) As TextBox
        Return DirectCast(f.Controls.Find(name, True)(0), TextBox)
    End Function

    <Fact>
    Public Sub DialogTakesTypedValuesAndAsksForTheMissingOne()
        Dim rpt = DialogReport("RPT_DLG_1")
        Dim frm As New frmInputReportQuestions(rpt, rpt.dtVariables())
        Dim d = Dialogs.Run(Sub() frm.ShowDialog(),
                            Sub(f As Form)
                                ' P1 fills the lookup prompt; the first click, with FECHA still
                                ' empty, shows the missing-data message, then "2024" fills it and
                                ' the second click accepts.
                                Box(f, "textbox").Text = "P1"
                                Dim process = DirectCast(f.Controls.Find("Button1", True)(0), Button)
                                ' Clicked after the handler returns, so the message box the first click shows can be closed.
                                f.BeginInvoke(New MethodInvoker(Sub()
                                                                    process.PerformClick()
                                                                    Box(f, "txtFiltro").Text = "2024"
                                                                    process.PerformClick()
                                                                    ' The accepted dialog may already be closed, so
                                                                    ' Close is called only while it is still visible.
                                                                    If f.Visible Then f.Close()
                                                                End Sub))
                            End Sub)
        Assert.Equal({"Capture los datos que faltan."}, d.Messages)
        Assert.True(frm.SELECCIONOK)
        Assert.Equal("SELECT * FROM RPT_X WHERE usr = 'tester'", frm.REPORTQUERY)
        Assert.Equal("2024", frm.CTRL_FILTERS.pnlAreaTrabajo.Controls.Cast(Of CTRL_SELFILTRO).Single().txtFiltro.Text)
    End Sub

    <Fact>
    Public Sub DialogRunsByItselfWhenTheArgumentsFillEveryBox()
        Dim rpt = DialogReport("RPT_DLG_2")
        ' arg1 fills the prompt box and arg2 the filter, so the dialog finishes without any input
        ' from the handler, which only closes what is left.
        Dim frm As New frmInputReportQuestions(rpt, rpt.dtVariables()) With {.arg1 = "P2", .arg2 = "2025"}
        Dim d = Dialogs.Run(Sub() frm.ShowDialog(), Sub(f As Form) f.Close())
        Assert.Empty(d.Messages)
        Assert.True(frm.SELECCIONOK)
        ' PROMPTSSELECTED holds the code and its description separated by a tab.
        Assert.Equal("P2" & vbTab & "Proyecto dos", frm.CTRL_PNLBOOKPROMPTS.PROMPTSSELECTED)
    End Sub

    <Fact>
    Public Sub PromptMissingFromTheLookupTakesNoDescriptionFromThePromptBefore()
        ' Book 7302 has two prompts on the same lookup, and the report's prompt sets prompt2 too,
        ' so arg2 goes to a second box; "P7" is not in RPT_HELP_PROY.
        db.Run("INSERT INTO BLOCK (DES_BLOQ, TAB_ENC) VALUES ('RPT_PROMPT_BOOK2', '7302');" &
               "INSERT INTO CFG_IMPORT_EXCEL_ENC (TemplateId, ListOrder, prompt, HelpId, NumSearch, TAB_ENC) VALUES (7302, 1, 'Proyecto', " & HelpId & ", 1, '1'), (7302, 2, 'Otro', " & HelpId & ", 2, '2')")
        Dim id = NewReport("RPT_DLG_5", "SELECT 1 AS A")
        db.Run("INSERT INTO CFG_REPORT_VARS_ENC (ReportId, PromptId, ListOrder, ID_BLOQUE_CTRL, IdBook, Prompt, [Default], prompt1, prompt2) " &
               "SELECT " & id & ", 1, 1, 0, CVE_BLOQ, 'Proyecto', 0, 1, 1 FROM BLOCK WHERE DES_BLOQ = 'RPT_PROMPT_BOOK2'")
        Dim rpt As New CLS_Reportes(id)
        Dim frm As New frmInputReportQuestions(rpt, rpt.dtVariables()) With {.arg1 = "P2", .arg2 = "P7"}
        ' The boxes are cleared before closing, so that the lookup check of the focused one lets the window go.
        Dim d = Dialogs.Run(Sub() frm.ShowDialog(), Sub(f As Form)
                                                         Array.ForEach(f.Controls.Find("textbox", True), Sub(b) b.Text = "")
                                                         f.Close()
                                                     End Sub)
        Assert.Equal({"El valor no concuerda con ninguno en la tabla."}, d.Messages)
        ' The unmatched second entry adds an empty description after ", " rather than repeating
        ' "Proyecto dos".
        Assert.Equal("P2" & vbTab & "Proyecto dos, ", frm.CTRL_PNLBOOKPROMPTS.PROMPTSSELECTED)
    End Sub

    <Fact>
    Public Sub DialogNamesTheChainBookAboveItsPrompt()
        Dim rpt = DialogReport("RPT_DLG_3")
        ' "NB-00" followed by the book key; Labelf2 is expected to show that book's DES_BLOQ.
        rpt.Cadena = "NB-00" & promptBook
        Dim caption As String = Nothing
        Dim d = Dialogs.Run(Sub() Call New frmInputReportQuestions(rpt, rpt.dtVariables()).ShowDialog(),
                            Sub(f As Form)
                                caption = f.Controls.Find("Labelf2", True).Single().Text
                                f.Close()
                            End Sub)
        Assert.Empty(d.Messages)
        Assert.Equal("RPT_PROMPT_BOOK", caption)
    End Sub

    <Fact>
    Public Sub ChainEntriesAfterACommaAndSpaceNameTheirBooks()
        ' The two entries, the second after ", ", are both expected to name promptBook.
        Dim info As New CTRL_REPORTBOOKSINFO("NB-00" & promptBook & ", NT-01" & promptBook, New Panel())
        Dim d = Dialogs.Run(Sub() info.addControl())
        Assert.Empty(d.Messages)
        Assert.Equal({promptBook, promptBook}, info.BOOKS.Rows.Cast(Of System.Data.DataRow).Select(Function(r) CInt(r("Nro_Book_Ctrl"))))
    End Sub

    <Fact>
    Public Sub DialogWithoutReportOrQueryOnlyTellsSo()
        ' a has no report and b has no query; each shows one message and leaves SELECCIONOK False.
        Dim a As New frmInputReportQuestions(Nothing, Nothing)
        Dim b As New frmInputReportQuestions(New CLS_Reportes(), Nothing)
        Dim d = Dialogs.Run(Sub()
                                a.Show() : a.Close()
                                b.ShowDialog()
                            End Sub, Sub(f As Form) f.Close())
        Assert.Equal({"No se encontró el reporte.", "The report has no query to execute."}, d.Messages)
        Assert.False(a.SELECCIONOK Or b.SELECCIONOK)
    End Sub
End Class
