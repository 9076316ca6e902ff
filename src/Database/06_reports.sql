-- Reports: the report catalog, its variables and work-area links, the procedures CLS_Reportes calls,
-- and the configuration books (dbo.BLOQUE / dbo.TEMPLATE / dbo.CONFIGGENERAL) of CLS_CONFIGIMPORTEXCEL.

-- Report catalog. CADENA and SENTENCIASQL are kept in three parts of 4000 characters.
CREATE TABLE MINETRA_REPORTES_CONF (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    NOMBRE VARCHAR(100) NOT NULL,
    CADENA NVARCHAR(4000) NULL,
    CADENA_FORMULA_2 NVARCHAR(4000) NULL,
    CADENA_FORMULA_3 NVARCHAR(4000) NULL,
    BASICO BIT NULL,
    SENTENCIASQL NVARCHAR(4000) NULL,
    SENTENCIA_SQL_2 NVARCHAR(4000) NULL,
    SENTENCIA_SQL_3 NVARCHAR(4000) NULL,
    REPORTEX INT NULL,
    TABLERO INT NULL,
    STOREDPROC VARCHAR(128) NULL,
    ESTATUS VARCHAR(1) NOT NULL DEFAULT 'A',
    COMMON_TEMPLATE BIT NULL
)
GO

-- Variables (filters) of a report, as usp_CFD_CAT_REP_READ_XS returns them.
CREATE TABLE MINETRA_REPORTES_VAR (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    x INT NOT NULL,
    Orden INT NULL,
    Nombre VARCHAR(100) NULL,
    Descripcion VARCHAR(200) NULL,
    Tipo VARCHAR(20) NULL,
    Longitud INT NULL,
    Decimales INT NULL,
    Valor VARCHAR(200) NULL,
    Filtro VARCHAR(100) NULL,
    TipoCampo VARCHAR(20) NULL,
    Campo VARCHAR(100) NULL,
    TablaAyuda INT NULL,
    Pregunta VARCHAR(200) NULL
)
GO

-- Reports of work areas: report x runs on work-area book cve_bloq.
CREATE TABLE MINETRA_REPO_CONFW (
    x INT NOT NULL,
    nombre VARCHAR(100) NOT NULL,
    cve_bloq INT NOT NULL
)
GO

CREATE PROCEDURE usp_CFD_CAT_REP_READ_X
    @x INT
AS
BEGIN
    SET NOCOUNT ON
    SELECT ID, NOMBRE, CADENA, CADENA_FORMULA_2, CADENA_FORMULA_3, BASICO, SENTENCIASQL, SENTENCIA_SQL_2, SENTENCIA_SQL_3,
           REPORTEX, TABLERO, STOREDPROC, ESTATUS, COMMON_TEMPLATE
    FROM MINETRA_REPORTES_CONF WHERE ID = @x
END
GO

CREATE PROCEDURE usp_CFD_CAT_REP_READ_XS
    @x INT
AS
BEGIN
    SET NOCOUNT ON
    SELECT Nombre, Descripcion, Tipo, Longitud, Decimales, Valor, Filtro, TipoCampo, Campo, TablaAyuda, Pregunta
    FROM MINETRA_REPORTES_VAR WHERE x = @x ORDER BY Orden, ID
END
GO

-- Reports in force, by name.
CREATE PROCEDURE usp_CFD_CAT_REP_READ_ALL
AS
BEGIN
    SET NOCOUNT ON
    SELECT ID, NOMBRE, BASICO, REPORTEX, TABLERO, STOREDPROC, ESTATUS, COMMON_TEMPLATE
    FROM MINETRA_REPORTES_CONF WHERE ESTATUS = 'A' ORDER BY NOMBRE
END
GO

-- Logical delete: the report leaves the list of reports in force. Returns the rows changed.
CREATE PROCEDURE usp_CFD_CAT_REP_DELETE_X
    @x INT
AS
BEGIN
    SET NOCOUNT ON
    UPDATE MINETRA_REPORTES_CONF SET ESTATUS = 'B' WHERE ID = @x
    SELECT @@ROWCOUNT
END
GO

-- New report; returns its id. @inicio and @fin take the procedure delimiters (RPT_START/END_PROCEDURE_DELIMITER).
CREATE PROCEDURE usp_RPT_CAT_REP_Insert
    @nombre VARCHAR(100),
    @cadena_formula_1 NVARCHAR(4000),
    @cadena_formula_2 NVARCHAR(4000),
    @cadena_formula_3 NVARCHAR(4000),
    @basico BIT,
    @sentencia_sql_1 NVARCHAR(4000),
    @sentencia_sql_2 NVARCHAR(4000),
    @sentencia_sql_3 NVARCHAR(4000),
    @reportex INT,
    @tablero INT,
    @common_template BIT,
    @inicio VARCHAR(50) = NULL,
    @fin VARCHAR(50) = NULL
AS
BEGIN
    SET NOCOUNT ON
    INSERT INTO MINETRA_REPORTES_CONF (NOMBRE, CADENA, CADENA_FORMULA_2, CADENA_FORMULA_3, BASICO, SENTENCIASQL, SENTENCIA_SQL_2, SENTENCIA_SQL_3,
                                       REPORTEX, TABLERO, STOREDPROC, ESTATUS, COMMON_TEMPLATE)
    VALUES (@nombre, @cadena_formula_1, @cadena_formula_2, @cadena_formula_3, @basico, @sentencia_sql_1, @sentencia_sql_2, @sentencia_sql_3,
            @reportex, @tablero, 'usp_RPT_' + @nombre, 'A', @common_template)
    SELECT CAST(SCOPE_IDENTITY() AS INT)
END
GO

-- Changes a report's chain and query; returns its id (nothing when there is no such report).
CREATE PROCEDURE usp_RPT_CAT_REP_Update
    @cadena_formula_1 NVARCHAR(4000),
    @cadena_formula_2 NVARCHAR(4000),
    @cadena_formula_3 NVARCHAR(4000),
    @sentencia_sql_1 NVARCHAR(4000),
    @sentencia_sql_2 NVARCHAR(4000),
    @sentencia_sql_3 NVARCHAR(4000),
    @x INT
AS
BEGIN
    SET NOCOUNT ON
    UPDATE MINETRA_REPORTES_CONF SET CADENA = @cadena_formula_1, CADENA_FORMULA_2 = @cadena_formula_2, CADENA_FORMULA_3 = @cadena_formula_3,
           SENTENCIASQL = @sentencia_sql_1, SENTENCIA_SQL_2 = @sentencia_sql_2, SENTENCIA_SQL_3 = @sentencia_sql_3
    WHERE ID = @x
    SELECT ID FROM MINETRA_REPORTES_CONF WHERE ID = @x
END
GO

-- Configuration books: CONFIGGENERAL names a configuration ('IMPORT_EXCEL_BOOK', 'CONFIG_REPORT_BOOK'),
-- TEMPLATE ties it to a template, and BLOQUE gives the book (BloqueId = BLOCK.CVE_BLOQ) and its table TAB_ENC.
CREATE TABLE CONFIGGENERAL (
    CONFIGGENERALID INT IDENTITY(1,1) PRIMARY KEY,
    DESCRIP VARCHAR(100) NOT NULL
)
GO

CREATE TABLE TEMPLATE (
    TEMPLATEID INT IDENTITY(1,1) PRIMARY KEY,
    CONFIGGENERALID INT NOT NULL,
    DESCRIP VARCHAR(100) NULL
)
GO

CREATE TABLE BLOQUE (
    BloqueId INT NOT NULL PRIMARY KEY,
    TEMPLATEID INT NOT NULL,
    TAB_ENC VARCHAR(128) NULL,
    TAB_DET VARCHAR(128) NULL
)
GO

-- Header table of the 'IMPORT_EXCEL_BOOK' book: the prompt rows of each template.
-- TAB_ENC is the prompt's slot (1-5, column prompt<n> of the report-variables table); NumSearch its search number.
CREATE TABLE CFG_IMPORT_EXCEL_ENC (
    ENC_ID INT IDENTITY(1,1) PRIMARY KEY,
    CVE_BLOQ INT NULL,
    BookId INT NULL,
    UserIni VARCHAR(10) NULL,
    ListOrder INT NULL,
    prompt VARCHAR(100) NULL,
    HelpId INT NULL,
    TemplateId INT NULL,
    NumSearch INT NULL,
    TAB_ENC VARCHAR(20) NULL,
    CVE_TEST VARCHAR(50) NULL,
    FHA_CREA DATETIME NULL,
    DES_BLOQ1 VARCHAR(100) NULL,
    DETAIL_SORT INT NULL
)
GO

-- Header table of the 'CONFIG_REPORT_BOOK' book: the prompts of each report.
CREATE TABLE CFG_REPORT_VARS_ENC (
    ENC_ID INT IDENTITY(1,1) PRIMARY KEY,
    ReportId INT NOT NULL,
    PromptId INT NULL,
    Include BIT NULL,
    ListOrder INT NULL,
    ID_BLOQUE_CTRL INT NULL,
    IdBook INT NULL,
    Prompt VARCHAR(100) NULL,
    [Default] INT NULL,
    prompt1 BIT NULL,
    prompt2 BIT NULL,
    prompt3 BIT NULL,
    prompt4 BIT NULL,
    prompt5 BIT NULL
)
GO
