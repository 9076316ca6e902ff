' Builds an in-memory DataSet named DB_EBOOK_STRUCT that gathers the eBook table-structure
' definitions, with one DataTable per builder method. The shared entry point creates a single
' CLS_EBOOKSTRUCT instance and calls its builders in a fixed sequence. Each returned table is
' appended as it arrives, so table order in the result matches call order. The last builder,
' defined here, produces a schema-description table whose rows each describe one column rather
' than hold data: name, SQL type, default, nullability, identity flag and initialization query.
' Failures in either method are shown in a message box and reach the caller as Nothing.
Imports LORVAVEX.PROCNASA.DataAccess
Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA

Namespace eBook
Partial Public Class CLS_EBOOKSTRUCT

    ''' <summary>
    ''' Shared, so callers need no instance; it creates one internally because the builders are
    ''' instance methods. Each builder runs once, in the order below, and the DataSet is returned
    ''' only if every addition succeeds. Any exception stops the sequence, and after the message box
    ''' control leaves the Function without a Return, so the caller gets Nothing rather than a
    ''' partial DataSet.
    ''' </summary>
    Public Shared Function getTableStruct() As DataSet
        Dim myStruc As New CLS_EBOOKSTRUCT
        Dim myDs As DataSet = Nothing
        Try
            myDs = New DataSet("DB_EBOOK_STRUCT")
            Dim myTabla As DataTable
            ' One variable is reused for every table: each assignment replaces the reference, but
            ' the previous table is already held by the DataSet's Tables collection, so nothing is
            ' lost.
            myTabla = myStruc.Get_Struct_Libro()
            ' DataSet.Tables.Add throws if the table is Nothing, already belongs to another
            ' DataSet, or repeats a name already in this set. Each builder must therefore return a
            ' fresh table with a distinct TableName, and any such throw lands in the Catch below.
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.GetTableStructureQROL()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.GetTableStructureQTEXT()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.EBOOKSTRUCT_DETAILS_DATASTRUCTURE()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.GetTableStructureQWEB()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.CreatePartDataTableSchema()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.CreateChapterDataTableSchema()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.CreateSection_LayoutDataTableSchema()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.getEntityDefinition()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.CreateMainSchema()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.CreateSecondarySchema()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.CreateTertiarySchema()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.Get_SCM_SDOCFMT()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.Get_SchemaTable2()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.Get_SchemaTable3()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.Get_SchemaTable4()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.FYI_IndexGroupTree_DatabaseSchema()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.FYI_IndexDocumentsHierarchy_DatabaseSchema()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.FYI_IndexFiles_DatabaseSchema()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.FYI_IndexContent_DatabaseSchema()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.FYI_IndexDLFacets_DatabaseSchema()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.Get_StructEdicion_Libro()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.Get_StructLibroDetalle()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.Get_StructLibroCtaCategoria()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.Get_StructLibroCapitulo()
            myDs.Tables.Add(myTabla)
            myTabla = myStruc.Get_StructLibroRegistro()
            myDs.Tables.Add(myTabla)
            ' Appended last, so the DB_TABLES description table follows every other table;
            ' anything that finds tables by position rather than by name depends on this order.
            myTabla = myStruc.getEbookStructDatabaseSchema()
            myDs.Tables.Add(myTabla)

            Return myDs
        Catch ex As Exception
            ' TargetSite is the method in which the exception was raised, which may be a builder
            ' or a framework method reached through Tables.Add, so the dialog hints where the
            ' sequence stopped; vbCr splits the text into two lines.
            MessageBox.Show(String.Format("{0}" + vbCr + "{1}", ex.TargetSite.Name, ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Builds the DB_TABLES description table with 29 rows, each a column definition filled through
    ''' the same six fields. Every row gets an empty default and initialization query, allows nulls
    ''' and is not an identity column, so only FieldName and SQLTypeName vary. On any exception the
    ''' partial table is dropped and Nothing is returned, which makes Tables.Add in getTableStruct
    ''' throw so that method returns Nothing too.
    ''' </summary>
    Private Function getEbookStructDatabaseSchema() As PROCNASA.Data.GeneralTables.DatabaseSchemaDataTable
        Dim myTabla As PROCNASA.Data.GeneralTables.DatabaseSchemaDataTable = Nothing
        Try
            myTabla = New PROCNASA.Data.GeneralTables.DatabaseSchemaDataTable
            Dim myRow As PROCNASA.Data.GeneralTables.DatabaseSchemaRow
            ' getTableStruct's DataSet keys this table by its TableName, so it must differ from
            ' the names the other builders assign.
            myTabla.TableName = "DB_TABLES"
            ' NewRow only creates a detached row with this table's columns; it joins the table at
            ' Rows.Add, so every block must end with that call before myRow is reused.
            myRow = myTabla.NewRow
            ' TEMPLATENAME, TABLENAME, PARENTTABLE, COLUMNNAME and COLUMNLABEL each carry their
            ' own varchar(60) string, so changing one width leaves the others unchanged.
            myRow.FieldName = "TEMPLATENAME"
            myRow.SQLTypeName = "varchar(60)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "TABLENAME"
            myRow.SQLTypeName = "varchar(60)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "PARENTTABLE"
            myRow.SQLTypeName = "varchar(60)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "COLUMNNAME"
            myRow.SQLTypeName = "varchar(60)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "COLUMNLABEL"
            myRow.SQLTypeName = "varchar(60)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            ' DESCRIPTION, COLUMNSIZE, DECIMALS and AMMENDMENT1 through AMMENDMENT12 form one run
            ' of int columns.
            myRow.FieldName = "DESCRIPTION"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "COLUMNSIZE"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "DECIMALS"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            ' The AMMENDMENT rows run from 1 to 20 and change type by range: 1–12 int, 13–15
            ' varchar(500), 16–20 varchar(60). A new number needs a copied block with the type of
            ' its range.
            myRow.FieldName = "AMMENDMENT1"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT2"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT3"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT4"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT5"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT6"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT7"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT8"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT9"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT10"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT11"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT12"
            myRow.SQLTypeName = "int"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            ' From AMMENDMENT13 the type becomes varchar(500) and stays so through AMMENDMENT15.
            myRow.FieldName = "AMMENDMENT13"
            myRow.SQLTypeName = "varchar(500)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT14"
            myRow.SQLTypeName = "varchar(500)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT15"
            myRow.SQLTypeName = "varchar(500)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            ' AMMENDMENT16 through AMMENDMENT20 return to varchar(60).
            myRow.FieldName = "AMMENDMENT16"
            myRow.SQLTypeName = "varchar(60)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT17"
            myRow.SQLTypeName = "varchar(60)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT18"
            myRow.SQLTypeName = "varchar(60)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT19"
            myRow.SQLTypeName = "varchar(60)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            myRow.FieldName = "AMMENDMENT20"
            myRow.SQLTypeName = "varchar(60)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
            myRow = myTabla.NewRow
            ' TABLEDESCRIPTION is the only varchar(max) column and the last row added, so it
            ' closes the column list.
            myRow.FieldName = "TABLEDESCRIPTION"
            myRow.SQLTypeName = "varchar(max)"
            myRow.DefaultValue = ""
            myRow.AllowNull = True
            myRow.IsIdentity = False
            myRow.InitializeQuery = ""
            myTabla.Rows.Add(myRow)
        Catch ex As Exception
            ' Dropping the partly filled table means callers never receive a table holding only
            ' some of the rows.
            myTabla = Nothing
            MessageBox.Show("getEbookStructDatabaseSchema" + ex.Message)
        End Try

        ' Reached after success and after the Catch alike, so the result is either the full 29-row
        ' table or Nothing.
        Return myTabla
    End Function


End Class
End Namespace
