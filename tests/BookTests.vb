Imports System.Reflection
Imports System.Windows.Forms
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.PROCNASA.GLOBAL

''' <summary>Books, work areas and the filter dialog against the SQL Server stand-in, with rows each test writes.</summary>
<Collection("Database")>
Public Class BookTests
    ''' <summary>
    ''' Shared database fixture through which every test writes its own rows and reads results back.
    ''' xUnit passes it into the constructor for the Database collection, so the tests in that
    ''' collection share it and do not run in parallel with each other.
    ''' </summary>
    Private ReadOnly db As Db

    Public Sub New(db As Db)
        Me.db = db
    End Sub

    ''' <summary>
    ''' Runs the query and returns one column of every row as text, in row order. The column is
    ''' chosen by ordinal and defaults to the first. Null cells come back as empty strings, because
    ''' DBNull.ToString gives "". This lets assertions compare results against plain string arrays.
    ''' </summary>
    Private Function Col(sql As String, Optional name As Integer = 0) As List(Of String)
        Return db.Table(sql).Rows.Cast(Of DataRow).Select(Function(r) r(name).ToString()).ToList()
    End Function

    ''' <summary>
    ''' Reads the first column of the first row as an Integer. An empty result throws, so callers
    ''' use it only to find rows the test has just written.
    ''' </summary>
    Private Function Id(sql As String) As Integer
        Return CInt(db.Table(sql).Rows(0)(0))
    End Function

    ' Types the values, in order, into the filter inputs of a frmFiltros / CTRL_PNLFILTROS panel.
    Private Shared Sub Type(owner As Control, ParamArray values As String())
        ' Find searches all descendants, and (0) takes the first match. Each child of
        ' pnlAreaTrabajo is one filter row, in display order. The k-th value goes into the k-th
        ' row's txtFiltro. Passing fewer values leaves the later rows untouched; passing more
        ' values throws.
        Dim rows = owner.Controls.Find("pnlAreaTrabajo", True)(0).Controls
        For k = 0 To values.Length - 1
            rows(k).Controls.Find("txtFiltro", True)(0).Text = values(k)
        Next
    End Sub

    Private Shared Sub Click(f As Form, button As String)
        ' PerformClick raises the button's Click event as a user click would, so the form's own
        ' accept or cancel handling runs.
        CType(f.Controls.Find(button, True)(0), Button).PerformClick()
    End Sub

    Private Shared Function Captions(owner As Control) As List(Of String)
        ' Returns the caption shown on each filter row, read from its TextBox1, in the same row
        ' order that Type fills.
        Return owner.Controls.Find("pnlAreaTrabajo", True)(0).Controls.Cast(Of Control).Select(Function(c) c.Controls.Find("TextBox1", True)(0).Text).ToList()
    End Function

    ' F4 in a text box, as the user presses it; the help list that opens is answered by Pick.
    Private Shared Sub PressF4(box As Control)
        ' OnKeyDown is protected on Control, so reflection is used to invoke it. That way the
        ' box's KeyDown handling runs without a focused window or real keyboard input.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.F4)})
    End Sub

    ''' <summary>
    ''' Builds a handler for the help-list dialog. It records every item text in lstAyuda into seen,
    ''' selects only the item whose text equals text and deselects the rest, then accepts. If
    ''' nothing matches, the dialog is accepted with no selection.
    ''' </summary>
    Private Shared Function Pick(text As String, seen As List(Of String)) As Action(Of Form)
        Return Sub(f As Form)
                   Dim l = CType(f.Controls.Find("lstAyuda", True)(0), ListView)
                   seen.AddRange(l.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   For Each i As ListViewItem In l.Items : i.Selected = (i.Text = text) : Next
                   Click(f, "btnAceptar")
               End Sub
    End Function

    ' ---------------------------------------------------------------- CLS_BLOQUE records

    <Fact>
    Public Sub BookIsInsertedLoadedLookedUpAndDeleted()
        ' insert returns the new CVE_BLOQ. The test below shows it returns 0 when the name or the
        ' template is missing.
        Dim nb As New CLS_BLOQUE() With {.DES_BLOQ = "Libro7 Ventas", .CVE_DOC = 701, .AREATRABAJO = True, .REPORTE = "R7"}
        Dim bid = nb.insert()
        Assert.True(bid > 0)
        ' The header and detail table names are written straight into BLOCK. One view is also
        ' added for template 701 so that GetDescVistas has a row to return.
        db.Run("UPDATE BLOCK SET TAB_ENC = 'W7_VENTAS', TAB_DET = 'W7_VENTAS_D' WHERE CVE_BLOQ = " & bid & ";" &
               "INSERT INTO DOC_VIEWS (CVE_DOC, Nombre, Descripcion, Tipo) VALUES (701, 'V1', 'Vista uno', 'CHAR')")
        ' Dialogs.Run executes the body and returns what it captured. d.Messages lists the texts
        ' of messages shown meanwhile, in order. The optional second argument answers each form
        ' that opens.
        Dim d = Dialogs.Run(Sub()
                                Dim b As New CLS_BLOQUE(bid)
                                ' BookType reads "Work Area" because AREATRABAJO was set to True
                                ' before insert.
                                Assert.Equal({"Libro7 Ventas", "W7_VENTAS", "W7_VENTAS_D", "Work Area", "tester"}, {b.DES_BLOQ, b.TAB_ENC, b.TAB_DET, b.BookType, b.ULT_PASW})
                                Assert.True(b.es_AreaTrabajo)
                                Assert.False(b.es_Virtual)
                                ' Each lookup (by name, by header table, by detail table and by
                                ' template code) resolves back to this same book or template.
                                Assert.Equal(bid, b.GetBloquebyNombre("Libro7 Ventas"))
                                Assert.Equal(701, b.GetPlantillabyNombre("W7_VENTAS"))
                                Assert.Equal(bid, CLS_BLOQUE.getBookIdFromName("Libro7 Ventas"))
                                Assert.Equal("W7_VENTAS", CLS_BLOQUE.getTemplateFromBook(bid))
                                Assert.Equal(bid, CLS_BLOQUE.getCveBloqfromTableName("W7_VENTAS_D"))
                                Assert.Equal(bid, CInt(CLS_BLOQUE.getBooksInfo_from_CveDoc(701).Rows(0)("CVE_BLOQ")))
                                Assert.Contains(CLS_BLOQUE.GetAllDescBloques().Rows.Cast(Of DataRow), Function(r) CInt(r("CVE_BLOQ")) = bid)
                                Assert.Equal("V1", b.GetDescVistas().Rows(0)("Nombre"))
                                Assert.Equal("R7", b.getWorkSpaceReportTable().Rows(0)("REPORTE"))
                                Assert.Equal("Libro7 Ventas", b.getDetailDescription())
                                ' deleteLogico marks the row instead of removing it. For a book id
                                ' of 42, the check expects "ELIMINADO|ELIMINADO 42", where ||
                                ' joins the two columns.
                                b.deleteLogico()
                                Assert.Equal({"ELIMINADO|ELIMINADO " & bid}, Col("SELECT status1 || '|' || text FROM BLOCK WHERE CVE_BLOQ = " & bid))
                                ' delete removes the row itself. The check after Run confirms that
                                ' nothing is left.
                                b.delete()
                            End Sub)
        Assert.Empty(d.Messages)
        Assert.Empty(Col("SELECT * FROM BLOCK WHERE CVE_BLOQ = " & bid))
    End Sub

    <Fact>
    Public Sub TemplateFieldListsJoinTheFieldTables()
        ' Seeds a template of three fields. The first two get FIELD_DIGIT rows and the third gets
        ' a FIELD_DIGDT row, so GetCamposPlantilla has both field tables to join.
        db.Run("INSERT INTO BLOCK (DES_BLOQ, CVE_DOC) VALUES ('Libro7 Campos', 702);" &
               "INSERT INTO block_fields (cve_bloq, field_no, field_name, lookup_tabName, tipo_sec, posEnTabla, required, libre1) VALUES " &
               "(702, 1, 'CLIENTE', 'TCLI', 0, 1, '', 0), (702, 2, 'FECHA', '', 1, 2, 'S', 1), (702, 3, 'IMPORTE', '', 0, 3, '', 0);" &
               "INSERT INTO FIELD_DIGIT (CVE_CAMPO) SELECT cve_campo FROM block_fields WHERE cve_bloq = 702 AND field_no < 3;" &
               "INSERT INTO FIELD_DIGDT (CVE_CAMPO) SELECT cve_campo FROM block_fields WHERE cve_bloq = 702 AND field_no = 3")
        Dim b As New CLS_BLOQUE(Id("SELECT CVE_BLOQ FROM BLOCK WHERE CVE_DOC = 702"))
        Dim f = b.GetCamposPlantilla()
        ' Each field appears twice. It first appears as CHAR with required 0, then with the type
        ' given by its second listing. The required value 'S' of FECHA reads as 1 there.
        Assert.Equal({"CLIENTE|CHAR|0", "FECHA|CHAR|0", "IMPORTE|CHAR|0", "CLIENTE|TEXT|0", "FECHA|DATE|1", "IMPORTE|NUMERIC|0"},
                     f.Rows.Cast(Of DataRow).Select(Function(r) r("field_name") & "|" & r("tipo_sec") & "|" & r("required")))
        ' Rows 3 and 4 are the second listings of CLIENTE and FECHA.
        Assert.Equal({"TCLI", "S"}, {f.Rows(3)("lookup_tabName"), f.Rows(4)("libre1")})
        Assert.Equal(14, b.GetAllTemplateFields().Rows.Count)
        ' getSectionFields keeps only the fields of the given type: here, only FECHA.
        Assert.Equal({"FECHA"}, b.getSectionFields("DATE").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("field_name"))))
    End Sub

    <Fact>
    Public Sub UnknownBooksAndNamesSaySoOrGiveZero()
        ' Base book of template 704 with no header table. Later calls use it to look up a missing
        ' template.
        db.Run("INSERT INTO BLOCK (DES_BLOQ, CVE_DOC) VALUES ('Libro7 Base', 704)")
        Dim baseId = Id("SELECT CVE_BLOQ FROM BLOCK WHERE CVE_DOC = 704")
        Dim none As CLS_BLOQUE = Nothing
        ' Loading an unknown code does not throw. The object stays usable, with an empty TAB_ENC,
        ' no work-area flag and Nothing for the template fields. The three calls show between them
        ' the four messages checked below, in that order.
        Dim d = Dialogs.Run(Sub()
                                none = New CLS_BLOQUE(99707)
                                Assert.Equal("", none.TAB_ENC)
                                Assert.False(none.es_AreaTrabajo)
                                Assert.Null(none.GetCamposPlantilla())
                            End Sub)
        Assert.Equal({"There is no book with code 99707 in the database.", "You did not specified a subword", "No hay un bloque con codigo 99707", "You did not specified a subword"}, d.Messages)
        ' a book without a name or template is not written
        Assert.Equal(0, New CLS_BLOQUE() With {.CVE_DOC = 704}.insert())
        Assert.Equal(0, New CLS_BLOQUE() With {.DES_BLOQ = "Libro7 Sin plantilla"}.insert())
        ' Unknown names give 0 from these lookups. getInternalBookId gives -1 instead, and
        ' getTemplateFromBook returns the string "-1" for a book with no header table.
        Assert.Equal(0, none.GetBloquebyNombre("Libro7 Nadie"))
        Assert.Equal(0, none.GetPlantillabyNombre("W7_NADA"))
        Assert.Equal(-1, CLS_BLOQUE.getInternalBookId("Libro7 Nadie"))
        Assert.Equal("-1", CLS_BLOQUE.getTemplateFromBook(baseId))
        Assert.Equal(0, CLS_BLOQUE.getCveBloqfromTableName("W7_NADA"))
        ' a book that is not a work area has no work-area report, and nothing to refresh
        Dim b As New CLS_BLOQUE(baseId)
        ' The second handler fails the test if any form opens. A book that is not a work area
        ' therefore gets only the "No existe un reporte." message, and no filter dialog.
        d = Dialogs.Run(Sub()
                            Assert.Null(b.getWorkSpaceReportTable())
                            b.refreshWorkSpace()
                        End Sub, Sub(f) Assert.Fail("no dialog expected: " & f.Name))
        Assert.Equal({"No existe un reporte."}, d.Messages)
    End Sub

    ' ---------------------------------------------------------------- refreshWorkSpace

    Private Function AreaBook(n As String, byBook As Integer) As CLS_BLOQUE
        ' Each call builds its own tables, suffixed by n. The source has three items, and the
        ' header table starts with one stale row, VIEJO. The BLOCK row is a work area whose
        ' SQLBASE copies source rows into the header table. MINQTY and SKIPITEM in that SQLBASE
        ' match the two DOC_VIEWS filters MinQty and SkipItem, keyed by field_no 7050n. byBook
        ' fills b_IsByBook.
        db.Run(String.Format("CREATE TABLE W7{0}_SRC (ITEM VARCHAR(20), QTY INT);" &
               "INSERT INTO W7{0}_SRC VALUES ('PERA', 5), ('UVA', 1), ('KIWI', 9);" &
               "CREATE TABLE W7{0}_ENC (ENC_ID INT NULL, CVE_BLOQ INT NULL, ITEM VARCHAR(20), QTY INT, FHA_CREA DATETIME NULL, DES_BLOQ1 VARCHAR(50) NULL, DETAIL_SORT INT NULL);" &
               "INSERT INTO W7{0}_ENC (ENC_ID, CVE_BLOQ, ITEM, QTY) VALUES (1, 0, 'VIEJO', 0);" &
               "INSERT INTO BLOCK (DES_BLOQ, CVE_DOC, AREAT, TAB_ENC, field_no, b_IsByBook, SQLBASE) VALUES ('Libro7 Area {0}', 705, 1, 'W7{0}_ENC', 7050{0}, {1}, " &
               "'INSERT INTO W7{0}_ENC (CVE_BLOQ, ITEM, QTY, ENC_ID) SELECT 0, S.ITEM, S.QTY FROM W7{0}_SRC S LEFT JOIN W7{0}_ENC ON W7{0}_ENC.ITEM = S.ITEM WHERE S.QTY >= MINQTY AND S.ITEM <> SKIPITEM AND S.ITEM <> +CHAR(39)+NADA+CHAR(39)+');" &
               "INSERT INTO DOC_VIEWS (CVE_DOC, Nombre, Descripcion, Tipo) VALUES (7050{0}, 'MinQty', 'Cantidad minima', 'INT'), (7050{0}, 'SkipItem', 'Excluir', 'CHAR')", n, byBook))
        Return New CLS_BLOQUE(Id("SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ = 'Libro7 Area " & n & "'"))
    End Function

    <Fact>
    Public Sub RefreshWorkSpaceAsksTheFiltersAndRefillsTheBookTable()
        ' byBook 0 means refresh goes straight to the filter dialog, with no replacement-book
        ' step.
        Dim b = AreaBook("1", 0)
        ' The filter captions come from DOC_VIEWS.Descripcion, in insert order.
        Dim d = Dialogs.Run(Sub() b.refreshWorkSpace(), Sub(f)
                                                            Assert.Equal({"Cantidad minima", "Excluir"}, Captions(f))
                                                            Type(f, "3", "kiwi")
                                                            Click(f, "btnAceptar")
                                                        End Sub)
        Assert.Empty(d.Messages)
        ' Worked trace with MinQty 3 and SkipItem kiwi. PERA (5) passes. UVA (1) is below the
        ' minimum. KIWI (9) is excluded even though the typed text is lowercase, so that
        ' comparison ignores case here. VIEJO is gone, so the table is emptied before the refill.
        Assert.Equal({"PERA"}, Col("SELECT ITEM FROM W71_ENC"))
        ' The typed values are saved back into DOC_VIEWS.Valor in ID order, so the next dialog
        ' starts from them.
        Assert.Equal({"3", "kiwi"}, Col("SELECT Valor FROM DOC_VIEWS WHERE CVE_DOC = 70501 ORDER BY ID"))
        Dim logged = "W7" & "1_ENC|" & b.CVE_BLOQ & "|TS"
        ' A successful refresh leaves two LOGBLQ rows. Each row holds the header table, the book
        ' id and the initials TS.
        Assert.Equal({logged, logged}, Col("SELECT CVE_BLQ || '|' || lst_cve_blq || '|' || iniciales FROM LOGBLQ WHERE CVE_BLQ = 'W71_ENC'"))

        ' cancelled: the table and the stored values stay as they were
        d = Dialogs.Run(Sub() b.refreshWorkSpace(), Sub(f)
                                                        ' Values are typed before cancelling to show that
                                                        ' cancelled input neither reaches the table nor
                                                        ' reaches Valor.
                                                        Type(f, "0", "")
                                                        Click(f, "btnCancelar")
                                                    End Sub)
        Assert.Equal({"PERA"}, Col("SELECT ITEM FROM W71_ENC"))
        Assert.Equal({"3", "kiwi"}, Col("SELECT Valor FROM DOC_VIEWS WHERE CVE_DOC = 70501 ORDER BY ID"))

        ' a date filter goes into the query as a quoted date
        db.Run("INSERT INTO DOC_VIEWS (CVE_DOC, Nombre, Descripcion, Tipo) VALUES (70501, 'Desde', 'Desde', 'DATETIME');" &
               "UPDATE BLOCK SET SQLBASE = REPLACE(SQLBASE, 'SKIPITEM', 'SKIPITEM AND S.ITEM <> DESDE') WHERE field_no = 70501")
        ' Only the first two rows are typed, so the new Desde filter stays blank. With MinQty 1,
        ' both PERA (5) and UVA (1) pass, and KIWI is still skipped. No messages appear, so the
        ' blank date still yields a query that runs.
        d = Dialogs.Run(Sub() b.refreshWorkSpace(), Sub(f)
                                                        Type(f, "1", "kiwi")
                                                        Click(f, "btnAceptar")
                                                    End Sub)
        Assert.Empty(d.Messages)
        Assert.Equal({"PERA", "UVA"}, Col("SELECT ITEM FROM W71_ENC ORDER BY ITEM"))
    End Sub

    <Fact>
    Public Sub RefreshWorkSpaceByBookReadsTheChosenReplacementBook()
        ' byBook 1 makes refresh first open frmRemplaceBooksinWS, which offers other books of the
        ' same template to read from.
        Dim b = AreaBook("2", 1)
        ' Two source books of template 706. Fuente A points at this area's own source table, and
        ' Fuente B points at a second one.
        db.Run("CREATE TABLE W72_SRCB (ITEM VARCHAR(20), QTY INT); INSERT INTO W72_SRCB VALUES ('MANGO', 7), ('KIWI', 8);" &
               "INSERT INTO BLOCK (DES_BLOQ, CVE_DOC, TAB_ENC) VALUES ('Libro7 Fuente A', 706, 'W72_SRC'), ('Libro7 Fuente B', 706, 'W72_SRCB')")
        Dim offered As New List(Of String)
        ' The handler tells the two dialogs apart by form name. It picks Fuente B in the
        ' replacement form and types filters in the other.
        Dim d = Dialogs.Run(Sub() b.refreshWorkSpace(True), Sub(f)
                                                                If f.Name = "frmRemplaceBooksinWS" Then
                                                                    Dim cbo = CType(f.Controls.Find("cboLibro0", True)(0), ComboBox)
                                                                    offered.AddRange(cbo.Items.Cast(Of String))
                                                                    cbo.SelectedItem = "Libro7 Fuente B"
                                                                    Click(f, "btnAceptar")
                                                                Else
                                                                    Type(f, "1", "KIWI")
                                                                    Click(f, "btnAceptar")
                                                                End If
                                                            End Sub)
        Assert.Empty(d.Messages)
        Assert.Equal({"Libro7 Fuente A", "Libro7 Fuente B"}, offered)
        ' The source now comes from W72_SRCB, which holds MANGO (7) and KIWI (8). With MinQty 1
        ' and KIWI skipped, only MANGO remains.
        Assert.Equal({"MANGO"}, Col("SELECT ITEM FROM W72_ENC"))

        ' the same book kept: nothing to refresh, no filter dialog
        Dim seen As New List(Of String)
        ' Accepting the replacement form without a new choice opens no filter dialog and leaves
        ' the table as it was.
        Dialogs.Run(Sub() b.refreshWorkSpace(True), Sub(f)
                                                        seen.Add(f.Name)
                                                        Click(f, "btnAceptar")
                                                    End Sub)
        Assert.Equal({"frmRemplaceBooksinWS"}, seen)
        Assert.Equal({"MANGO"}, Col("SELECT ITEM FROM W72_ENC"))
    End Sub

    ' ---------------------------------------------------------------- filter dialog and panels

    <Fact>
    Public Sub FilterDialogOverRowsWritesTheTypedValuesOnlyOnAccept()
        Dim dt As New DataTable()
        ' frmFiltros over a DataTable shows one row per DataRow, captioned by Descripcion. It
        ' writes into Valor.
        For Each c In {"Nombre", "Descripcion", "Tipo", "Longitud", "Decimales", "Valor"} : dt.Columns.Add(c) : Next
        dt.Rows.Add("Zona", "Zona de venta", "CHAR", "10", "0", "")
        dt.Rows.Add("Minimo", "Cantidad minima", "INT", "8", "0", "")
        Dim frm As New frmFiltros(dt)
        Dialogs.Run(Sub() frm.ShowDialog(), Sub(f)
                                                Assert.Equal({"Zona de venta", "Cantidad minima"}, Captions(f))
                                                ' The padded " 5 " is stored as "5", so values are
                                                ' trimmed on accept.
                                                Type(f, "Norte", " 5 ")
                                                Click(f, "btnAceptar")
                                            End Sub)
        Assert.True(frm.SeleccionOK)
        Assert.Equal({"Norte", "5"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Valor"))))

        ' A second dialog over the same table is cancelled. SeleccionOK stays False, and Valor
        ' keeps the earlier "Norte".
        Dim again As New frmFiltros(dt)
        Dialogs.Run(Sub() again.ShowDialog(), Sub(f)
                                                  Type(f, "Sur")
                                                  Click(f, "btnCancelar")
                                              End Sub)
        Assert.False(again.SeleccionOK)
        Assert.Equal("Norte", dt.Rows(0)("Valor"))
    End Sub

    <Fact>
    Public Sub FilterDialogOverAPanelAsksOnlyTheMarkedFiltersAndTheirF4ListsReadTheBookTable()
        ' SUR appears twice so the F4 list can show whether duplicates collapse.
        db.Run("CREATE TABLE W7F_ENC (ZONA VARCHAR(20)); INSERT INTO W7F_ENC VALUES ('SUR'), ('NORTE'), ('SUR')")
        Dim filtros As New Panel()
        ' The caption shown is the book, the connector and the label joined by spaces, as checked
        ' below ("Libro7 DE Zona").
        Dim asked As New CTRL_FILTRO(filtros, 707, "Libro7", "ZONA", "Zona", "DE", "Char", "W7F_ENC", "W7F_DET", 1)
        asked.addControl()
        Dim notAsked As New CTRL_FILTRO(filtros, 707, "Libro7", "FECHA", "Fecha", "DE", "DateTime", "W7F_ENC", "W7F_DET", 2)
        notAsked.addControl()
        Assert.Equal({"Libro7 DE Zona", "Libro7 DE Fecha"}, {asked.txtCampo.Text, notAsked.txtCampo.Text})
        ' F4 on the filter lists the distinct values of its column
        Dim seen As New List(Of String)
        ' The F4 list holds the distinct values of the ZONA column, sorted (NORTE, SUR). Pick
        ' writes SUR back into the filter box.
        Dialogs.Run(Sub() PressF4(asked.txtFiltro), Pick("SUR", seen))
        Assert.Equal({"NORTE", "SUR"}, seen)
        Assert.Equal("SUR", asked.txtFiltro.Text)

        ' A frmFiltros built over a panel shows only filters whose chkPreguntar is checked.
        ' notAsked is left unchecked and does not appear.
        asked.chkPreguntar.Checked = True
        Dim frm As New frmFiltros(filtros)
        Dialogs.Run(Sub() frm.ShowDialog(), Sub(f)
                                                Assert.Equal({"Libro7 DE Zona"}, Captions(f))
                                                Click(f, "btnAceptar")
                                            End Sub)
        Assert.True(frm.SeleccionOK)
    End Sub

    <Fact>
    Public Sub FilterPanelValidatesRepointsAndLooksUpTheHelpTable()
        ' Two help tables belonging to two books of template 708. ModifyTable moves a filter from
        ' the first to the second.
        db.Run("CREATE TABLE W7P_A (ART VARCHAR(20)); INSERT INTO W7P_A VALUES ('CLAVO');" &
               "CREATE TABLE W7P_B (ART VARCHAR(20)); INSERT INTO W7P_B VALUES ('TORNILLO'), ('ARANDELA');" &
               "INSERT INTO BLOCK (DES_BLOQ, CVE_DOC, TAB_ENC) VALUES ('Libro7 Origen', 708, 'W7P_A'), ('Libro7 Destino', 708, 'W7P_B')")
        Dim dt As New DataTable()
        ' Filter definitions for CTRL_PNLFILTROS. ART has help table W7P_A. DESDE is a date with
        ' no help table.
        For Each c In {"Filtro", "Descripcion", "TipoCampo", "Campo", "TablaAyuda", "Pregunta"} : dt.Columns.Add(c) : Next
        dt.Rows.Add("ART", "Origen: Articulo", "CHAR", "ART", "W7P_A", "=")
        dt.Rows.Add("DESDE", "Desde", "DATETIME", "", "", ">=")
        ' The filter panel is placed inside a form of this type. pnl attaches itself to grupos, as
        ' the Parent check shows.
        Dim host As New LORVAVEX.PROCNASA.Forms.Generic.FRM_EBook_Grl1()
        Dim grupos As New Panel()
        host.Controls.Add(grupos)
        Dim pnl As New CTRL_PNLFILTROS(dt, grupos)
        pnl.addControl()
        Assert.Same(grupos, pnl.Parent)
        Assert.Equal({"Origen: Articulo", "Desde"}, Captions(pnl))
        ' With every filter blank, validation fails. With only the first filter typed it passes,
        ' so the blank date does not block it.
        Assert.False(pnl.ValidaFiltros())
        Type(pnl, "X")
        Assert.True(pnl.ValidaFiltros())

        Dim art = CType(pnl.pnlAreaTrabajo.Controls(0), CTRL_SELFILTRO)
        ' ModifyTable(from, to) repoints filters from the source book to the target. The help
        ' table becomes W7P_B, and "Origen: Articulo" reads "Libro7 Destino: Articulo".
        pnl.ModifyTable(New CLS_BLOQUE(Id("SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ = 'Libro7 Origen'")), New CLS_BLOQUE(Id("SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ = 'Libro7 Destino'")))
        Assert.Equal({"W7P_B", "Libro7 Destino: Articulo"}, {art.TablaAyuda, art.descFiltro})
        Dim seen As New List(Of String)
        ' F4 now lists the target table's values, sorted: ARANDELA, TORNILLO.
        Dim d = Dialogs.Run(Sub() PressF4(art.txtFiltro), Pick("TORNILLO", seen))
        Assert.Empty(d.Messages)
        Assert.Equal({"ARANDELA", "TORNILLO"}, seen)
        Assert.Equal("TORNILLO", art.txtFiltro.Text)
    End Sub

    ' ---------------------------------------------------------------- ModFunciones work tables

    <Fact>
    Public Sub ReconstructEncRebuildsTheWorkTableFromTheQuery()
        ' The source has the work columns plus ITEM. Two rows fall under ItemId 100 and one falls
        ' above it, which lets the two rebuilds below select different rows.
        db.Run("CREATE TABLE W7R_SRC (ItemId INT, CONSL VARCHAR(10), WORKS VARCHAR(10), MANPOWER VARCHAR(10), TITLE VARCHAR(10), ACTIVITY VARCHAR(10), " &
               "CONTRATO VARCHAR(10), CVE_BLOQ INT, PP VARCHAR(1), INIC VARCHAR(10), ITEM VARCHAR(20));" &
               "INSERT INTO W7R_SRC (ItemId, CVE_BLOQ, ITEM) VALUES (10, 5, 'cable'), (20, 5, 'tubo'), (600, 0, 'caja');" &
               "INSERT INTO BLOCK (DES_BLOQ, CVE_DOC, TAB_ENC) VALUES ('Libro7 Rehecho', 709, 'W7R_ENC')")
        Dim b As New CLS_BLOQUE(Id("SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ = 'Libro7 Rehecho'"))
        Assert.False(chkifTableExists("W7R_ENC_TS"))
        Dim ok = False
        ' reconstructEnc builds the named table from the query and returns True. CVE_BLOQ comes
        ' out as the given book's id instead of the source's 5, PP as N and INIC as TS. No table
        ' is made under the book's own header name W7R_ENC.
        Dim d = Dialogs.Run(Sub() ok = reconstructEnc("select ItemId, CONSL, WORKS, MANPOWER, TITLE, ACTIVITY, CONTRATO, CVE_BLOQ, PP, INIC, ITEM from W7R_SRC where ItemId < 100", "W7R_ENC_TS", b))
        Assert.Empty(d.Messages)
        Assert.True(ok)
        Assert.True(chkifTableExists("W7R_ENC_TS"))
        Assert.False(chkifTableExists("W7R_ENC"))
        Assert.Equal({"10|10||||||" & b.CVE_BLOQ & "|N|TS|cable", "20|10|80|90|100|110||" & b.CVE_BLOQ & "|N|TS|tubo"},
                     db.Table("SELECT * FROM W7R_ENC_TS ORDER BY ItemId").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
        ' a second rebuild replaces the table; a query that fails leaves False
        Assert.True(reconstructEnc("select ItemId, CONSL, WORKS, MANPOWER, TITLE, ACTIVITY, CONTRATO, CVE_BLOQ, PP, INIC, ITEM from W7R_SRC where ItemId > 100", "W7R_ENC_TS", b))
        Assert.Equal({"600"}, Col("SELECT ItemId FROM W7R_ENC_TS"))
        ' An unknown column makes the rebuild return False and show exactly one message.
        d = Dialogs.Run(Sub() ok = reconstructEnc("select NOPE from W7R_SRC", "W7R_ENC_TS", b))
        Assert.False(ok)
        Assert.Single(d.Messages)
    End Sub

    <Fact>
    Public Sub ModifyQueryAsksForReplacementBooksOnlyForABookReport()
        db.Run("INSERT INTO BLOCK (DES_BLOQ, CVE_DOC, TAB_ENC) VALUES ('Libro7 Q1', 710, 'W7Q_1'), ('Libro7 Q2', 710, 'W7Q_2')")
        ' With b_IsByBook unset, ModifyQuery returns "" and opens no form. The none list records
        ' any form, to prove that.
        Dim rep = db.Table("SELECT CVE_BLOQ, b_IsByBook FROM BLOCK WHERE DES_BLOQ = 'Libro7 Q1'")
        Dim none As New List(Of String)
        Dialogs.Run(Sub() Assert.Equal("", ModifyQuery("SELECT * FROM W7Q_1", "C", rep)), Sub(f) none.Add(f.Name))
        db.Run("UPDATE BLOCK SET b_IsByBook = 1 WHERE DES_BLOQ = 'Libro7 Q1'")
        ' CVE_BLOQ is read as 0 here, and b_IsByBook is now 1. With these values the
        ' replacement-book dialog opens.
        rep = db.Table("SELECT 0 AS CVE_BLOQ, b_IsByBook FROM BLOCK WHERE DES_BLOQ = 'Libro7 Q1'")
        Dim q As String = Nothing
        Dialogs.Run(Sub() q = ModifyQuery("SELECT * FROM W7Q_1", "C", rep), Sub(f)
                                                                                 CType(f.Controls.Find("cboLibro0", True)(0), ComboBox).SelectedItem = "Libro7 Q2"
                                                                                 Click(f, "btnAceptar")
                                                                             End Sub)
        Assert.Empty(none)
        ' Choosing Libro7 Q2 replaces the source book's table W7Q_1 with W7Q_2 in the query text.
        ' Cancelling gives "".
        Assert.Equal("SELECT * FROM W7Q_2", q)
        Dialogs.Run(Sub() q = ModifyQuery("SELECT * FROM W7Q_1", "C", rep), Sub(f) Click(f, "btnCancelar"))
        Assert.Equal("", q)
    End Sub

    <Fact>
    Public Sub MappingRowsAreCopiedUpdatedAndDeleted()
        ' Three mapping tables with identity keys. status_check defaults to 0, so any other value
        ' seen later was written by the code.
        db.Run("CREATE TABLE W7M_PASS (ItemId INT IDENTITY(1,1) PRIMARY KEY, CVE_BLOQ INT, INIC VARCHAR(10), TabPass_Id VARCHAR(10), SheetName VARCHAR(20), SheetAlias VARCHAR(20), " &
               "MapColumn_Id VARCHAR(10), MapColumn_SequenceNum VARCHAR(10), MapColumn_Name VARCHAR(20), MapColumn_Alias VARCHAR(20), MapColumn_DataType VARCHAR(10), MapColumn_Visible VARCHAR(5), status_check INT DEFAULT 0);" &
               "CREATE TABLE W7M_PUESS (ItemId INT IDENTITY(1,1) PRIMARY KEY, CVE_BLOQ INT, INIC VARCHAR(10), TabPuess_Id VARCHAR(10), Category VARCHAR(20), Category_Id VARCHAR(10), TabPuess_Name VARCHAR(20), MapColumn_SequenceNum VARCHAR(10), status_check INT DEFAULT 0);" &
               "CREATE TABLE W7M_GRP (ItemId INT IDENTITY(1,1) PRIMARY KEY, CVE_BLOQ INT, INIC VARCHAR(10), codigo VARCHAR(10), Codigo1 VARCHAR(10), descripcion VARCHAR(30), MapColumn_SequenceNum VARCHAR(10), status_check INT DEFAULT 0)")
        Dim dt As New DataTable()
        ' One DataTable carries the columns of all three mapping tables. Each insert and update
        ' function reads only the columns it needs.
        For Each c In {"TabPass_Id", "TabPass_SheetName", "TabPass_SheetAlias", "MapColumn_Id", "MapColumn_SequenceNum", "MapColumn_Name", "MapColumn_Alias", "MapColumn_DataType", "MapColumn_Visible", "status_check", "Category", "Category_Id", "Codigo1", "descripcion"}
            dt.Columns.Add(c)
        Next
        ' The apostrophe in Col'A must reach the table intact, so insert escapes its text values.
        dt.Rows.Add("P1", "Hoja", "H", "M1", "1", "Col'A", "A", "T", "1", "2", "Cat", "C1", "X1", "Uno")
        dt.Rows.Add("P2", "Hoja", "H", "M2", "2", "ColB", "B", "N", "0", "2", "Cat", "C2", "X2", "Dos")
        Dim d = Dialogs.Run(Sub()
                                ' Each insert stamps the book id 711 and INIC TS. It copies
                                ' status_check from the row.
                                insertTabPassBook(dt, "W7M_PASS", 711)
                                insertTabPuessBook(dt, "W7M_PUESS", 711)
                                insertGroupsBook(dt, "W7M_GRP", 711)
                            End Sub)
        Assert.Equal({"711|TS|P1|Col'A|2", "711|TS|P2|ColB|2"}, Col("SELECT CVE_BLOQ || '|' || INIC || '|' || TabPass_Id || '|' || MapColumn_Name || '|' || status_check FROM W7M_PASS ORDER BY ItemId"))
        Assert.Equal({"P1|C1|1|2", "P2|C2|2|2"}, Col("SELECT TabPuess_Id || '|' || Category_Id || '|' || MapColumn_SequenceNum || '|' || status_check FROM W7M_PUESS ORDER BY ItemId"))
        Assert.Equal({"P1|X1|Uno|2", "P2|X2|Dos|2"}, Col("SELECT codigo || '|' || Codigo1 || '|' || descripcion || '|' || status_check FROM W7M_GRP ORDER BY ItemId"))

        ' update: existing keys are rewritten, new keys are added
        dt.Rows(0)("MapColumn_Name") = "Nueva" : dt.Rows(0)("Category_Id") = "C9" : dt.Rows(0)("descripcion") = "Uno bis"
        ' Row 1 gets a new key, P3, and status_check 1. This tests adding a row next to an
        ' untouched P2.
        dt.Rows(1)("TabPass_Id") = "P3" : dt.Rows(1)("status_check") = "1"
        ' Messages of the second run are appended to d, so the single check at the end covers both
        ' runs.
        d.Messages.AddRange(Dialogs.Run(Sub()
                                            updateTabPassBook(dt, "W7M_PASS", 711)
                                            updateTabPuessBook(dt, "W7M_PUESS", 711)
                                            updateGroupsBook(dt, "W7M_GRP", 711)
                                        End Sub).Messages)
        ' The P1 row is rewritten in place. P3 is added as a new row with status 1 from the
        ' DataTable, and P2 is left as inserted.
        Assert.Equal({"P1|Nueva|2", "P2|ColB|2", "P3|ColB|1"}, Col("SELECT TabPass_Id || '|' || MapColumn_Name || '|' || status_check FROM W7M_PASS ORDER BY ItemId"))
        Assert.Equal({"P1|C9|1", "P2|C2|2", "P3|C2|2"}, Col("SELECT TabPuess_Id || '|' || Category_Id || '|' || MapColumn_SequenceNum FROM W7M_PUESS ORDER BY ItemId"))
        Assert.Equal({"P1|Uno bis", "P2|Dos", "P3|Dos"}, Col("SELECT codigo || '|' || descripcion FROM W7M_GRP ORDER BY ItemId"))

        ' delete: only rows with status_check 2
        DeleteTabPassBook(dt, "W7M_PASS")
        ' Deletion is driven by the DataTable rows, matched on TabPass_Id. Row 0 (P1, status 2) is
        ' removed. Row 1 (P3, status 1) is kept, and P2 stays because no row names it.
        Assert.Equal({"P2", "P3"}, Col("SELECT TabPass_Id FROM W7M_PASS ORDER BY ItemId"))
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub InicializaConfigReadsTheHostSettings()
        ' The book connection string is captured first, to show that inicializaConfig leaves it
        ' unchanged. The system and pass strings are set, and the license values stay at zero or
        ' empty.
        Dim book = CLS_CONFIG.CONN_STRING_BOOK
        Dim d = Dialogs.Run(Sub() inicializaConfig())
        Assert.Empty(d.Messages)
        Assert.Equal({"Data Source=estuder.test", "Data Source=pass.test", book}, {CLS_CONFIG.CONN_STRING_SIST, CLS_CONFIG.CONN_STRING_PASS, CLS_CONFIG.CONN_STRING_BOOK})
        Assert.Equal({0, 0}, {CLS_CONFIG.LicenseCode, CLS_CONFIG.ProjectCode})
        Assert.Equal("", CLS_CONFIG.LicenseSerial)
    End Sub

    ' ---------------------------------------------------------------- CLS_WORKSPACE

    Private Const WorkCols As String = "ItemId, CONSL, WORKS, MANPOWER, TITLE, ACTIVITY, CONTRATO, CVE_BLOQ, PP, INIC"

    ' A work-area book W7W<n>_ENC with its report (query over W7W<n>_SRC) and one report filter.
    Private Function WorkArea(n As String, query As String) As Integer
        ' Source rows with ItemId 5, 15 and 25 give a MaxId filter something to cut.
        db.Run(String.Format("CREATE TABLE W7W{0}_SRC (ItemId INT, CONSL VARCHAR(10), WORKS VARCHAR(10), MANPOWER VARCHAR(10), TITLE VARCHAR(10), ACTIVITY VARCHAR(10), " &
               "CONTRATO VARCHAR(10), CVE_BLOQ INT, PP VARCHAR(1), INIC VARCHAR(10));" &
               "INSERT INTO W7W{0}_SRC (ItemId, CVE_BLOQ) VALUES (5, 1), (15, 1), (25, 1);" &
               "INSERT INTO BLOCK (DES_BLOQ, CVE_DOC, AREAT, TAB_ENC) VALUES ('Libro7 WS{0}', 712, 1, 'W7W{0}_ENC')", n))
        Dim bid = Id("SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ = 'Libro7 WS" & n & "'")
        ' Save returns the report id. The report is linked to the book through MINETRA_REPO_CONFW
        ' and given one INT filter, MaxId, captioned Hasta, with question "<=".
        Dim rid = New CLS_Reportes With {.Nombre = "RPT7_WS" & n, .Cadena = "SIN LIBROS", .SentenciaSql = query}.Save()
        db.Run("INSERT INTO MINETRA_REPO_CONFW (x, nombre, cve_bloq) VALUES (" & rid & ", 'RPT7_WS" & n & "', " & bid & ");" &
               "INSERT INTO MINETRA_REPORTES_VAR (x, Orden, Nombre, Descripcion, Tipo, Filtro, TipoCampo, Campo, Pregunta) VALUES (" & rid & ", 1, 'MaxId', 'Hasta', 'INT', 'MaxId', 'INT', '', '<=')")
        Return bid
    End Function

    <Fact>
    Public Sub WorkspaceRefreshAsksTheFiltersAndRebuildsTheSessionTable()
        Dim bid = WorkArea("1", "select " & WorkCols & " from W7W1_SRC where ItemId <= MAXID")
        Dim ws As New CLS_WORKSPACE(bid)
        Assert.Equal("W7W1_ENC", ws.TableName)
        ' Before any refresh, the work table does not exist, so getTableStruct returns Nothing.
        Assert.Null(ws.getTableStruct())
        Dim ok = False
        ' With MaxId 15, ItemIds 5 and 15 pass and 25 does not. The session table W7W1_ENC_TS is
        ' built, TableName switches to it, and the base table holds the same rows.
        Dim d = Dialogs.Run(Sub() ok = ws.refresh(), Sub(f)
                                                          Type(f, "15")
                                                          Click(f, "btnAceptar")
                                                      End Sub)
        Assert.Empty(d.Messages)
        Assert.True(ok)
        Assert.Equal("W7W1_ENC_TS", ws.TableName)
        Assert.Equal({"5", "15"}, Col("SELECT ItemId FROM W7W1_ENC_TS ORDER BY ItemId"))
        Assert.Equal({"5", "15"}, Col("SELECT ItemId FROM W7W1_ENC ORDER BY ItemId"))
        Assert.Equal(WorkCols.Split(","c).Select(Function(c) c.Trim.ToUpper), ws.getTableStruct().Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName.ToUpper))
        ' BOOK_SESS_WS keeps the filter text and the query with MAXID replaced by 15, under QAName
        ' TS.
        Assert.Equal({"Hasta  15|select " & WorkCols & " from W7W1_SRC where ItemId <= 15"},
                     Col("SELECT FilterSelection || '|' || SqlStatement FROM BOOK_SESS_WS WHERE QAName = 'TS' AND WSReport_Id = " & ws.objReport.Id))
        ' a later workspace of the book opens the session copy and its saved settings
        Dim again As New CLS_WORKSPACE(bid)
        Assert.Equal({"W7W1_ENC_TS", "Hasta  15"}, {again.TableName, again.objSessWS.FilterSelection})
        ' cancelled: True, and nothing is rebuilt
        db.Run("DELETE FROM W7W1_SRC")
        d = Dialogs.Run(Sub() ok = again.refresh(), Sub(f) Click(f, "btnCancelar"))
        Assert.True(ok)
        Assert.Equal(2, Col("SELECT * FROM W7W1_ENC_TS").Count)
    End Sub

    <Fact>
    Public Sub WorkspaceModifyTablesTakesTheReportDialogAndSavesTheSession()
        ReportTests.EnsureConfig(db)
        Dim bid = WorkArea("2", "select " & WorkCols & " from W7W2_SRC")
        Dim ws As New CLS_WORKSPACE(bid)
        Dim ok = False
        ' This dialog may open a form without a filter panel, and the handler closes that form.
        ' Otherwise it types 20 and presses Button1.
        Dim d = Dialogs.Run(Sub() ok = ws.ModifyTables(Nothing, "0"), Sub(f)
                                                                            If f.Controls.Find("pnlAreaTrabajo", True).Length = 0 Then f.Close() : Return ' the dialog built no filters
                                                                            Type(f, "20")
                                                                            Click(f, "Button1")
                                                                        End Sub)
        Assert.Empty(d.Messages)
        Assert.True(ok)
        Assert.Equal("W7W2_ENC_TS", ws.TableName)
        ' This query has no MAXID, so 20 does not narrow it, and all three rows land in the
        ' session table. The saved text takes the form "Hasta <= 20".
        Assert.Equal(3, Col("SELECT * FROM W7W2_ENC_TS").Count)
        Assert.Equal({"Hasta <= 20"}, Col("SELECT FilterSelection FROM BOOK_SESS_WS WHERE QAName = 'TS' AND WSReport_Id = " & ws.objReport.Id))
        ' a book without a report
        db.Run("INSERT INTO BLOCK (DES_BLOQ, CVE_DOC, AREAT, TAB_ENC) VALUES ('Libro7 WS sin reporte', 712, 1, 'W7W0_ENC')")
        ' Book with no report link. ModifyTables returns False and shows one message.
        Dim none As New CLS_WORKSPACE(Id("SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ = 'Libro7 WS sin reporte'"))
        d = Dialogs.Run(Sub() Assert.False(none.ModifyTables(Nothing)))
        Assert.Equal({"No existe el reporte asociado a este libro"}, d.Messages)
    End Sub

    <Fact>
    Public Sub WorkspaceModifyTablesWithArgumentsSwapsTheChainBookForTheNamedOne()
        ReportTests.EnsureConfig(db)
        Dim cols = "(ItemId INT, CONSL VARCHAR(10), WORKS VARCHAR(10), MANPOWER VARCHAR(10), TITLE VARCHAR(10), ACTIVITY VARCHAR(10), CONTRATO VARCHAR(10), CVE_BLOQ INT, PP VARCHAR(1), INIC VARCHAR(10))"
        ' W7CH_MRP, the table the report reads, is empty. W7CH_TGT holds 31 and 32, so the rows
        ' that arrive show which book was read.
        db.Run("CREATE TABLE W7CH_MRP " & cols & "; CREATE TABLE W7CH_TGT " & cols & "; INSERT INTO W7CH_TGT (ItemId, CVE_BLOQ) VALUES (31, 1), (32, 1);" &
               "CREATE TABLE W7CH_CVT (CVE_GEN VARCHAR(5)); INSERT INTO W7CH_CVT VALUES ('ZQ');" &
               "INSERT INTO BLOCK (DES_BLOQ, TAB_ENC) VALUES ('X7M_CHAINBK1', 'W7CH_MRP'), ('X7E_CHAINBK2', 'W7CH_BOC'), ('X7C_CHAINBK3', 'W7CH_TQJ'), ('CVT', 'W7CH_CVT')," &
               "('ZQM_X3', 'W7CH_TGT'), ('ZQE_X3', 'W7CH_TGE'), ('ZQC_X3', 'W7CH_TGC');" &
               "INSERT INTO BLOCK (DES_BLOQ, CVE_DOC, AREAT, TAB_ENC) VALUES ('Libro7 WS chain', 712, 1, 'W7CH_ENC')")
        Dim bid = Id("SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ = 'Libro7 WS chain'")
        ' The chain XML lists the M, E and C chain books by id. In LIKE, _ matches any single
        ' character, here the trailing digit.
        Dim chain = "<Chain><ReportQuestions><REPTITLE>Cadena</REPTITLE></ReportQuestions>" &
                    String.Concat({"M", "E", "C"}.Select(Function(p) "<WSBLOQBOOK><CVE_BLOQ>" & Id("SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ LIKE 'X7" & p & "_CHAINBK_'") & "</CVE_BLOQ></WSBLOQBOOK>")) & "</Chain>"
        Dim rid = New CLS_Reportes With {.Nombre = "RPT7_WSCH", .Cadena = chain, .SentenciaSql = "select " & WorkCols & " from W7CH_MRP"}.Save()
        db.Run("INSERT INTO MINETRA_REPO_CONFW (x, nombre, cve_bloq) VALUES (" & rid & ", 'RPT7_WSCH', " & bid & ")")
        Dim ws As New CLS_WORKSPACE(bid)
        Dim ok = False
        ' Only visible forms are answered. The messages are joined so a failure prints their text.
        Dim d = Dialogs.Run(Sub() ok = ws.ModifyTables(Nothing, "0", "X", "3"), Sub(f) If f.Visible Then Click(f, "Button1"))
        Assert.Equal("", String.Join("|", d.Messages))
        Assert.True(ok)
        ' With arguments "X" and "3", the rows come from W7CH_TGT, the table of ZQM_X3, instead of
        ' the empty W7CH_MRP.
        Assert.Equal({"31", "32"}, Col("SELECT ItemId FROM W7CH_ENC_TS ORDER BY ItemId"))
        ' The run leaves no TEMPORAL_REP.XML behind in the ReportesXML folder.
        Assert.False(IO.File.Exists(IO.Path.Combine(Environment.CurrentDirectory, "ReportesXML", "TEMPORAL_REP.XML")))
    End Sub

    ' ---------------------------------------------------------------- pure helpers

    <Fact>
    Public Sub SoloNumerosLetsDigitsControlKeysAndOneDecimalPointThrough()
        ' Key codes: 55 is "7" and passes. 65 is "A" and gives 0. Backspace (8) and Enter (13)
        ' pass. "." (46) passes only while the text has no point yet ("12"), and gives 0 for
        ' "1.2".
        Assert.Equal({CShort(55), 0S, 8S, 13S, 46S, 0S}, {SoloNumeros(55, ""), SoloNumeros(65, ""), SoloNumeros(8, ""), SoloNumeros(13, ""), SoloNumeros(46, "12"), SoloNumeros(46, "1.2")})
    End Sub

    <Fact>
    Public Sub CaracteresPermitidosKeepsLowerCaseLettersDigitsSpacesAndUnderscores()
        ' Trace: "  aB! c_1-ñ  " loses B, !, - and ñ, which leaves "  a c_1  ". Trimming gives "a
        ' c_1". Upper-case letters are dropped, not lowered. Only spaces yields "".
        Assert.Equal("a c_1", CaracteresPermitidos("  aB! c_1-ñ  "))
        Assert.Equal("", CaracteresPermitidos("   "))
    End Sub

    <Fact>
    Public Sub ReservedNamesAndSqlEscape()
        ' Reserved-name matching trims and ignores case. sqlEscape doubles each single quote and
        ' returns Nothing for Nothing.
        Assert.True(isReservedName(" itemid "))
        Assert.False(isReservedName("ITEM"))
        Assert.Equal({"O''Neil''s", "''", "sin", Nothing}, {sqlEscape("O'Neil's"), sqlEscape("'"), sqlEscape("sin"), sqlEscape(Nothing)})
    End Sub
End Class
