Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports System.Windows.Forms
Imports LORVAVEX.PROCNASA.GLOBAL

''' <summary>Core database jobs against the SQL Server stand-in, with rows each test writes.</summary>
<Collection("Database")>
Public Class CoreDatabaseTests
    ''' <summary>
    ''' Shared database access used by every test in this class, both to seed rows with Run and to
    ''' check results with Table.
    ''' </summary>
    Private ReadOnly db As Db

    Public Sub New(db As Db)
        Me.db = db
    End Sub

    ''' <summary>
    ''' Returns how many rows the query yields, not a scalar result. Callers therefore pass SELECT *
    ''' queries, because a SELECT COUNT(*) query here would always give 1.
    ''' </summary>
    Private Function Count(sql As String) As Integer
        Return db.Table(sql).Rows.Count
    End Function

    ' ---------------------------------------------------------------- B3 lists

    <Fact>
    Public Sub ImportListAndBookAndTemplateListsComeFromTheSettings()
        ' Seeds book 501 with template 601 and two column rows: A with INCLUDE_COLUMN 'ON' and B
        ' with 'OFF'. It also adds template 602, which exists only in tb_eBook_templates, so the
        ' lists below can be told apart by where each code comes from.
        db.Run("INSERT INTO EXCEL_IMPORT_CNF (BOOK_CODE,TEMPLATE_CODE,WORKSHEET_NAME,BOOK_NAME,LAST_IMPORT_DATE,LAST_FILE_IMPORTED,INCLUDE_COLUMN,COLUMN_NAME,COLUMN_TYPE) VALUES " &
               "(501,601,'Hoja','Ventas','2024-01-02','v.xls','ON','A','T'),(501,601,'Hoja','Ventas','2024-01-02','v.xls','OFF','B','N');" &
               "INSERT INTO tb_eBook_templates (Template_Code, sheet_name) VALUES (602, 'Base')")
        Dim lst As CLS_EXCEL_IMPORT_LIST = Nothing
        ' The list is built inside Dialogs.Run so any message box it raises is closed and
        ' recorded. The instance leaves through the captured lst variable.
        Dialogs.Run(Sub() lst = New CLS_EXCEL_IMPORT_LIST())
        Dim item = lst.list.Single(Function(x) x.bookCode = 501)
        ' ColumnCode(0) is 0 because only column A (index 0) is 'ON'. The 'OFF' column B does not
        ' start the list.
        Assert.Equal(New Integer() {601, 0}, {item.templateCode, item.ColumnCode(0)})
        Assert.Equal("Ventas", item.BookName)
        Assert.Contains(Ints(CLS_EXCEL_IMPORT_LIST.getAllBookList(), "BookCode"), Function(v) v = 501)
        Assert.Contains(Ints(CLS_EXCEL_IMPORT_LIST.getAllTemplatesList(), "Template_Code"), Function(v) v = 602)
        ' The common-templates list is expected to hold 602, which is present in
        ' tb_eBook_templates. It must not hold 601, which appears only in the import settings.
        Dim basic = Ints(CLS_EXCEL_IMPORT_LIST.getAllCommonTemplatesList(), "Template_Code")
        Assert.Contains(602, basic)
        Assert.DoesNotContain(601, basic)
    End Sub

    ''' <summary>
    ''' Reads one column of every row as Integer through CInt. A DBNull value in that column would
    ''' make CInt throw.
    ''' </summary>
    Private Shared Function Ints(dt As DataTable, col As String) As List(Of Integer)
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) CInt(r(col))).ToList()
    End Function

    ' ---------------------------------------------------------------- B1 Excel import settings

    <Fact>
    Public Sub ExcelImportSettingsAreSavedLoadedAndReplaced()
        ' The apostrophe in "O'Neil" checks that names holding quotes survive saving and
        ' reloading. IncludeColumn marks columns 0 and 2 as 'ON' and column 1 as 'OFF'.
        Dim cnf As New CLS_EXCEL_IMPORT_CNF() With {.bookCode = 511, .templateCode = 611, .BookName = "O'Neil", .WorkSheetName = "Hoja1",
            .lastFileImported = "c:\a.xls", .IncludeColumn = {"ON", "OFF", "ON"}, .ColumnName = {"A", "B", "C"}, .ColumnType = {"T", "N", "D"}}
        Dim byBook As CLS_EXCEL_IMPORT_CNF = Nothing
        Dim d = Dialogs.Run(Sub()
                                cnf.saveConf()
                                byBook = New CLS_EXCEL_IMPORT_CNF(511, 611, "O'Neil")
                            End Sub)
        ' ColumnCode lists the indexes of the 'ON' columns. For the flags ON, OFF, ON that is {0,
        ' 2}.
        Assert.Equal(New Integer() {0, 2}, byBook.ColumnCode)
        Assert.Equal({"Hoja1", "c:\a.xls"}, {byBook.WorkSheetName, byBook.lastFileImported})
        ' lastImportDate is compared by date only, because saving stamps the current date and
        ' time.
        Assert.Equal(Date.Today, byBook.lastImportDate.Date)
        ' The constructor that takes only a template code finds the book saved under it, 511.
        Assert.Equal(511, New CLS_EXCEL_IMPORT_CNF(611).bookCode)
        Dim info = CLS_EXCEL_IMPORT_CNF.getConfigInfo(611)
        ' getConfigInfo returns every column row, including the 'OFF' one, in the order A, B, C.
        Assert.Equal({"A", "B", "C"}, info.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("COLUMN_NAME"))))

        Dim dt As New DataTable()
        ' Builds a table with the column names replaceConfigInfo reads. The template code is
        ' passed as a separate argument, so it is not a column here.
        For Each c In {"WORKSHEET_NAME", "LAST_FILE_IMPORTED", "INCLUDE_COLUMN", "COLUMN_NAME", "COLUMN_TYPE"} : dt.Columns.Add(c) : Next
        dt.Rows.Add("H2", "b.xls", "ON", "X", "T")
        dt.Rows.Add("H2", "b.xls", "OFF", "Y", "N")
        ' The messages from this second run are appended to d's list, so the single Assert.Empty
        ' below covers both runs. A return of 0 means success.
        d.Messages.AddRange(Dialogs.Run(Sub() Assert.Equal(0, CLS_EXCEL_IMPORT_CNF.replaceConfigInfo(611, dt))).Messages)
        Assert.Empty(d.Messages)
        ' Replaced rows are stored with BOOK_CODE -1. The next check shows that the two rows are
        ' also the only rows left for 611, so the three old book-511 rows are gone.
        Assert.Equal(2, Count("SELECT * FROM EXCEL_IMPORT_CNF WHERE TEMPLATE_CODE = 611 AND BOOK_CODE = -1"))
        Assert.Equal(2, Count("SELECT * FROM EXCEL_IMPORT_CNF WHERE TEMPLATE_CODE = 611"))
        ' no rows: the old ones go and nothing comes in
        dt.Rows.Clear()
        ' An empty table still returns 0. It removes the old rows and inserts none.
        Assert.Equal(0, CLS_EXCEL_IMPORT_CNF.replaceConfigInfo(611, dt))
        Assert.Equal(0, Count("SELECT * FROM EXCEL_IMPORT_CNF WHERE TEMPLATE_CODE = 611"))
        ' A Nothing table is rejected with -1 rather than treated as empty.
        Assert.Equal(-1, CLS_EXCEL_IMPORT_CNF.replaceConfigInfo(611, Nothing))
    End Sub

    <Fact>
    Public Sub ExcelImportSettingsUnknownCodesKeepDefaultsAndANeverImportedBookSaysSo()
        Dim d = Dialogs.Run(Sub()
                                ' Codes with no saved rows leave bookCode and templateCode at -1.
                                ' No message is shown, as the check after the run confirms.
                                Dim none As New CLS_EXCEL_IMPORT_CNF(519, 619, "Nada")
                                Assert.Equal({-1, -1}, {none.bookCode, none.templateCode})
                                ' The template-only constructor leaves ColumnCode as Nothing when
                                ' the template is unknown, rather than giving an empty array.
                                Assert.Null(New CLS_EXCEL_IMPORT_CNF(619).ColumnCode)
                            End Sub)
        Assert.Empty(d.Messages)
        ' This row has a NULL LAST_IMPORT_DATE and no column fields, which represents a book that
        ' has never been imported.
        db.Run("INSERT INTO EXCEL_IMPORT_CNF (BOOK_CODE,TEMPLATE_CODE,BOOK_NAME,WORKSHEET_NAME,LAST_IMPORT_DATE) VALUES (518,618,'Nueva','H',NULL)")
        Dim half As CLS_EXCEL_IMPORT_CNF = Nothing
        d = Dialogs.Run(Sub() half = New CLS_EXCEL_IMPORT_CNF(518, 618, "Nueva"))
        ' Loading such a book shows exactly one message, and that message starts with "New".
        Assert.StartsWith("New", Assert.Single(d.Messages))
        ' Appending "" turns a Nothing ColumnName(0) into "". The check therefore accepts either a
        ' null or an empty first column name.
        Assert.Equal({"H", ""}, {half.WorkSheetName, half.ColumnName(0) & ""})
    End Sub

    ' ---------------------------------------------------------------- B2 virtual-file settings

    <Fact>
    Public Sub VirtualFileSettingsAreSavedLoadedAndReplaced()
        ' These virtual-file settings use 'Y'/'N' flags rather than 'ON'/'OFF'. They also carry
        ' key-column flags and original column names.
        Dim cnf As New CLS_FILE_VIRTUAL_CNF() With {.bookCode = 521, .templateCode = 621, .BookName = "Libro", .WorkSheetName = "S1", .lastFileImported = "f.xls",
            .IncludeColumn = {"Y", "N"}, .ColumnName = {"A", "B"}, .ColumnType = {"T", "N"}, .KeyColumn = {"Y", "N"}, .OriginalName = {"ColA", "ColB"}}
        Dim loaded As CLS_FILE_VIRTUAL_CNF = Nothing
        Dim d = Dialogs.Run(Sub()
                                cnf.saveConf()
                                loaded = New CLS_FILE_VIRTUAL_CNF(521, 621, "Libro")
                            End Sub)
        Assert.Empty(d.Messages)
        ' Exactly one column is included, and it is A. The check goes through ColumnName by that
        ' index instead of assuming a position.
        Assert.Equal("A", loaded.ColumnName(Assert.Single(loaded.ColumnCode))) ' rows come in no set order
        Assert.Equal({"S1", "f.xls"}, {loaded.WorkSheetName, loaded.lastFileImported})
        ' The saved row keeps the original name, the key flag and the book name in the
        ' book_description column of tb_eBook_templates.
        Assert.Equal(1, Count("SELECT * FROM tb_eBook_templates WHERE Template_Code = 621 AND original_Name = 'ColA' AND keyColumn = 'Y' AND book_description = 'Libro'"))
        Assert.Equal(521, New CLS_FILE_VIRTUAL_CNF(621).bookCode)
        Assert.Equal(2, CLS_FILE_VIRTUAL_CNF.getConfigInfo(621).Rows.Count)

        Dim dt = CLS_FILE_VIRTUAL_CNF.getConfigInfo(621)
        ' Renames target column B to Z in the loaded table, so the replace below has to write the
        ' edited rows back.
        dt.Select("targetColumn = 'B'")(0)("targetColumn") = "Z"
        Assert.Equal(0, CLS_FILE_VIRTUAL_CNF.replaceConfigInfo(621, dt))
        ' After the replace, the template's rows with a NULL BookCode are A and Z. This shows the
        ' edit went through and the rows are stored without a book code.
        Assert.Equal({"A", "Z"}, db.Table("SELECT targetColumn FROM tb_eBook_templates WHERE Template_Code = 621 AND BookCode IS NULL ORDER BY targetColumn").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Equal(-1, CLS_FILE_VIRTUAL_CNF.replaceConfigInfo(621, Nothing))
    End Sub

    <Fact>
    Public Sub VirtualFileSaveWithMissingColumnDataSaysSoAndWritesNothing()
        ' IncludeColumn has two entries while every other array has one. This makes the save run
        ' short of column data.
        Dim cnf As New CLS_FILE_VIRTUAL_CNF() With {.bookCode = 529, .templateCode = 629, .IncludeColumn = {"Y", "Y"}, .ColumnName = {"A"}, .ColumnType = {"T"}, .KeyColumn = {"N"}, .OriginalName = {"A"}}
        Dim d = Dialogs.Run(Sub() cnf.saveConf())
        ' A single error message is shown. The table check and the -1 bookCode lookup then show
        ' that the failed save wrote no rows at all, not even the first column.
        Assert.StartsWith("Error on saving Excel Import Configuration", Assert.Single(d.Messages))
        Assert.Equal(0, Count("SELECT * FROM tb_eBook_templates WHERE Template_Code = 629"))
        Assert.Equal(-1, New CLS_FILE_VIRTUAL_CNF(629).bookCode)
    End Sub

    ' ---------------------------------------------------------------- F5 workstation session variables

    <Fact>
    Public Sub SessionVariablesArePutReadChangedAndClosed()
        ' Creates a session row for the current user's initials and a master row pointing at the
        ' highest session id. The parameterless CLS_SESS_VARS constructor then has a session to
        ' find.
        db.Run("INSERT INTO MINETRA_WKST_SESION (Entidad) VALUES ('" & gUsuario.Iniciales & "');" &
               "INSERT INTO MINETRA_WKST_MASTER (Entidad, MINETRA_WKST_SESION) SELECT '" & gUsuario.Iniciales & "', MAX(MINETRA_WKST_SESION) FROM MINETRA_WKST_SESION")
        Dim found As Boolean
        Dim d = Dialogs.Run(Sub()
                                Dim v As New CLS_SESS_VARS()
                                Assert.NotEqual("", v.getSessionId())
                                ' The value is stored trimmed and the name is matched
                                ' case-insensitively, so reading "COLOR" gives "azul".
                                Assert.True(v.putVar("color", " azul "))
                                Assert.Equal("azul", v.getVar("COLOR", found))
                                Assert.True(found)
                                ' Putting the same name in different casing overwrites the value.
                                ' The row count below confirms it does not add a second row.
                                Assert.True(v.putVar("Color", "rojo"))
                                Assert.Equal("rojo", v.getVar("color", found))
                                Assert.Equal(1, Count("SELECT * FROM MINETRA_WKST_SESVARS WHERE MINETRA_WKST_SESION = " & v.getSessionId()))
                                ' An unknown name returns "" and sets found to False.
                                Assert.Equal("", v.getVar("talla", found))
                                Assert.False(found)
                                ' Closing the session removes its variables and its session row.
                                ' Afterwards even "color" is not found.
                                v.closeSession()
                                Assert.Equal("", v.getVar("color", found))
                                Assert.False(found)
                                Assert.Equal(0, Count("SELECT * FROM MINETRA_WKST_SESION WHERE MINETRA_WKST_SESION = " & v.getSessionId()))
                            End Sub)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub SessionVariablesOfAGivenOrBadSessionId()
        Dim found As Boolean
        ' An explicit session id needs no seeded session row for putVar to succeed.
        Dim v As New CLS_SESS_VARS("9702")
        Assert.True(v.putVar("x", "1"))
        ' A new instance with the same id sees the variable, with the name matched regardless of
        ' case. A different id (9703) sees nothing.
        Assert.Equal("1", New CLS_SESS_VARS("9702").getVar("X", found))
        Assert.Equal("", New CLS_SESS_VARS("9703").getVar("X", found))
        ' A non-numeric session id falls back to "0".
        Assert.Equal("0", New CLS_SESS_VARS("abc").getSessionId())
    End Sub

    ' ---------------------------------------------------------------- F7 relational ids

    <Fact>
    Public Sub RelationalIdIsSavedThenGetsItsHeaderKey()
        Dim d = Dialogs.Run(Sub()
                                ' Saving the same block and document twice still leaves one row,
                                ' because Single would throw on two. That row has CVE_ENC 0 until
                                ' it is updated.
                                CLS_IDRELACIONAL.GUARDAR_(701, 1)
                                CLS_IDRELACIONAL.GUARDAR_(701, 1)
                                Assert.Equal(0, CInt(db.Table("SELECT CVE_ENC FROM ID_RELACIONAL WHERE CVE_BLOQ = 701 AND NUM_DOC = 1").Rows.Cast(Of DataRow).Single()(0)))
                                ' ACTUALIZAR_ sets the header key of the saved row, here to 55.
                                CLS_IDRELACIONAL.ACTUALIZAR_(701, 1, 55)
                                CLS_IDRELACIONAL.ACTUALIZAR_(701, 2, 66) ' never saved: nothing to update
                            End Sub)
        Assert.Empty(d.Messages)
        Assert.Equal(55, CInt(db.Table("SELECT CVE_ENC FROM ID_RELACIONAL WHERE CVE_BLOQ = 701 AND NUM_DOC = 1").Rows(0)(0)))
        Assert.Equal(0, Count("SELECT * FROM ID_RELACIONAL WHERE CVE_BLOQ = 701 AND NUM_DOC = 2"))
    End Sub

    ' ---------------------------------------------------------------- F4 saved workspace settings

    <Fact>
    Public Sub WorkspaceSettingsAreInsertedFoundAndUpdatedWithLongText()
        ' Builds 5000 characters cycling A to Z, where character i is ChrW(65 + i Mod 26). So i =
        ' 0 gives "A", i = 25 gives "Z" and i = 26 gives "A" again.
        Dim longChain = String.Concat(Enumerable.Range(0, 5000).Select(Function(i) ChrW(65 + i Mod 26)))
        ' The apostrophe in ActualPrompts checks quoting on insert.
        Dim ws As New CLS_SESS_WS() With {.WSReport_Id = 801, .Chain = longChain, .SqlStatement = "select 1", .ActualPrompts = "p'1", .FilterSelection = "f"}
        Dim d = Dialogs.Run(Sub()
                                ' A first save inserts and returns the new id, which must be
                                ' positive. Find by report id returns that same Id.
                                Dim id = ws.Save()
                                Assert.True(id > 0)
                                Dim found = CLS_SESS_WS.Find(801)
                                Assert.Equal({longChain, "select 1", "p'1"}, {found.Chain, found.SqlStatement, found.ActualPrompts})
                                Assert.Equal(id, found.Id)
                                found.SqlStatement = "select 2"
                                ' Saving an already-found setting updates it and returns 1 instead
                                ' of a new id.
                                Assert.Equal(1, found.Save())
                                Assert.Equal("select 2", New CLS_SESS_WS(801).SqlStatement)
                                ' 3999 letters, then a space, then "b", for 4001 characters with
                                ' the space at index 3999. The text must come back unchanged,
                                ' inner space included.
                                Dim spaced = New String("a"c, 3999) & " b"
                                Assert.True(New CLS_SESS_WS() With {.WSReport_Id = 803, .Chain = spaced, .SqlStatement = "select 1"}.Save() > 0)
                                Assert.Equal(spaced, CLS_SESS_WS.Find(803).Chain)
                            End Sub)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub WorkspaceSettingsWithoutTextAreNotSavedAndUnknownReportIsNotFound()
        Dim d = Dialogs.Run(Sub()
                                ' A Chain holding only a space is not saved, and Save returns 0.
                                ' Find then returns Nothing and the id constructor leaves Id at 0.
                                Assert.Equal(0, New CLS_SESS_WS() With {.WSReport_Id = 802, .Chain = " ", .SqlStatement = "select 1"}.Save())
                                Assert.Null(CLS_SESS_WS.Find(802))
                                Assert.Equal(0, New CLS_SESS_WS(802).Id)
                            End Sub)
        Assert.Empty(d.Messages)
    End Sub

    ' ---------------------------------------------------------------- C5 lookup catalogs

    Private Shared Function Pick(text As String) As Action(Of Form)
        ' Returns a form handler for Dialogs.Run. It locates the "lstAyuda" ListView anywhere in
        ' the form and sets DialogResult, which closes the modal form. A Nothing text cancels.
        ' Otherwise it selects the one item whose text matches exactly, and throws if none or
        ' several match.
        Return Sub(f)
                   Dim lst = CType(f.Controls.Find("lstAyuda", True)(0), ListView)
                   If text Is Nothing Then f.DialogResult = DialogResult.Cancel : Return
                   lst.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = text).Selected = True
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    <Fact>
    Public Sub LookupCatalogIsAddedLoadedCheckedShownAndRetired()
        ' Rows R and V have status 'A' while X has 'D'. This lets the test show that only active
        ' rows count as existing.
        db.Run("CREATE TABLE AYU_COLOR (cve VARCHAR(10), nombre VARCHAR(50), status CHAR(1));" &
               "INSERT INTO AYU_COLOR VALUES ('R','Rojo','A'),('V','Verde','A'),('X','Viejo','D')")
        Dim d = Dialogs.Run(Sub()
                                ' insert returns the id of the new catalog entry, which every
                                ' later call below uses.
                                Dim id = New CLS_TAB_EST() With {.CLAVE = "Colores", .DESCRIP = "Colores de prueba", .TABNOM = "AYU_COLOR", .CAMPO1 = "cve", .CAMPO2 = "nombre",
                                                                  .HEADER1 = "Clave", .HEADER2 = "Nombre", .BLQMULTI = 3}.insert()
                                Dim h As New CLS_TAB_EST(id)
                                Assert.Equal({"AYU_COLOR", "cve", "nombre", "Nombre"}, {h.TABNOM, h.CAMPO1, h.CAMPO2, h.HEADER2})
                                Assert.Equal(3, h.BLQMULTI)
                                ' The lowercase "v" is expected to find the 'V' row. "X" is not
                                ' found because its row has status 'D'.
                                Assert.True(h.ExisteenAyuda("v"))
                                Assert.False(h.ExisteenAyuda("X"))
                                Assert.Contains(id, Ints(CLS_TAB_EST.GetAyudasTab_Est(), "tab_id"))
                                h.BLQMULTI = 5
                                h.update()
                                Assert.Equal(5, New CLS_TAB_EST(id).BLQMULTI)
                                Assert.Empty(h.isUsed().Rows)
                                ' A col_est row whose campo14 holds the catalog id is what makes
                                ' isHelpUsed report the catalog as in use.
                                db.Run("INSERT INTO col_est (tabnom, nombre, campo14) VALUES ('AYU_X', 'color', " & id & ")")
                                Assert.Single(CLS_TAB_EST.isHelpUsed(id).Rows)
                                ' After deleteLogic the catalog no longer appears in
                                ' GetAyudasTab_Est.
                                h.deleteLogic()
                                Assert.DoesNotContain(id, Ints(CLS_TAB_EST.GetAyudasTab_Est(), "tab_id"))
                            End Sub)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub LookupCatalogHelpReturnsThePickedRowOrNothingOnCancel()
        db.Run("CREATE TABLE AYU_TALLA (cve VARCHAR(10), nombre VARCHAR(50), status CHAR(1));" &
               "INSERT INTO AYU_TALLA VALUES ('S','Chica','A'),('M','Mediana','A')")
        Dim h As CLS_TAB_EST = Nothing
        Dim row As DataRow = Nothing
        Dim title As String = Nothing
        ' The second lambda handles the help form while showSimpleHelp waits on it. It records the
        ' form title and then picks "M".
        Dim d = Dialogs.Run(Sub()
                                Dim id = New CLS_TAB_EST() With {.CLAVE = "Tallas", .DESCRIP = "Tallas de prueba", .TABNOM = "AYU_TALLA", .CAMPO1 = "cve", .CAMPO2 = "nombre", .HEADER1 = "Clave"}.insert()
                                h = New CLS_TAB_EST(id)
                                row = h.showSimpleHelp()
                            End Sub, Sub(f)
                                          title = f.Text
                                          Pick("M")(f)
                                      End Sub)
        ' The form title is the catalog's DESCRIP, and the returned row is the picked one.
        Assert.Equal({"Tallas", "Tallas de prueba", "Mediana"}, {h.CLAVE, title, CStr(row("nombre"))})
        ' Cancelling the help form makes showSimpleHelp return Nothing.
        Dialogs.Run(Sub() row = h.showSimpleHelp(), Pick(Nothing))
        Assert.Null(row)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub LookupCatalogUnknownIdOrMissingTableSaysSo()
        Dim d = Dialogs.Run(Sub()
                                ' An unknown id leaves TABNOM as "". Across the four calls below,
                                ' three messages are shown, in the order asserted after the run,
                                ' while isHelpUsed(0) returns Nothing.
                                Dim unknown As New CLS_TAB_EST(987654)
                                Assert.Equal("", unknown.TABNOM)
                                Assert.False(New CLS_TAB_EST().ExisteenAyuda("A"))
                                Assert.False(New CLS_TAB_EST() With {.TAB_ID = 5}.ExisteenAyuda("A"))
                                Assert.Null(CLS_TAB_EST.isHelpUsed(0))
                            End Sub)
        Assert.Equal({F33xConstants.MSG_ERROR_ATTR_NO_LOAD, F33xConstants.MSG_ERROR_ID_NO_FOUND, F33xConstants.MSG_ERROR_TABNOM_OR_CAMPONOM}, d.Messages)
    End Sub

End Class
