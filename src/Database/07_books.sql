-- Books: a template's views (the work-area filters), its fields, and the book access log.

-- One row per filter of a work-area book's stored query (DOC_VIEWS.CVE_DOC = BLOCK.field_no) or
-- per view of a template (= BLOCK.CVE_DOC). Valor receives the value typed in the filter dialog.
CREATE TABLE DOC_VIEWS (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    CVE_DOC INT NOT NULL,
    Nombre VARCHAR(50) NOT NULL,
    Descripcion VARCHAR(100) NULL,
    Tipo VARCHAR(20) NULL,
    Longitud INT NULL,
    Decimales INT NULL,
    Valor VARCHAR(255) NULL
)
GO

-- The fields of a template (block_fields.cve_bloq holds the template's CVE_DOC).
CREATE TABLE block_fields (
    cve_campo INT IDENTITY(1,1) PRIMARY KEY,
    cve_bloq INT NOT NULL,
    field_no INT NOT NULL,
    field_name VARCHAR(50) NOT NULL,
    description VARCHAR(100) NULL,
    lookup_tabName VARCHAR(50) NULL,
    tipo_sec INT NOT NULL DEFAULT 0,
    posEnTabla INT NOT NULL DEFAULT 0,
    required VARCHAR(10) NOT NULL DEFAULT '',
    libre1 BIT NOT NULL DEFAULT 0
)
GO

-- Fields captured as digits (FIELD_DIGIT) and as numeric detail (FIELD_DIGDT).
CREATE TABLE FIELD_DIGIT (
    CVE_CAMPO INT NOT NULL PRIMARY KEY
)
GO

CREATE TABLE FIELD_DIGDT (
    CVE_CAMPO INT NOT NULL PRIMARY KEY
)
GO

-- Work-area refresh log: the book's table, the book, when and by whom.
CREATE TABLE LOGBLQ (
    CVE_BLQ VARCHAR(128) NOT NULL,
    lst_cve_blq INT NULL,
    fha_last_acc DATETIME NULL,
    iniciales VARCHAR(10) NULL
)
GO
