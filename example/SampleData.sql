-- Sample rows for the example program: two work-area books with their data, reports, prompts and filters.

-- The configuration books that the report dialog reads (dbo.BLOQUE / TEMPLATE / CONFIGGENERAL).
INSERT INTO BLOCK (DES_BLOQ, TAB_ENC) VALUES ('CFG_IMPORT', 'CFG_IMPORT_EXCEL_ENC'), ('CFG_REPORT', 'CFG_REPORT_VARS_ENC'), ('PROMPT_BOOK', '9001')
INSERT INTO CONFIGGENERAL (DESCRIP) VALUES ('IMPORT_EXCEL_BOOK'), ('CONFIG_REPORT_BOOK')
INSERT INTO TEMPLATE (CONFIGGENERALID) SELECT CONFIGGENERALID FROM CONFIGGENERAL
INSERT INTO BLOQUE (BloqueId, TEMPLATEID, TAB_ENC) SELECT b.CVE_BLOQ, t.TEMPLATEID, b.TAB_ENC FROM BLOCK b, TEMPLATE t, CONFIGGENERAL c
    WHERE t.CONFIGGENERALID = c.CONFIGGENERALID AND ((b.DES_BLOQ = 'CFG_IMPORT' AND c.DESCRIP = 'IMPORT_EXCEL_BOOK') OR (b.DES_BLOQ = 'CFG_REPORT' AND c.DESCRIP = 'CONFIG_REPORT_BOOK'))
GO

-- A lookup catalog for the prompt (F4 in the prompt box lists it).
CREATE TABLE PROYECTOS (codigo VARCHAR(10), nombre VARCHAR(50), status CHAR(1))
INSERT INTO PROYECTOS VALUES ('P1', 'Proyecto norte', 'A'), ('P2', 'Proyecto sur', 'A')
INSERT INTO TAB_EST (Clave, Descrip, TabNom, Campo1, Campo2, Header1, Header2, Status) VALUES ('PROY', 'Proyectos', 'PROYECTOS', 'codigo', 'nombre', 'Codigo', 'Nombre', 'A')
INSERT INTO CFG_IMPORT_EXCEL_ENC (TemplateId, ListOrder, prompt, HelpId, NumSearch, TAB_ENC) SELECT 9001, 1, 'Proyecto', Tab_id, 1, '1' FROM TAB_EST WHERE Clave = 'PROY'
GO

-- The data the work areas are built from.
CREATE TABLE ACTIVIDADES (ItemId INT, CONSL VARCHAR(10), WORKS VARCHAR(20), MANPOWER VARCHAR(10), TITLE VARCHAR(40), ACTIVITY VARCHAR(40),
    CONTRATO VARCHAR(10), CVE_BLOQ INT, PP VARCHAR(1), INIC VARCHAR(10))
INSERT INTO ACTIVIDADES (ItemId, CONSL, WORKS, MANPOWER, TITLE, ACTIVITY, CONTRATO) VALUES
    (1, 'C01', 'Obra norte', '4', 'Cimentacion', 'Excavar', 'K-100'),
    (2, 'C02', 'Obra norte', '6', 'Estructura', 'Colar losa', 'K-100'),
    (3, 'C03', 'Obra sur', '3', 'Acabados', 'Pintar', 'K-200'),
    (4, 'C04', 'Obra sur', '2', 'Instalaciones', 'Cablear', 'K-200')
GO

-- Two work-area books, each with its report.
INSERT INTO BLOCK (DES_BLOQ, CVE_DOC, AREAT, TAB_ENC) VALUES ('Actividades', 100, 1, 'WA_ACTIVIDADES'), ('Contratos', 100, 1, 'WA_CONTRATOS')
INSERT INTO MINETRA_REPORTES_CONF (NOMBRE, CADENA, BASICO, SENTENCIASQL, ESTATUS) VALUES
    ('Actividades', 'SIN LIBROS', 0, 'select ItemId, CONSL, WORKS, MANPOWER, TITLE, ACTIVITY, CONTRATO, CVE_BLOQ, PP, INIC from ACTIVIDADES', 'A'),
    ('Contratos', 'SIN LIBROS', 0, 'select ItemId, CONSL, WORKS, MANPOWER, TITLE, ACTIVITY, CONTRATO, CVE_BLOQ, PP, INIC from ACTIVIDADES where CONTRATO = ''K-200''', 'A')
INSERT INTO MINETRA_REPO_CONFW (x, nombre, cve_bloq) SELECT r.ID, r.NOMBRE, b.CVE_BLOQ FROM MINETRA_REPORTES_CONF r, BLOCK b WHERE r.NOMBRE = b.DES_BLOQ AND b.AREAT = 1
GO

-- The first report asks for a project (a prompt); both have one filter.
INSERT INTO CFG_REPORT_VARS_ENC (ReportId, PromptId, ListOrder, ID_BLOQUE_CTRL, IdBook, Prompt, [Default], prompt1)
    SELECT ID, 1, 1, 0, (SELECT CVE_BLOQ FROM BLOCK WHERE DES_BLOQ = 'PROMPT_BOOK'), 'Proyecto', 0, 1 FROM MINETRA_REPORTES_CONF WHERE NOMBRE = 'Actividades'
INSERT INTO MINETRA_REPORTES_VAR (x, Orden, Nombre, Descripcion, Tipo, Filtro, TipoCampo, Campo, Pregunta)
    SELECT ID, 1, 'MaxId', 'Hasta', 'INT', 'MaxId', 'INT', '', '<=' FROM MINETRA_REPORTES_CONF WHERE NOMBRE IN ('Actividades', 'Contratos')
GO
