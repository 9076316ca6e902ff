-- Core objects of the eBook library: Excel import settings, book/template lists, saved
-- workspace sessions, workstation session variables, relational ids and the lookup
-- catalogs (TAB_EST). Plain T-SQL for SQL Server; batches separated by GO.

-- Excel import settings: one row per column of a book's sheet (CLS_EXCEL_IMPORT_CNF).
-- BOOK_CODE -1 marks the rows of a template that belong to no book (replaceConfigInfo).
CREATE TABLE EXCEL_IMPORT_CNF (
    CNF_CODE INT IDENTITY(1,1) PRIMARY KEY,
    BOOK_CODE INT NOT NULL,
    TEMPLATE_CODE INT NOT NULL,
    WORKSHEET_NAME VARCHAR(100) NULL,
    BOOK_NAME VARCHAR(200) NULL,
    LAST_IMPORT_DATE DATETIME NULL DEFAULT GETDATE(),
    LAST_FILE_IMPORTED VARCHAR(500) NULL,
    INCLUDE_COLUMN VARCHAR(10) NULL,
    COLUMN_NAME VARCHAR(100) NULL,
    COLUMN_TYPE VARCHAR(50) NULL
)
GO

-- Virtual-file (template) settings: one row per column (CLS_FILE_VIRTUAL_CNF).
-- Rows without BookCode belong to the template alone (replaceConfigInfo).
CREATE TABLE tb_eBook_templates (
    id INT IDENTITY(1,1) PRIMARY KEY,
    BookCode INT NULL,
    Template_Code INT NOT NULL,
    Book_Description VARCHAR(200) NULL,
    sheet_name VARCHAR(100) NULL,
    original_Name VARCHAR(100) NULL,
    file_name VARCHAR(500) NULL,
    last_import_date DATETIME NULL DEFAULT GETDATE(),
    IncludeColumn VARCHAR(10) NULL,
    keyColumn VARCHAR(10) NULL,
    targetColumn VARCHAR(100) NULL,
    columnType VARCHAR(50) NULL
)
GO

-- Saved workspace settings per report and user (CLS_SESS_WS); long texts in 3 parts of 4000.
CREATE TABLE BOOK_SESS_WS (
    id INT IDENTITY(1,1) PRIMARY KEY,
    il_id DATETIME NOT NULL DEFAULT GETDATE(),
    WSReport_Id INT NOT NULL,
    QAName VARCHAR(20) NOT NULL,
    Chain NVARCHAR(4000) NULL,
    Chain_Part2 NVARCHAR(4000) NULL,
    Chain_Part3 NVARCHAR(4000) NULL,
    SqlStatement NVARCHAR(4000) NULL,
    SqlStatement_Part2 NVARCHAR(4000) NULL,
    SqlStatement_Part3 NVARCHAR(4000) NULL,
    ActualPrompts NVARCHAR(4000) NULL,
    FilterSelection NVARCHAR(4000) NULL,
    AditionalInfo1 NVARCHAR(4000) NULL,
    AditionalInfo2 NVARCHAR(4000) NULL,
    AditionalInfo3 NVARCHAR(4000) NULL
)
GO

-- Workstation sessions (CLS_SESS_VARS): the open sessions, the current session of each
-- workstation entity (user initials) and the variables of each session.
CREATE TABLE MINETRA_WKST_SESION (
    MINETRA_WKST_SESION INT IDENTITY(1,1) PRIMARY KEY,
    Entidad VARCHAR(20) NOT NULL,
    FHA_INICIO DATETIME NOT NULL DEFAULT GETDATE()
)
GO

CREATE TABLE MINETRA_WKST_MASTER (
    Entidad VARCHAR(20) NOT NULL PRIMARY KEY,
    MINETRA_WKST_SESION INT NULL
)
GO

CREATE TABLE MINETRA_WKST_SESVARS (
    MINETRA_WKST_SESION INT NOT NULL,
    Variable VARCHAR(100) NOT NULL,
    Valor VARCHAR(4000) NULL
)
GO

-- Links a saved document (book + document number) to its header key (CLS_IDRELACIONAL).
CREATE TABLE ID_RELACIONAL (
    CVE_BLOQ INT NOT NULL,
    NUM_DOC INT NOT NULL,
    CVE_ENC INT NOT NULL DEFAULT 0,
    FHA_CREA DATETIME NOT NULL DEFAULT GETDATE(),
    PRIMARY KEY (CVE_BLOQ, NUM_DOC)
)
GO

-- Lookup catalogs ("ayudas"): each row names a table (TabNom) listed by the F4 help,
-- its key column (Campo1), up to three more columns and their headers.
CREATE TABLE TAB_EST (
    Tab_id INT IDENTITY(1,1) PRIMARY KEY,
    Clave VARCHAR(100) NULL,
    Descrip VARCHAR(200) NULL,
    TabNom VARCHAR(100) NULL,
    Campo1 VARCHAR(100) NULL,
    Campo2 VARCHAR(100) NULL,
    Campo3 VARCHAR(100) NULL,
    Campo4 VARCHAR(100) NULL,
    Header1 VARCHAR(100) NULL,
    Header2 VARCHAR(100) NULL,
    Header3 VARCHAR(100) NULL,
    Header4 VARCHAR(100) NULL,
    BLQMulti INT NULL,
    Status CHAR(1) NOT NULL DEFAULT 'A'
)
GO

-- Columns of the catalog tables; campo14 is the lookup catalog (TAB_EST.Tab_id) a column takes
-- its values from.
CREATE TABLE col_est (
    col_id INT IDENTITY(1,1) PRIMARY KEY,
    tabnom VARCHAR(100) NOT NULL,
    nombre VARCHAR(100) NOT NULL,
    campo14 INT NULL
)
GO

-- Lookup catalogs whose key column takes its values from another catalog (campo2).
CREATE VIEW vre_tabest AS
SELECT e.Tab_id AS campo1, c.campo14 AS campo2, e.TabNom AS campo3, e.Campo1 AS campo4
FROM TAB_EST e INNER JOIN col_est c ON c.tabnom = e.TabNom AND c.nombre = e.Campo1
WHERE e.Status = 'A'
GO

-- Books with Excel import settings: one row per book, template and book name.
CREATE PROCEDURE sp_get_eBook_list
AS
SELECT DISTINCT BOOK_CODE AS BookCode, TEMPLATE_CODE AS Template_Code, BOOK_NAME AS Book_Description
FROM EXCEL_IMPORT_CNF
WHERE BOOK_CODE > 0
ORDER BY BOOK_CODE, TEMPLATE_CODE
GO

-- The books that have import settings (Excel or virtual file).
CREATE PROCEDURE SYS_GET_eBOOKS
AS
SELECT BOOK_CODE AS BookCode, BOOK_NAME AS Book_Description FROM EXCEL_IMPORT_CNF WHERE BOOK_CODE > 0
UNION
SELECT BookCode, Book_Description FROM tb_eBook_templates WHERE BookCode > 0
ORDER BY BookCode
GO

-- The templates that have import settings.
CREATE PROCEDURE SYS_GET_eBOOK_Templates
AS
SELECT TEMPLATE_CODE AS Template_Code FROM EXCEL_IMPORT_CNF
UNION
SELECT Template_Code FROM tb_eBook_templates
ORDER BY Template_Code
GO

-- The templates whose settings belong to no book (common to every book that uses them).
CREATE PROCEDURE SYS_GET_eBOOK_Basic_Templates
AS
SELECT TEMPLATE_CODE AS Template_Code FROM EXCEL_IMPORT_CNF WHERE BOOK_CODE = -1
UNION
SELECT Template_Code FROM tb_eBook_templates WHERE BookCode IS NULL
ORDER BY Template_Code
GO

-- A new document of a book: its link is kept with header key 0 until the header is saved.
CREATE PROCEDURE sp_guardar_idrelacional @CVE_BLOQ INT, @NUM_DOC INT
AS
IF NOT EXISTS (SELECT 1 FROM ID_RELACIONAL WHERE CVE_BLOQ = @CVE_BLOQ AND NUM_DOC = @NUM_DOC)
    INSERT INTO ID_RELACIONAL (CVE_BLOQ, NUM_DOC, CVE_ENC) VALUES (@CVE_BLOQ, @NUM_DOC, 0)
GO

-- The header of the document was saved: its key goes into the link.
CREATE PROCEDURE sp_actualizar_idrelacional @CVE_BLOQ INT, @NUM_DOC INT, @CVE_ENC INT
AS
UPDATE ID_RELACIONAL SET CVE_ENC = @CVE_ENC WHERE CVE_BLOQ = @CVE_BLOQ AND NUM_DOC = @NUM_DOC
GO

-- A new lookup catalog; returns its Tab_id.
CREATE PROCEDURE SP_INS_TAB_EST
    @Clave VARCHAR(100), @Descrip VARCHAR(200), @TabNom VARCHAR(100),
    @Campo1 VARCHAR(100), @Campo2 VARCHAR(100), @Campo3 VARCHAR(100), @Campo4 VARCHAR(100),
    @Header1 VARCHAR(100), @Header2 VARCHAR(100), @Header3 VARCHAR(100), @Header4 VARCHAR(100),
    @BLQMulti INT, @Status CHAR(1)
AS
SET NOCOUNT ON
INSERT INTO TAB_EST (Clave, Descrip, TabNom, Campo1, Campo2, Campo3, Campo4, Header1, Header2, Header3, Header4, BLQMulti, Status)
VALUES (@Clave, @Descrip, @TabNom, @Campo1, @Campo2, @Campo3, @Campo4, @Header1, @Header2, @Header3, @Header4, @BLQMulti, @Status)
SELECT CAST(SCOPE_IDENTITY() AS INT) AS Tab_id
GO
