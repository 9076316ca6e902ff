Imports System.IO
Imports System.Windows.Forms
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports MiniExcelLibs

<Collection("Database")>
Public Class DashboardTests
    ''' <summary>
    ''' Shared database access, used both to build each dashboard fixture and to query the results.
    ''' </summary>
    Private ReadOnly db As Db

    Public Sub New(db As Db)
        Me.db = db
    End Sub

    ''' <summary>
    ''' A work area (BLOCK row and its TAB_ENC table, plus the user's session copy when asked), a
    ''' configuration table tag_CFG and a dashboard over them with levels CTA, SUB (E), DEPTO (D),
    ''' IMPORTE, PPTO (U) and DIF = IMPORTE - PPTO (H). Returns the dashboard id.
    ''' </summary>
    Private Function NewDashboard(tag As String, Optional session As Boolean = True, Optional config As String = "") As Integer
        ' CVE_BLOQ is read back by DES_BLOQ, so each test needs its own tag for the lookup to find
        ' one row.
        db.Run($"INSERT INTO BLOCK (DES_BLOQ, TAB_ENC, folder) VALUES ('{tag}', '{tag}_ENC', 'Finanzas')")
        Dim cve As Integer = CInt(db.Table($"SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ = '{tag}'").Rows(0)(0))
        Dim cols As String = "(CTA VARCHAR(20), SUB VARCHAR(20), DEPTO VARCHAR(10), NOMBRE VARCHAR(50), IMPORTE FLOAT, PPTO FLOAT)"
        ' Account 4000 has two rows, giving IMPORTE 100 + 50 = 150 and PPTO 80 + 70 = 150. Account
        ' 5000 has one row, with IMPORTE 60 and PPTO 50.
        Dim rows As String = "VALUES ('4000','01','A','Ventas A',100,80),('4000','02','B','Ventas B',50,70),('5000','01','A','Costo',60,50)"
        ' Creates the base table, the optional _TS session copy and the six-level configuration.
        ' Level 5 has MOSTRAR 0 and level 6 carries 'donotshowall'. The TABLEROCONTROL row uses
        ' tag_CFG unless another configuration name is given.
        db.Run($"CREATE TABLE {tag}_ENC {cols}
INSERT INTO {tag}_ENC {rows}
{If(session, $"CREATE TABLE {tag}_ENC_TS {cols} INSERT INTO {tag}_ENC_TS {rows}", "")}
CREATE TABLE {tag}_CFG (nivel INT, DIGITCONFIG VARCHAR(20), DESCRIPTION VARCHAR(255), NUM_ACCOUNT VARCHAR(100), NUM_DEPTO VARCHAR(100),
  MASTERACCOUNT VARCHAR(100), VARIABLE VARCHAR(100), DIVISOR VARCHAR(100), DIVISOR_DEPTO VARCHAR(100), MOSTRAR BIT)
INSERT INTO {tag}_CFG (nivel, DIGITCONFIG, DESCRIPTION, NUM_ACCOUNT, VARIABLE, DIVISOR, MOSTRAR) VALUES
  (1,'TITULO','Estado',NULL,NULL,NULL,NULL), (2,'+','Ventas','4000','VTA',NULL,1), (3,'-','Costo','5000',NULL,'4000',1),
  (4,'TOTAL','Utilidad',NULL,NULL,NULL,NULL), (5,'+','Oculta','4000|01',NULL,NULL,0), (6,'TITULO','donotshowall',NULL,NULL,NULL,NULL)
INSERT INTO ebook.TABLEROCONTROL (viewname, configfile, StoredProcedure, cveareatrabajo, status, allowzeros)
  VALUES ('{tag}', '{If(config = "", tag & "_CFG", config)}', 'SP_{tag}', {cve}, 'ACTIVO', 0)")
        Dim id As Integer = CInt(db.Table($"SELECT idview FROM EBOOK.TABLEROCONTROL WHERE viewname = '{tag}'").Rows(0)(0))
        ' The SUB level is inserted before CTA but has ORDEN 2, so the load test can show that
        ' levels come back by ORDEN. Only CTA names a description field, NOMBRE.
        db.Run($"INSERT INTO ebook.niveltablero (idview, LEVELTYPE, ORDEN, COLHDR, EXPRESION, CAMPOCODIGO, CAMPODESCRIPCION) VALUES
  ({id},'E',2,'SUB',NULL,'SUB',NULL), ({id},'E',1,'CTA',NULL,'CTA','NOMBRE'), ({id},'D',1,'DEPTO',NULL,NULL,NULL),
  ({id},'U',1,'IMPORTE',NULL,NULL,NULL), ({id},'U',2,'PPTO',NULL,NULL,NULL), ({id},'H',1,'DIF','IMPORTE - PPTO',NULL,NULL)")
        Return id
    End Function

    ''' <summary>Runs f with its message boxes closed; their texts go to Shown.</summary>
    Private Function Quiet(Of T)(f As Func(Of T)) As T
        ' r is set inside the callback that Dialogs.Run executes, then returned once the run
        ' finishes.
        Dim r As T
        Shown.AddRange(Dialogs.Run(Sub() r = f()).Messages)
        Return r
    End Function
    ''' <summary>
    ''' Collects message texts across every Quiet call in one test, so a test can assert at the end
    ''' that nothing was shown.
    ''' </summary>
    Private ReadOnly Shown As New List(Of String)

    ''' <summary>
    ''' Takes the first row whose NOMBRE matches. It throws IndexOutOfRangeException when there is
    ''' none.
    ''' </summary>
    Private Shared Function Row(dt As DataTable, nombre As String) As DataRow
        Return dt.Select($"NOMBRE = '{nombre}'")(0)
    End Function

    <Fact>
    Public Sub LoadReadsTheDashboardItsLevelsConfigurationAndLists()
        Dim id As Integer = NewDashboard("DSHLOAD")
        ' Links the dashboard's work area to the icon 'chart', which the combined list with
        ' folders is expected to return.
        db.Run($"INSERT INTO ebook.areasiconos (icono, icon) SELECT cveareatrabajo, 'chart' FROM ebook.TABLEROCONTROL WHERE idview = {id}")
        Dim tab As CLS_TABLEROCONTROL = Nothing
        Dim d As Dialogs = Dialogs.Run(Sub() tab = New CLS_TABLEROCONTROL(id, True))
        Assert.Empty(d.Messages)
        Assert.Equal("DSHLOAD", tab.NOMBRE)
        Assert.Equal("DSHLOAD_CFG", tab.ARCHIVOCONFIGURACION)
        Assert.Equal("SP_DSHLOAD", tab.STOREDPROCEDURE)
        ' With the session copy present, the loaded workspace is the _TS table rather than the
        ' base _ENC table.
        Assert.Equal("DSHLOAD_ENC_TS", tab.WorkSpace.TableName)
        Assert.Equal(tab.CVEAREATRABAJO, tab.getAreaTrabajo)
        Assert.Equal({"CTA", "SUB"}, tab.getTablaNiveles.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("COLHDR"))))
        Assert.Equal("DEPTO", tab.getTablaDeptos.Rows(0)("COLHDR"))
        Assert.Equal({"IMPORTE", "PPTO"}, tab.getTablaDatos.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("COLHDR"))))
        Assert.Equal("IMPORTE - PPTO", tab.getTablaFormulas.Rows(0)("EXPRESION"))
        ' the configuration in nivel order, without the DONOTSHOWALL line
        Assert.Equal({1, 2, 3, 4, 5}, tab.getConfigTable.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("nivel"))))
        Assert.Single(tab.GetAyudaTableros.Select("viewname = 'DSHLOAD' AND status = 'ACTIVO'"))
        Dim all As DataRow = CLS_TABLEROCONTROL.getAllTablerosandFolders.Select($"idview = {id}")(0)
        Assert.Equal("chart", all("icon"))
        Assert.Equal("Finanzas", all("carpeta"))
        ' The configuration file name is matched after trimming and regardless of case.
        Assert.Equal(id, CInt(CLS_TABLEROCONTROL.FindbyConfigFile(" dshload_cfg ").Rows(0)("idview")))
    End Sub

    <Fact>
    Public Sub PresentationComputesAccountsTotalsPercentagesAndFormulas()
        Dim id As Integer = NewDashboard("DSHPRES")
        Dim dt As DataTable = Nothing
        Dim d As Dialogs = Dialogs.Run(Sub() dt = New CLS_TABLEROCONTROL(id, True).getDashBoardPresentation())
        Assert.Empty(d.Messages)
        Assert.Equal("PRESENTACION", dt.TableName)
        ' The hidden level 5 (MOSTRAR 0) and the 'donotshowall' level do not appear as rows.
        Assert.Equal({"Estado", "Ventas", "Costo", "Utilidad"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("NOMBRE"))))
        Dim ventas As DataRow = Row(dt, "Ventas"), costo As DataRow = Row(dt, "Costo"), total As DataRow = Row(dt, "Utilidad")
        Assert.Equal("4000", ventas("CTAS"))
        ' Ventas sums every 4000 row: IMPORTE 150, PPTO 150, so DIF = 150 - 150 = 0.
        Assert.Equal({150.0, 150.0, 0.0}, {ventas("IMPORTE"), ventas("PPTO"), ventas("DIF")})
        Assert.Equal({60.0, 50.0, 10.0}, {costo("IMPORTE"), costo("PPTO"), costo("DIF")})
        ' The Costo level divides by account 4000: IMPORTE_PCT is 60 / 150 = 0.4 and PPTO_PCT is
        ' 50 / 150 = 1/3.
        Assert.Equal(0.4, CDbl(costo("IMPORTE_PCT")), 6)
        Assert.Equal(1 / 3, CDbl(costo("PPTO_PCT")), 6)
        ' The TOTAL level adds '+' levels and subtracts '-' levels: IMPORTE 150 - 60 = 90, PPTO
        ' 150 - 50 = 100, DIF 90 - 100 = -10.
        Assert.Equal({90.0, 100.0, -10.0}, {total("IMPORTE"), total("PPTO"), total("DIF")})
        ' the user's procedure was generated over the session table
        Assert.Equal(1, db.Table("SELECT COUNT(*) FROM sysobjects WHERE name = 'SP_DSHPRES_TS' AND xtype = 'P'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub PresentationTakesGivenBalancesAndReturnsItsVariables()
        Dim id As Integer = NewDashboard("DSHVARS")
        Dim vars As New DataSet, saldos As New DataSet
        ' A table named "5000|" in the balances set supplies account 5000's values instead of
        ' reading them from the database.
        Dim given As New DataTable("5000|")
        given.Columns.Add("IMPORTE", GetType(Double)) : given.Columns.Add("PPTO", GetType(Double))
        given.Rows.Add(10.0, 20.0)
        saldos.Tables.Add(given)
        Dim dt As DataTable = Nothing
        Dialogs.Run(Sub() dt = New CLS_TABLEROCONTROL(id, True).getDashBoardPresentation(vars, saldos, Nothing))
        Assert.Equal({10.0, 20.0}, {Row(dt, "Costo")("IMPORTE"), Row(dt, "Costo")("PPTO")})
        ' Utilidad now uses the given Costo values: 150 - 10 = 140 and 150 - 20 = 130.
        Assert.Equal({140.0, 130.0}, {Row(dt, "Utilidad")("IMPORTE"), Row(dt, "Utilidad")("PPTO")})
        ' The VTA variable of the Ventas level comes back as a table in vars. The balance read for
        ' 4000 is added to saldos as "4000|".
        Assert.Equal(150.0, vars.Tables("VTA").Rows(0)("IMPORTE"))
        Assert.NotNull(saldos.Tables("4000|"))
    End Sub

    <Fact>
    Public Sub BaseProcedureSumsEachAccountOfTheConfigurationAndIsAlteredWhenItExists()
        Dim id As Integer = NewDashboard("DSHSP", session:=False)
        ' These two extra configuration lines ask for sub-account sums. One of them is padded with
        ' spaces around the account and the separator.
        db.Run("INSERT INTO DSHSP_CFG (nivel, DIGITCONFIG, NUM_ACCOUNT) VALUES (7, '+', '4000|02'), (8, '+', ' 5000 | 01 ')")
        Dim tab As CLS_TABLEROCONTROL = Quiet(Function() New CLS_TABLEROCONTROL(id, True))
        Assert.Equal(0, Quiet(Function() CLS_TABLEROCONTROL.CreateDashBoardBaseSP(tab.getTablaNiveles, tab.getTablaDeptos, tab.getTablaDatos, "DSHSP_ENC", "DSHSP_CFG", "SP_DSHSP")))
        Dim dt As DataTable = Quiet(Function() CLS_TABLEROCONTROL.GetTablefromStoredProcedure("SP_DSHSP"))
        Assert.Equal({"_ACCOUNTCODE", "_DEPTO", "IMPORTE", "PPTO"}, dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        ' Several rows can carry the same account total, so Distinct reduces each account to its
        ' total values.
        Dim sums = Function(acct As String) dt.Select($"_ACCOUNTCODE = '{acct}'").Select(Function(r) CDbl(r("IMPORTE"))).Distinct()
        Assert.Equal({150.0}, sums("4000"))
        ' "4000|02" sums only the SUB 02 row, 50. The padded " 5000 | 01 " is kept verbatim as the
        ' account code and sums 60.
        Assert.Equal({50.0}, sums("4000|02"))
        Assert.Equal({60.0}, sums(" 5000 | 01 "))
        ' the dashboard now reads this procedure (no session table), also through its presentation
        Assert.Equal(150.0, Row(Quiet(Function() tab.getDashBoardPresentation()), "Ventas")("IMPORTE"))
        ' a second generation alters the procedure: only IMPORTE now
        Dim datos As DataTable = tab.getTablaDatos
        ' Deleting the PPTO data level, then generating again, must replace the existing procedure
        ' so that it no longer returns PPTO.
        datos.Rows(1).Delete()
        Assert.Equal(0, Quiet(Function() CLS_TABLEROCONTROL.CreateDashBoardBaseSP(tab.getTablaNiveles, tab.getTablaDeptos, datos, "DSHSP_ENC", "DSHSP_CFG", "SP_DSHSP")))
        Assert.False(Quiet(Function() CLS_TABLEROCONTROL.GetTablefromStoredProcedure("SP_DSHSP")).Columns.Contains("PPTO"))
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub BaseProcedureRefusesMissingLevels()
        Dim id As Integer = NewDashboard("DSHSPX", session:=False)
        Dim tab As CLS_TABLEROCONTROL = Quiet(Function() New CLS_TABLEROCONTROL(id, True))
        Dim r1 As Integer = 0, r2 As Integer = 0, r3 As Integer = 0
        Dim d As Dialogs = Dialogs.Run(Sub()
                                           ' Clone copies the schema without rows. An empty data
                                           ' list, an empty level list and a Nothing level list
                                           ' each return -1 with their own message, and no
                                           ' procedure is created.
                                           r1 = CLS_TABLEROCONTROL.CreateDashBoardBaseSP(tab.getTablaNiveles, tab.getTablaDeptos, tab.getTablaDatos.Clone, "DSHSPX_ENC", "DSHSPX_CFG", "SP_DSHSPX")
                                           r2 = CLS_TABLEROCONTROL.CreateDashBoardBaseSP(tab.getTablaNiveles.Clone, tab.getTablaDeptos, tab.getTablaDatos, "DSHSPX_ENC", "DSHSPX_CFG", "SP_DSHSPX")
                                           r3 = CLS_TABLEROCONTROL.CreateDashBoardBaseSP(Nothing, tab.getTablaDeptos, tab.getTablaDatos, "DSHSPX_ENC", "DSHSPX_CFG", "SP_DSHSPX")
                                       End Sub)
        Assert.Equal({-1, -1, -1}, {r1, r2, r3})
        Assert.Equal({"No hay información suficiente para generar el objeto de analisis 1", "No hay información suficiente para generar el objeto de analisis - 2 -", "No existe base para generar el tablero"}, d.Messages)
        Assert.Equal(0, db.Table("SELECT COUNT(*) FROM sysobjects WHERE name = 'SP_DSHSPX'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub SaveaCopyCopiesTheRowAndConfigurationAndGeneratesItsProcedure()
        Dim id As Integer = NewDashboard("DSHCOPY", session:=False)
        Dim tab As CLS_TABLEROCONTROL = Quiet(Function() New CLS_TABLEROCONTROL(id, True))
        Dim proposed As String = Nothing
        ' The handler reads the proposed configuration name, overrides both the name and the
        ' configuration, and then presses btnAceptar.
        Dim d As Dialogs = Dialogs.Run(Sub() tab.SaveaCopy(),
                                       Sub(f As Form)
                                           Dim cfg As TextBox = CType(f.Controls.Find("Ttablerocontrol", True)(0), TextBox)
                                           proposed = cfg.Text
                                           cfg.Text = "DSHCOPY_CFG2"
                                           f.Controls.Find("Tnombre", True)(0).Text = "DSHCOPY copia"
                                           CType(f.Controls.Find("btnAceptar", True)(0), Button).PerformClick()
                                       End Sub)
        Assert.StartsWith("BASE" & tab.CVEAREATRABAJO, proposed)
        ' The first message is the question about editing, answered by Dialogs.Run's default. The
        ' second confirms that permissions were copied.
        Assert.Equal({"Desea editar la informacion del tablero ?", "Se Copiaron correctamente los permisos para ejecutar el nuevo DashBoard"}, d.Messages)
        Dim copy As DataRow = db.Table("SELECT * FROM ebook.TABLEROCONTROL WHERE idview = (SELECT MAX(idview) FROM ebook.TABLEROCONTROL)").Rows(0)
        Assert.NotEqual(id, CInt(copy("idview")))
        ' The copy gets a procedure named SP_SHOWDATA_ followed by its own idview. All six
        ' configuration rows are copied into DSHCOPY_CFG2, and the original row stays unchanged.
        Assert.Equal({"DSHCOPY copia", "DSHCOPY_CFG2", "SP_SHOWDATA_" & copy("idview").ToString, "ESTATUS"}, {copy("viewname"), copy("configfile"), copy("spname"), copy("estatus")})
        Dim original As DataRow = db.Table("SELECT * FROM ebook.TABLEROCONTROL WHERE idview = " & id).Rows(0)
        Assert.Equal({"DSHCOPY", "DSHCOPY_CFG"}, {original("viewname"), original("configfile")})
        Assert.Equal(6, db.Table("SELECT * FROM DSHCOPY_CFG2").Rows.Count)
        Dim dt As DataTable = Quiet(Function() CLS_TABLEROCONTROL.GetTablefromStoredProcedure(CStr(copy("spname"))))
        Assert.Equal(60.0, dt.Select("_ACCOUNTCODE = '5000'")(0)("IMPORTE"))
    End Sub

    <Fact>
    Public Sub SaveaCopyInEditModeKeepsTheConfigurationTable()
        Dim id As Integer = NewDashboard("DSHEDIT", session:=False)
        Dim tab As CLS_TABLEROCONTROL = Quiet(Function() New CLS_TABLEROCONTROL(id, True))
        Dim cfg As TextBox = Nothing
        ' Answering Yes to the edit question makes the configuration box read-only and keeps the
        ' existing configuration table for the copy.
        Dim d As Dialogs = Dialogs.Run(Sub() tab.SaveaCopy(),
                                       Sub(f As Form)
                                           cfg = CType(f.Controls.Find("Ttablerocontrol", True)(0), TextBox)
                                           f.Controls.Find("Tnombre", True)(0).Text = "DSHEDIT editado"
                                           CType(f.Controls.Find("btnAceptar", True)(0), Button).PerformClick()
                                       End Sub, DialogResult.Yes)
        Assert.True(cfg.ReadOnly)
        Assert.Equal("DSHEDIT_CFG", cfg.Text)
        Dim copy As DataRow = db.Table("SELECT * FROM ebook.TABLEROCONTROL WHERE idview = (SELECT MAX(idview) FROM ebook.TABLEROCONTROL)").Rows(0)
        Assert.Equal({"DSHEDIT editado", "DSHEDIT_CFG"}, {copy("viewname"), copy("configfile")})
    End Sub

    <Fact>
    Public Sub CopyReportsAConfigurationTableThatDoesNotExist()
        Dim id As Integer = NewDashboard("DSHNOCFG", session:=False, config:="DSHNOCFG_GONE")
        ' Call lets a method be invoked directly on a New expression, which Visual Basic does not
        ' allow as a bare statement.
        Dim d As Dialogs = Dialogs.Run(Sub() Call New CLS_TABLEROCONTROL(id, True).SaveaCopy(),
                                       Sub(f As Form)
                                           f.Controls.Find("Ttablerocontrol", True)(0).Text = "dshnocfg_gone"
                                           CType(f.Controls.Find("btnAceptar", True)(0), Button).PerformClick()
                                       End Sub)
        ' After the first message, the second reports the missing configuration using the name as
        ' typed.
        Assert.Equal(2, d.Messages.Count)
        Assert.Contains("No existe la configuracion dshnocfg_gone", d.Messages(1))
    End Sub

    <Fact>
    Public Sub ExcelExportWritesEachDashboardSharingTheConfiguration()
        Dim id1 As Integer = NewDashboard("DSHXLS1")
        ' The second dashboard shares the first one's configuration, so exporting id1 is expected
        ' to write both files.
        Dim id2 As Integer = NewDashboard("DSHXLS2", config:="DSHXLS1_CFG")
        Dim dir As String = Path.Combine(Environment.CurrentDirectory, ".temp", "tester")
        Dim f1 As String = Path.Combine(dir, id1 & "_DSHXLS1.xlsx"), f2 As String = Path.Combine(dir, id2 & "_DSHXLS2.xlsx")
        ' Removing any earlier output makes the existence check below reflect only this run.
        For Each f In {f1, f2} : File.Delete(f) : Next
        Dim ok As Boolean
        Dim d As Dialogs = Dialogs.Run(Sub() ok = CLS_TABLEROCONTROL.generateExcelFile(id1))
        Assert.Empty(d.Messages)
        Assert.True(ok)
        Assert.True(File.Exists(f2))
        Dim rows = MiniExcel.Query(f1, useHeaderRow:=True).Cast(Of IDictionary(Of String, Object)).ToList()
        Assert.Equal({"DESCRIPCION", "IMPORTE", "IMPORTE_PCT", "PPTO", "PPTO_PCT", "DIF"}, rows(0).Keys)
        ' Data rows follow the presentation order: Estado, Ventas, Costo, Utilidad. Row 2 is
        ' therefore Costo, and row 3 holds Utilidad's DIF of -10.
        Assert.Equal("Costo", rows(2)("DESCRIPCION"))
        Assert.Equal(60.0, CDbl(rows(2)("IMPORTE")))
        Assert.Equal(-10.0, CDbl(rows(3)("DIF")))
    End Sub

    <Fact>
    Public Sub MaintenanceDeletesUpdatesAndValidatesNames()
        Dim id As Integer = NewDashboard("DSHMNT", session:=False)
        ' Adds a dependent row in each of the three field and filter tables, so that deletelogic
        ' has to clear them too.
        db.Run($"INSERT INTO ebook.dashboardfields (idview, fieldname) VALUES ({id}, 'CTA')
INSERT INTO ebook.dashboardfilterfields (idview, fieldname) VALUES ({id}, 'CTA')
INSERT INTO ebook.dashboardfilterdetail (idview, fieldname, valor) VALUES ({id}, 'CTA', '4000')")
        Dim tab As New CLS_TABLEROCONTROL(id)
        tab.update_AllowZeros(True)
        Assert.True(Quiet(Function() New CLS_TABLEROCONTROL(id, True)).ALLOWZEROS)
        Assert.False(CLS_TABLEROCONTROL.validateDashBoardName("DSHMNT"))
        Assert.True(CLS_TABLEROCONTROL.validateDashBoardName("DSHMNT nuevo"))
        ' A configuration name is rejected when it is already used by a dashboard, or when it
        ' matches an existing table or view.
        Assert.False(CLS_TABLEROCONTROL.validateDashBoardConfigFileName("DSHMNT_CFG"))
        Assert.False(CLS_TABLEROCONTROL.validateDashBoardConfigFileName("DSHMNT_ENC")) ' an existing table
        Assert.False(CLS_TABLEROCONTROL.validateDashBoardConfigFileName("vw_tableroayuda")) ' an existing view
        Assert.True(CLS_TABLEROCONTROL.validateDashBoardConfigFileName("DSHMNT_CFG9"))
        ' deletelogic removes the dashboard and its three dependent rows. A second call finds
        ' nothing and returns False.
        Assert.True(tab.deletelogic())
        Assert.Equal(0, db.Table($"SELECT (SELECT COUNT(*) FROM ebook.TABLEROCONTROL WHERE idview = {id}) + (SELECT COUNT(*) FROM ebook.dashboardfields WHERE idview = {id}) + (SELECT COUNT(*) FROM ebook.dashboardfilterfields WHERE idview = {id}) + (SELECT COUNT(*) FROM ebook.dashboardfilterdetail WHERE idview = {id})").Rows(0)(0))
        Assert.False(tab.deletelogic())
        ' Insert with a name but no configuration file returns 0 and explains why in a message.
        Dim d As Dialogs = Dialogs.Run(Sub() Assert.Equal(0, New CLS_TABLEROCONTROL(0) With {.NOMBRE = "x"}.Insert()))
        Assert.Equal({"No es posible generar una instancia sin los datos requeridos debe ingresar un nombre para identificar su Dashboard y el archivo que posee sus configiraciones"}, d.Messages)
    End Sub

    <Fact>
    Public Sub UnknownDashboardAndMissingConfigurationAreReported()
        Dim d As Dialogs = Dialogs.Run(Sub() Assert.Null(New CLS_TABLEROCONTROL(987654, True).getDashBoardPresentation()))
        ' An unknown dashboard produces two "not found" messages and then the request to choose a
        ' configuration. A NULL configfile produces only that last message.
        Assert.Equal({"No se encontro una configuracion valida para el Dashboard", "No se encontro una configuracion valida para el Dashboard", "Especifique la configuracion que desea utilizar como fuente del tablero"}, d.Messages)
        Dim id As Integer = NewDashboard("DSHNOFILE", session:=False)
        db.Run($"UPDATE ebook.TABLEROCONTROL SET configfile = NULL WHERE idview = {id}")
        d = Dialogs.Run(Sub() Assert.Null(New CLS_TABLEROCONTROL(id, True).getDashBoardPresentation()))
        Assert.Equal({"Especifique la configuracion que desea utilizar como fuente del tablero"}, d.Messages)
    End Sub
End Class
