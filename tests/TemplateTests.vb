Imports System.Windows.Forms
Imports LORVAVEX.MINETRA.CoreFoundation.eBook

''' <summary>Templates: filters (D7, D8), header pages (D4), fields (D5), grid columns (D6), headers (D1).</summary>
<Collection("Database")>
Public Class TemplateTests
    ''' <summary>
    ''' Supplied through the constructor for the "Database" collection; every test writes rows
    ''' through it and reads them back with Scalar or Table.
    ''' </summary>
    Private ReadOnly db As Db

    Public Sub New(db As Db)
        Me.db = db
    End Sub

    ''' <summary>
    ''' Takes the first column of the first row, so a query that returns no rows throws instead of
    ''' giving Nothing.
    ''' </summary>
    Private Function Scalar(sql As String) As Object
        Return db.Table(sql).Rows(0)(0)
    End Function

    ' A designed filter condition, as the filter designer puts it in its panel.
    Private Shared Function Condition(pnl As Panel, field As String, desc As String, type As String, id As Integer, op As String, value As String, Optional ask As Boolean = False) As CTRL_FILTRO
        ' The fixed "DE" is the tipoSec value that the round trip later reads back. The control is
        ' added to the panel before its operator, value and ask flag are set, which is the same
        ' order used for loaded filters further down.
        Dim c As New CTRL_FILTRO(pnl, field, desc, "DE", type, 0, id)
        c.addControl()
        c.cboOperador.SelectedValue = op
        c.txtFiltro.Text = value
        c.chkPreguntar.Checked = ask
        Return c
    End Function

    ' Header and detail rows of a filter written by the test; returns the filter's id.
    Private Function WriteFilter(desc As String, selection As String, modified As Integer, ParamArray conds As String()) As Integer
        ' Writes under template 950 without going through save. Each condition string supplies, in
        ' order, FilterId, Concatena, Campo (the caption), nomCampo (the field), tipoCampo,
        ' tipoSec, Operador, Valor and PreguntarxFiltro (1 marks it as asked).
        db.Run("INSERT INTO TemplateFilters_Enc (template_id, FilterSelection, FilterDescription, modifiedQuery) VALUES (950, '" & selection & "', '" & desc & "', " & modified & ")")
        ' The new header is found again by its description, so each test must use a description no
        ' other test writes.
        Dim id As Integer = CInt(Scalar("SELECT ID FROM TemplateFilters_Enc WHERE FilterDescription = '" & desc & "'"))
        For Each c In conds
            ' Every detail row gets the header's ID as num_Doc, which ties the conditions to that
            ' filter.
            db.Run("INSERT INTO TemplateFilters_Det (num_Doc, FilterId, Concatena, Campo, nomCampo, tipoCampo, tipoSec, Operador, Valor, PreguntarxFiltro) VALUES (" & id & ", " & c & ")")
        Next
        Return id
    End Function

    <Fact>
    Public Sub FilterIsSavedLoadedSavedAgainAndDeleted()
        ' The filter designer shows its conditions in a panel of an open window.
        Using frm As New Form
            Dim pnl As New Panel
            frm.Controls.Add(pnl)
            frm.Show()
            ' Two conditions made with ids 0 and 1; only the second, the Client one, is marked to
            ' be asked.
            Dim f As New CLS_TEMPLATEFILTERS With {.TEMPLATEID = 901, .FILTERSELECTION = "Amount > 100", .FILTERDESCRIPTION = "Big amounts", .MODIFIEDQUERY = True,
                .FILTERCOLLECTION = {Condition(pnl, "Amount", "Importe", "NUMERIC", 0, ">", "100"), Condition(pnl, "Client", "Cliente", "STRING", 1, "=", "ACME", True)}}
            Dim id As Integer
            ' Dialogs.Run runs the call and returns the messages it collected; no messages and a
            ' positive id mean the header and details were written.
            Dim d = Dialogs.Run(Sub() id = f.save())
            Assert.Empty(d.Messages)
            Assert.True(id > 0)
            Assert.Equal("TemplateFilters_Enc", CLS_TEMPLATEFILTERS.getEncTableName())
            Assert.Equal("TemplateFilters_Det", CLS_TEMPLATEFILTERS.getDetTableName())
            ' The internal book id must match the booksArrayK row named TemplateFilters_Sist.
            Assert.Equal(CInt(Scalar("SELECT ID FROM booksArrayK WHERE bookName = 'TemplateFilters_Sist'")), CInt(CLS_TEMPLATEFILTERS.getInternalBookId()))

            Dim loaded As CLS_TEMPLATEFILTERS = Nothing
            ' Loading by id fills the header fields and rebuilds the conditions as a collection of
            ' CTRL_FILTRO.
            d = Dialogs.Run(Sub() loaded = New CLS_TEMPLATEFILTERS(id))
            Assert.Empty(d.Messages)
            Assert.Equal(901, loaded.TEMPLATEID)
            Assert.Equal("Big amounts", loaded.FILTERDESCRIPTION)
            Assert.True(loaded.MODIFIEDQUERY)
            ' Loaded conditions come without a panel; each is given the test panel and added
            ' before its text box and check box are read. The panel is cleared first so the
            ' designed conditions are not mixed in.
            pnl.Controls.Clear()
            For Each c In loaded.FILTERCOLLECTION
                c.pnlAreaTrabajo = pnl
                c.addControl()
            Next
            ' Index 1 is the Client condition; its field, caption, tipoSec, type, value and ask
            ' flag all survive the save and load.
            Dim c1 = loaded.FILTERCOLLECTION(1)
            Assert.Equal({"Client", "Cliente", "DE", "STRING", "ACME"}, {c1.nomCampo, c1.descCampos, c1.tipoSec, c1.tipoCampo, c1.txtFiltro.Text})
            Assert.True(c1.chkPreguntar.Checked)

            ' Saved again unchanged, the conditions come back as they were.
            loaded.FILTERSELECTION = "Amount > 200"
            loaded.FILTERDESCRIPTION = "Bigger amounts"
            ' Saving a loaded filter again must return the same id rather than create a new
            ' header.
            d = Dialogs.Run(Sub() Assert.Equal(id, CInt(loaded.save())))
            Assert.Empty(d.Messages)
            ' Still two detail rows after the second save. The first condition, made with id 0, is
            ' stored with FilterId "_FILTRO_0".
            Dim det = CLS_TEMPLATEFILTERS.getFilterDetail(id)
            Assert.Equal(2, det.Rows.Count)
            Assert.Equal({"_FILTRO_0", "Amount", "Importe", "DE", "NUMERIC", ">", "100"},
                         {"FilterId", "nomCampo", "Campo", "tipoSec", "tipoCampo", "Operador", "Valor"}.Select(Function(n) det.Rows(0)(n).ToString()).ToArray())
            Dim enc = CLS_TEMPLATEFILTERS.getFilterEnc(id).Rows(0)
            ' The header takes the new selection and description, and modifiedQuery reads back as
            ' the text "True".
            Assert.Equal({"Amount > 200", "Bigger amounts", "True"}, {enc("FilterSelection").ToString(), enc("FilterDescription").ToString(), enc("modifiedQuery").ToString()})
            ' The filter is listed both under its template 901 and in the list of all filters.
            Assert.Contains(id, CLS_TEMPLATEFILTERS.getAllFilters(901).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ID"))))
            Assert.Contains(id, CLS_TEMPLATEFILTERS.getAllFilters().Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ID"))))

            ' The delete reports at least the header and its two details. The rows stay in the
            ' tables: the sum below is 1 header plus 2 details flagged deleted, which is 3, and
            ' both lists leave the filter out.
            Assert.True(CLS_TEMPLATEFILTERS.deletelogic(id) >= 2)
            Assert.DoesNotContain(id, CLS_TEMPLATEFILTERS.getAllFilters(901).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ID"))))
            Assert.DoesNotContain(id, CLS_TEMPLATEFILTERS.getAllFilters().Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ID"))))
            Assert.Equal(3, CInt(Scalar("SELECT SUM(CAST(deleted AS INT)) FROM (SELECT deleted FROM TemplateFilters_Enc WHERE num_Doc = " & id & " UNION ALL SELECT deleted FROM TemplateFilters_Det WHERE num_Doc = " & id & ") x")))
        End Using
    End Sub

    <Fact>
    Public Sub FilterWithMissingPartsIsNotSaved()
        ' Each filter lacks one part: the template id, the selection, the description or the
        ' condition collection. An empty collection counts as present, so only the last one is
        ' missing its conditions.
        For Each f In {New CLS_TEMPLATEFILTERS With {.FILTERSELECTION = "x", .FILTERDESCRIPTION = "x", .FILTERCOLLECTION = {}},
                       New CLS_TEMPLATEFILTERS With {.TEMPLATEID = 902, .FILTERDESCRIPTION = "x", .FILTERCOLLECTION = {}},
                       New CLS_TEMPLATEFILTERS With {.TEMPLATEID = 902, .FILTERSELECTION = "x", .FILTERCOLLECTION = {}},
                       New CLS_TEMPLATEFILTERS With {.TEMPLATEID = 902, .FILTERSELECTION = "x", .FILTERDESCRIPTION = "x"}}
            ' Starts at -1 so that 0 proves save returned its failure value.
            Dim id As Integer = -1
            Dim d = Dialogs.Run(Sub() id = f.save())
            Assert.Equal(0, id)
            Assert.Equal({"There are missing parameters in order to complete the task."}, d.Messages)
        Next
        ' None of the four failures wrote a header for template 902.
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM TemplateFilters_Enc WHERE template_id = 902")))
        ' An unknown id leaves FILTERCOLLECTION Nothing and shows its own message.
        Dim r = Dialogs.Run(Sub() Assert.Null(New CLS_TEMPLATEFILTERS(-77).FILTERCOLLECTION))
        Assert.Equal({"Couldn't found any filter with the selected Id."}, r.Messages)
    End Sub

    ' The filter string, with the one asked value typed in its window and accepted.
    Private Shared Function Answered(id As Integer, value As String) As String
        ' The second argument to Dialogs.Run handles the window that opens: the value is typed
        ' into txtFiltro and Button1 accepts it. Single() throws if the window holds more than one
        ' txtFiltro, so only filters with one asked value can use this helper.
        Dim text As String = Nothing
        Dialogs.Run(Sub() text = CLS_TEMPLATEFILTERS.getTemplateFilterString(id),
                    Sub(f As Form)
                        f.Controls.Find("txtFiltro", True).Single().Text = value
                        CType(f.Controls.Find("Button1", True)(0), Button).PerformClick()
                    End Sub)
        Return text
    End Function

    <Fact>
    Public Sub FilterStringAsksTheMarkedValues()
        ' The saved text is empty and modifiedQuery is 0, so the string is built from the
        ' conditions. Only _FILTRO_1 is asked. Trace: "Amount >'100'", then " or " from condition
        ' 1's Concatena O, "Client ='ACME'", then " AND " from condition 2's Y, "Qty >= '5'"; the
        ' first condition's Concatena is not written.
        Dim id = WriteFilter("Ask client", "", 0, "'_FILTRO_0', 'Y', 'Importe', 'Amount', 'NUMERIC', 'DE', '>', '100', 0",
                                                  "'_FILTRO_1', 'O', 'Cliente', 'Client', 'STRING', 'DE', '=', '', 1",
                                                  "'_FILTRO_2', 'Y', 'Cantidad', 'Qty', 'Int', 'DE', '>=', '5', 0")
        Assert.Equal("Amount >'100' or Client ='ACME' AND Qty >= '5'", Answered(id, "ACME"))
        ' Values passed in a list fill the asked conditions in order, without a window; "ZETA"
        ' takes the place of the blank value.
        Dim params As New ArrayList From {"ZETA"}
        Assert.Equal("Amount >'100' or Client ='ZETA' AND Qty >= '5'", CLS_TEMPLATEFILTERS.getTemplateFilterString(id, params))
        Dim text As String = Nothing
        ' With Nothing as the list the window opens; cancelling it gives an empty string instead
        ' of a filter.
        Dialogs.Run(Sub() text = CLS_TEMPLATEFILTERS.getTemplateFilterString(id, Nothing),
                    Sub(f As Form) CType(f.Controls.Find("btnCancelar", True)(0), Button).PerformClick())
        Assert.Equal("", text)
    End Sub

    <Fact>
    Public Sub EditedFilterTextTakesTheAnswersInItsPlaceholders()
        ' modifiedQuery 1 makes the saved text the result, with the placeholder _FILTRO_1 replaced
        ' by the quoted answer. A quote inside the answer is doubled: O'Hara becomes 'O''Hara'.
        Dim id = WriteFilter("Edited text", "Client = _FILTRO_1 AND Amount > 5", 1, "'_FILTRO_1', 'Y', 'Cliente', 'Client', 'STRING', 'DE', '=', '', 1")
        Assert.Equal("Client = 'O''Hara' AND Amount > 5", Answered(id, "O'Hara"))
        Assert.Equal("Client = 'O''Hara' AND Amount > 5", CLS_TEMPLATEFILTERS.getTemplateFilterString(id, New ArrayList From {"O'Hara"}))
        ' A field of another type gets its typed value quoted too.
        Dim qty = WriteFilter("Edited qty", "Qty > _FILTRO_0", 1, "'_FILTRO_0', 'Y', 'Cantidad', 'Qty', 'Int', 'DE', '>', '', 1")
        Assert.Equal("Qty > '5'", Answered(qty, "5"))
        ' Nothing asked: the saved text as it is.
        Dim plain = WriteFilter("Edited fixed", "Amount > 7", 1, "'_FILTRO_0', 'Y', 'Importe', 'Amount', 'NUMERIC', 'DE', '>', '7', 0")
        ' Called outside Dialogs.Run, since no condition is asked and no window is expected.
        Assert.Equal("Amount > 7", CLS_TEMPLATEFILTERS.getTemplateFilterString(plain))
    End Sub

    <Fact>
    Public Sub PagesAreReadAndTheirOracleWritesAreRejected()
        ' Inserted out of order: page 9101 has pageorder 2 and page 9102 has pageorder 1.
        db.Run("INSERT INTO TemplatePages (pageid, templateid, pagename, pagedescription, pageorder) VALUES (9101, 910, 'Second', 'B', 2)" &
               " INSERT INTO TemplatePages (pageid, templateid, pagename, pagedescription, pageorder) VALUES (9102, 910, 'First', 'A', 1)")
        Assert.Equal("TemplatePages", CLS_TEMPLATEENCPAGES.getEncTableName())
        Assert.Equal("TemplatePagesDoc", CLS_TEMPLATEENCPAGES.getDetTableName())
        Assert.Equal(CInt(Scalar("SELECT bookid FROM books WHERE bookname = 'TemplatePages_Sist'")), CLS_TEMPLATEENCPAGES.getInternalBookId())
        ' The collection follows pageorder, so 9102 comes before 9101, and getAllPages lists the
        ' names in the same order.
        Assert.Equal({9102, 9101}, CLS_TEMPLATEENCPAGES.getPageCollection(910).Select(Function(p) p.PAGEID).ToArray())
        Assert.Equal({"First", "Second"}, CLS_TEMPLATEENCPAGES.getAllPages(910).Rows.Cast(Of DataRow).Select(Function(r) r("pagename").ToString()).ToArray())
        Assert.True(CLS_TEMPLATEENCPAGES.getAllPages().Rows.Count >= 2)
        Assert.Equal("B", CLS_TEMPLATEENCPAGES.getPageEnc(9101).Rows(0)("pagedescription"))
        ' An unknown template gives an empty collection, not Nothing.
        Assert.Empty(CLS_TEMPLATEENCPAGES.getPageCollection(-5))

        Dim page As New CLS_TEMPLATEENCPAGES(9101)
        Assert.Equal({910, 2}, {page.TEMPLATEID, page.PAGEORDER})
        Assert.Equal("Second", page.PAGENAME)
        ' Checking the book structure of a loaded page shows no messages.
        Assert.Empty(Dialogs.Run(Sub() page.checkBookStruct()).Messages)

        ' The update (PAGEID set), the insert (PAGEID 0) and the delete are Oracle PL/SQL.
        Dim fresh As New CLS_TEMPLATEENCPAGES With {.TEMPLATEID = 910, .PAGENAME = "Third"}
        For Each write As Func(Of Integer) In {Function() page.save(), Function() fresh.save(), Function() CLS_TEMPLATEENCPAGES.deletelogic(9101)}
            Dim d = Dialogs.Run(Sub() Assert.Equal(0, write()))
            Assert.StartsWith("Se presentó un error ejecutando el procedimiento ", d.Messages.Single())
        Next
        ' Still the two pages: none of the three failed writes changed the table, so page 9101 was
        ' not deleted.
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM TemplatePages WHERE templateid = 910")))
    End Sub

    <Fact>
    Public Sub PageWithoutTemplateOrNameIsNotSaved()
        ' The template id is checked before the name. A name of a single space counts as no name,
        ' so blank names are caught as well as empty ones.
        Dim d = Dialogs.Run(Sub() Assert.Equal(0, New CLS_TEMPLATEENCPAGES With {.PAGENAME = "P"}.save()))
        Assert.Equal({"No hay una Plantilla (TEMPLATEID) asignada." & vbCrLf & "Imposible crear la Página en la Plantilla."}, d.Messages)
        d = Dialogs.Run(Sub() Assert.Equal(0, New CLS_TEMPLATEENCPAGES With {.TEMPLATEID = 3, .PAGENAME = " "}.save()))
        Assert.Equal({"No hay un Nombre de Página (PAGENAME)." & vbCrLf & "Imposible crear la Página en la Plantilla."}, d.Messages)
        ' An unknown id leaves TEMPLATEID at 0 and shows the not-found message.
        d = Dialogs.Run(Sub() Assert.Equal(0, New CLS_TEMPLATEENCPAGES(-9).TEMPLATEID))
        Assert.StartsWith("No se encontró información del Objeto.", d.Messages.Single())
    End Sub

    <Fact>
    Public Sub FieldsAreSavedAsLabelAndControlRows()
        ' Insert writes a label row named "MN_LB_" plus the field name and a control row. The
        ' control row stores X -4 as 0, keeps Y 30 and width 150, and stores type "V" as an empty
        ' string.
        Dim total As New CLS_ControlBase With {.ID_Plantilla = 920, .Nombre = "Total", .Descripcion = "Total amount", .TipoCampo = "V", .Location = New Drawing.Point(-4, 30), .Width = 150}
        Dim id = total.Insert()
        Assert.True(id > 0)
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM TEMPLATE_LABEL WHERE Nombre = 'MN_LB_Total' AND ID_Plantilla = 920")))
        Dim row = db.Table("SELECT * FROM TEMPLATE_CONTROL WHERE ID_Datos = " & id).Rows(0)
        Assert.Equal({"Total amount", "", "0", "30", "150", "Total"}, {"Descripcion", "TipoCampo", "PosX", "PosY", "Ancho", "Nombre"}.Select(Function(n) row(n).ToString()).ToArray())
        ' Lowercase "p" is stored as "Password" with a width of 112, even though no width was
        ' given.
        Dim pass As New CLS_ControlBase With {.ID_Plantilla = 920, .Nombre = "Secret", .TipoCampo = "p"}
        row = db.Table("SELECT * FROM TEMPLATE_CONTROL WHERE ID_Datos = " & pass.Insert()).Rows(0)
        Assert.Equal({"Password", "112"}, {row("TipoCampo").ToString(), row("Ancho").ToString()})

        ' Update_ finds the control row through ID_Datos, so it must be set to the id Insert
        ' returned; 0 is its result on success here.
        total.ID_Datos = id
        total.Descripcion = "Grand total"
        total.Location = New Drawing.Point(12, 40)
        Assert.Equal(0, total.Update_())
        row = db.Table("SELECT * FROM TEMPLATE_CONTROL WHERE ID_Datos = " & id).Rows(0)
        Assert.Equal({"Grand total", "12", "40"}, {row("Descripcion").ToString(), row("PosX").ToString(), row("PosY").ToString()})
    End Sub

    <Fact>
    Public Sub FieldChecksAndLayoutsTheTableDoesNotTake()
        ' " num_doc " still matches a restricted word once its spaces are ignored. The message
        ' names the field by its description, "Doc".
        Dim d = Dialogs.Run(Sub() Assert.Equal(0, New CLS_ControlBase With {.ID_Plantilla = 921, .Nombre = " num_doc ", .Descripcion = "Doc", .TipoCampo = "V"}.Insert()))
        Assert.Equal({"The field name Doc is a restricted word. Please choose another name."}, d.Messages)
        d = Dialogs.Run(Sub() Assert.Equal(0, New CLS_ControlBase With {.ID_Plantilla = 921, .Nombre = "Rate", .Descripcion = "Rate", .TipoCampo = "R", .Letra = "1"}.Insert()))
        Assert.StartsWith("El campo Rate no se registro.", d.Messages.Single())
        ' An unknown type "X" returns 0 and is called outside Dialogs.Run, since no message is
        ' expected.
        Assert.Equal(0, New CLS_ControlBase With {.ID_Plantilla = 921, .Nombre = "Odd", .TipoCampo = "X"}.Insert())
        ' N and R rows carry 34 and 39 positional values; the table takes the 38 of V/P/CB/DT.
        For Each type In {"N", "R"}
            d = Dialogs.Run(Sub() Assert.Equal(0, New CLS_ControlBase With {.ID_Plantilla = 921, .Nombre = "F" & type, .TipoCampo = type, .Letra = "A"}.Insert()))
            Assert.StartsWith("Error (Module: ", d.Messages.Single())
        Next
    End Sub

    <Fact>
    Public Sub GridColumnsAreSavedByType()
        Dim ids As New List(Of Integer)
        ' The same name and formula are inserted under six types to show how each type is stored.
        For Each type In {"NUMERICO", "MONEDA", "VERIFICADO", "DOCUMENTO", "PASSWORD", "FORMULA"}
            Dim col As New CLS_GridColumnBase With {.ID_Plantilla = 930, .Nombre = "Price", .Descripcion = type, .TipoCampo = type, .Letra = "B", .Formula = "A*2"}
            Dim d = Dialogs.Run(Sub() ids.Add(col.Insert_()))
            Assert.Empty(d.Messages)
        Next
        Assert.DoesNotContain(0, ids)
        ' NUMERICO and MONEDA are stored as "N", VERIFICADO as "CB", DOCUMENTO as "D", and
        ' PASSWORD and FORMULA as an empty string. The formula is kept for the FORMULA row.
        Assert.Equal({"N", "N", "CB", "D", "", ""}, ids.Select(Function(i) Scalar("SELECT TipoCampo FROM tblColumnas_ WHERE ID_Columna = " & i).ToString()).ToArray())
        Assert.Equal("A*2", Scalar("SELECT Formula FROM tblColumnas_ WHERE ID_Columna = " & ids(5)))

        ' The column's own row gets everything; the others with its name get the shared settings.
        Dim upd As New CLS_GridColumnBase With {.ID_Plantilla = 930, .ID_Datos = ids(0), .Nombre = "Price", .Descripcion = "Unit price", .TipoCampo = "NUMERICO", .Obligatorio = "S"}
        Assert.Equal(1, upd.Update_())
        ' ids(0), the updated row, takes both Obligatorio "S" and the new description. ids(1), the
        ' MONEDA row with the same name, takes the description but keeps Obligatorio "N".
        Assert.Equal("S|Unit price;N|Unit price", String.Join(";", db.Table("SELECT Obligatorio, Descripcion FROM tblColumnas_ WHERE ID_Columna IN (" & ids(0) & "," & ids(1) & ") ORDER BY ID_Columna").Rows.Cast(Of DataRow).Select(Function(r) r(0) & "|" & r(1))))
        ' Update_ returns 1 for NUMERICO and FORMULA but 0 for DOCUMENTO, on the same row.
        upd.TipoCampo = "FORMULA"
        Assert.Equal(1, upd.Update_())
        upd.TipoCampo = "DOCUMENTO"
        Assert.Equal(0, upd.Update_())
    End Sub

    <Fact>
    Public Sub GridColumnChecksStopBeforeTheDatabase()
        ' "ItemId" is refused as reserved, and the message names the field by its description,
        ' [Item].
        Dim d = Dialogs.Run(Sub() Assert.Equal(0, New CLS_GridColumnBase With {.ID_Plantilla = 931, .Nombre = "ItemId", .Descripcion = "Item", .TipoCampo = "NUMERICO"}.Insert_()))
        Assert.Equal({"El nombre [Item] esta reservado internamente para otro proposito, no se permite su uso!"}, d.Messages)
        ' A lowercase "formula" type with the letter " B" fails the formula definition.
        d = Dialogs.Run(Sub() Assert.Equal(0, New CLS_GridColumnBase With {.ID_Plantilla = 931, .Nombre = "Calc", .Descripcion = "Calc", .TipoCampo = "formula", .Letra = " B"}.Insert_()))
        Assert.Equal({"Error al definir fórmula para el campo [Calc]"}, d.Messages)
        ' No row for template 931 exists, so both checks stopped the insert before anything was
        ' written.
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM tblColumnas_ WHERE ID_Plantilla = 931")))
    End Sub

    <Fact>
    Public Sub TemplateHeaderChecksRunBeforeItsHiddenText()
        ' Everything after these checks is hidden text (n.bv), which is not decoded here.
        Dim d = Dialogs.Run(Sub() Assert.Equal(0, New CLS_PLANTILLA With {.DESC_DOC = "  "}.Save()))
        ' A blank DESC_DOC makes Save return 0 with exactly one message; deletelog on a new,
        ' unsaved header also gives exactly one.
        Assert.Single(d.Messages)
        d = Dialogs.Run(Sub() Assert.Equal(0, New CLS_PLANTILLA().deletelog()))
        Assert.Single(d.Messages)
    End Sub
End Class
