-- Dashboards (tableros), schema ebook: one row per dashboard, its levels, its filters and fields,
-- the lists the dashboard pickers read, and the layout of a dashboard's configuration table.

-- A dashboard. The code reads its procedure as spname and writes it as StoredProcedure: one value.
CREATE TABLE ebook.TABLEROCONTROL (
    idview INT IDENTITY(1,1) PRIMARY KEY,
    viewname VARCHAR(50) NOT NULL,
    configfile VARCHAR(128) NULL,
    StoredProcedure VARCHAR(128) NULL,
    spname AS (StoredProcedure),
    cveareatrabajo INT NULL,
    menu INT NULL,
    status VARCHAR(20) NULL DEFAULT 'ACTIVO',
    estatus VARCHAR(20) NULL,
    tipo VARCHAR(20) NULL,
    xlspath VARCHAR(255) NULL,
    xlsformateado VARCHAR(255) NULL,
    allowzeros BIT NULL DEFAULT 0,
    bloquedetalle INT NULL,
    vistadetalle INT NULL,
    COLUMNANUMDOC VARCHAR(100) NULL,
    descripcion VARCHAR(255) NULL,
    crystalreport VARCHAR(255) NULL,
    maximodetallecarone BIT NULL,
    idreportcarone INT NULL,
    tablewspace VARCHAR(128) NULL
)
GO
-- A dashboard's levels: LEVELTYPE E = account level, D = department, U = data column, H = formula column.
-- COLHDR names the work-area column (E, D, U) or the presentation column (H, computed from EXPRESION).
CREATE TABLE ebook.niveltablero (
    idnivel INT IDENTITY(1,1) PRIMARY KEY,
    idview INT NOT NULL,
    LEVELTYPE CHAR(1) NOT NULL,
    ORDEN INT NOT NULL DEFAULT 0,
    COLHDR VARCHAR(100) NOT NULL,
    EXPRESION VARCHAR(500) NULL,
    CAMPOCODIGO VARCHAR(100) NULL,
    CAMPODESCRIPCION VARCHAR(100) NULL
)
GO
CREATE TABLE ebook.dashboardfilterfields (
    id INT IDENTITY(1,1) PRIMARY KEY,
    idview INT NOT NULL,
    fieldname VARCHAR(100) NOT NULL,
    caption VARCHAR(100) NULL
)
GO
CREATE TABLE ebook.dashboardfilterdetail (
    id INT IDENTITY(1,1) PRIMARY KEY,
    idview INT NOT NULL,
    fieldname VARCHAR(100) NOT NULL,
    operador VARCHAR(10) NULL,
    valor VARCHAR(255) NULL
)
GO
CREATE TABLE ebook.dashboardfields (
    id INT IDENTITY(1,1) PRIMARY KEY,
    idview INT NOT NULL,
    fieldname VARCHAR(100) NOT NULL,
    caption VARCHAR(100) NULL,
    orden INT NULL
)
GO
-- The icon of each work area (icono = cveareatrabajo; 0 for dashboards without one).
CREATE TABLE ebook.areasiconos (
    icono INT PRIMARY KEY,
    icon VARCHAR(100) NULL
)
GO
-- The dashboard help list (name and status).
CREATE VIEW ebook.vw_tableroayuda AS
SELECT idview, viewname, status FROM ebook.TABLEROCONTROL
GO
-- Every dashboard with its work area and that book's folder.
CREATE VIEW ebook.vw_tablerocontrol2 AS
SELECT t.idview, t.viewname, t.configfile, t.cveareatrabajo, t.menu, t.status, t.tipo, t.descripcion,
       b.DES_BLOQ AS areatrabajo, b.folder AS carpeta
FROM ebook.TABLEROCONTROL t LEFT JOIN BLOCK b ON b.CVE_BLOQ = t.cveareatrabajo
GO
-- The layout of a dashboard's configuration table (TABLEROCONTROL.configfile names one such table).
-- One row per presentation line, in nivel order: DIGITCONFIG is TITULO, +, -, *, /, =+, =-, DETALLE,
-- SUBTOTAL, TOTAL or ACUMULA; NUM_ACCOUNT is the account (E-level values joined with '|').
CREATE TABLE ebook.CONFIGTABLERO (
    nivel INT NOT NULL,
    DIGITCONFIG VARCHAR(20) NULL,
    DESCRIPTION VARCHAR(255) NULL,
    NUM_ACCOUNT VARCHAR(100) NULL,
    NUM_DEPTO VARCHAR(100) NULL,
    MASTERACCOUNT VARCHAR(100) NULL,
    VARIABLE VARCHAR(100) NULL,
    DIVISOR VARCHAR(100) NULL,
    DIVISOR_DEPTO VARCHAR(100) NULL,
    MOSTRAR BIT NULL
)
GO
