-- Templates: internal books, template filters, template pages, template fields and grid columns.

-- Internal books: each names its header (encTable) and detail (detTable) tables.
CREATE TABLE booksArrayK (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    bookName VARCHAR(100) NOT NULL,
    bookType VARCHAR(50) NULL,
    encTable VARCHAR(128) NULL,
    detTable VARCHAR(128) NULL
)
GO
-- Template filters (CLS_TEMPLATEFILTERS): one header row per filter; its document number is its ID.
CREATE TABLE TemplateFilters_Enc (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    num_Doc AS (ID),
    template_id INT NULL,
    userName VARCHAR(50) NULL,
    FilterSelection VARCHAR(4000) NULL,
    FilterDescription VARCHAR(1000) NULL,
    modifiedQuery BIT NOT NULL DEFAULT 0,
    dateModified DATETIME NULL,
    modifyUser VARCHAR(50) NULL,
    deleted BIT NULL DEFAULT 0
)
GO
-- One row per condition of a filter; num_Doc is the filter's ID.
CREATE TABLE TemplateFilters_Det (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    num_Doc INT NOT NULL,
    userName VARCHAR(50) NULL,
    FilterId VARCHAR(50) NULL,
    Concatena VARCHAR(5) NULL,
    Campo VARCHAR(100) NULL,
    nomCampo VARCHAR(100) NULL,
    tipoCampo VARCHAR(20) NULL,
    tipoSec VARCHAR(10) NULL,
    Operador VARCHAR(20) NULL,
    Valor VARCHAR(255) NULL,
    PreguntarxFiltro INT NULL,
    deleted BIT NULL DEFAULT 0
)
GO
INSERT INTO booksArrayK (bookName, bookType, encTable, detTable) VALUES ('TemplateFilters_Sist', 'Drawings', 'TemplateFilters_Enc', 'TemplateFilters_Det')
GO
-- Template pages (CLS_TEMPLATEENCPAGES): admlogin row 0 names the page table (areaname) and
-- the table of page documents (tablename); books holds the internal book's id.
CREATE TABLE admlogin (
    areaname VARCHAR(128) NOT NULL,
    tablename VARCHAR(128) NOT NULL
)
GO
CREATE TABLE books (
    bookid INT IDENTITY(1,1) PRIMARY KEY,
    bookname VARCHAR(100) NOT NULL
)
GO
CREATE TABLE TemplatePages (
    pageid INT NOT NULL PRIMARY KEY,
    [by] VARCHAR(50) NULL,
    templateid INT NULL,
    pagename VARCHAR(50) NULL,
    pagedescription VARCHAR(500) NULL,
    pageorder INT NULL,
    lastupdated DATETIME NULL,
    active CHAR(1) NULL DEFAULT 'Y',
    id_doc INT NULL
)
GO
CREATE TABLE TemplatePagesDoc (
    pageid INT NOT NULL PRIMARY KEY
)
GO
INSERT INTO admlogin (areaname, tablename) VALUES ('TemplatePages', 'TemplatePagesDoc')
INSERT INTO books (bookname) VALUES ('TemplatePages_Sist')
INSERT INTO booksArrayK (bookName, encTable, detTable) VALUES ('TemplatePages_Sist', 'TemplatePages', 'TemplatePagesDoc')
GO
-- Template fields (CLS_ControlBase): a label row and a control row per field. The control
-- rows are inserted without a column list, so the columns keep the order of the V/P/CB/DT
-- layout (ID_Datos is the identity and is skipped).
CREATE TABLE TEMPLATE_LABEL (
    ID_Label INT IDENTITY(1,1) PRIMARY KEY,
    Nombre VARCHAR(60) NOT NULL,
    ID_Plantilla INT NOT NULL
)
GO
CREATE TABLE TEMPLATE_CONTROL (
    ID_Datos INT IDENTITY(1,1) PRIMARY KEY,
    ID_Plantilla INT NOT NULL,
    Descripcion VARCHAR(50) NULL,
    TipoCampo VARCHAR(20) NULL,
    Configuracion INT NULL,
    Obligatorio VARCHAR(1) NULL,
    PosX INT NULL,
    PosY INT NULL,
    Longitud INT NULL,
    Tab_Index INT NULL,
    Ancho INT NULL,
    NombreColumna VARCHAR(50) NULL,
    Campo_Padre VARCHAR(50) NULL,
    Campo_Filtro VARCHAR(50) NULL,
    ID_Plantilla_BNG INT NULL,
    Nombre_Campo_BNG VARCHAR(50) NULL,
    Es_Campo_Llave_BNG VARCHAR(2) NULL,
    Tabla_BNG INT NULL,
    Oculto VARCHAR(2) NULL,
    ActualizaChecka VARCHAR(2) NULL,
    Duplicado VARCHAR(2) NULL,
    Multiple VARCHAR(2) NULL,
    Solo_Lectura VARCHAR(2) NULL,
    esCampoBase VARCHAR(2) NULL,
    Relaciona VARCHAR(2) NULL,
    Nombre VARCHAR(50) NULL,
    Documentation VARCHAR(4000) NULL,
    ValidationScript VARCHAR(4000) NULL,
    [Function] VARCHAR(4000) NULL,
    SystemFunction VARCHAR(10) NULL,
    DefValue VARCHAR(255) NULL,
    isHourField BIT NULL,
    Pagina INT NULL,
    Multilinea VARCHAR(1) NULL,
    FieldIsEmail INT NULL,
    IDEnvironmentVariable INT NULL,
    DisplayFormat VARCHAR(50) NULL,
    FunctionInParameters VARCHAR(4000) NULL,
    FunctionOutParameters VARCHAR(4000) NULL
)
GO
-- Grid columns (CLS_GridColumnBase).
CREATE TABLE tblColumnas_ (
    ID_Columna INT IDENTITY(1,1) PRIMARY KEY,
    ID_Plantilla INT NOT NULL,
    Descripcion VARCHAR(50) NULL,
    TipoCampo VARCHAR(20) NULL,
    Configuracion INT NULL,
    Obligatorio VARCHAR(1) NULL,
    Longitud INT NULL,
    TabIndex INT NULL,
    Ancho INT NULL,
    NombreColumna VARCHAR(50) NULL,
    Campo_Padre VARCHAR(50) NULL,
    Campo_Filtro VARCHAR(50) NULL,
    ID_Plantilla_BNG INT NULL,
    Nombre_Campo_BNG VARCHAR(50) NULL,
    Es_Campo_Llave_BNG VARCHAR(2) NULL,
    Tabla_BNG INT NULL,
    Password VARCHAR(2) NULL,
    Oculto VARCHAR(2) NULL,
    ActualizaCheca VARCHAR(2) NULL,
    TablaPassword INT NULL,
    WebService VARCHAR(255) NULL,
    Duplicado VARCHAR(2) NULL,
    Multiple VARCHAR(2) NULL,
    SoloLectura VARCHAR(2) NULL,
    Relacional VARCHAR(2) NULL,
    Nombre VARCHAR(50) NULL,
    Documentacion VARCHAR(4000) NULL,
    ValidacionEspecial VARCHAR(4000) NULL,
    FuncionEspecial VARCHAR(4000) NULL,
    FuncionAutomatica VARCHAR(10) NULL,
    DefValue VARCHAR(255) NULL,
    HourType BIT NULL,
    EnvironmentVariable INT NULL,
    DisplayFormat VARCHAR(50) NULL,
    FunctionInParameters VARCHAR(4000) NULL,
    FunctionOutParameters VARCHAR(4000) NULL,
    Validacion VARCHAR(4000) NULL,
    Formula VARCHAR(4000) NULL,
    Letra VARCHAR(5) NULL,
    OrdenCalculo INT NULL,
    LinkToBook INT NULL,
    UseColor BIT NULL,
    LinkaVista INT NULL,
    Totalizable BIT NULL
)
GO
