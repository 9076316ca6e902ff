' Builds in-memory descriptions of three database tables, QROL, QTEXT and QWEB, with one private
' function per table. Each function creates a DatabaseSchemaDataTable and sets its TableName. It
' then appends one DatabaseSchemaRow per column, holding the field name, the SQL type text, the
' default value text, a nullability flag, an identity flag and an optional InitializeQuery
' statement. The functions share no state, build a fresh table on every call and can be called in
' any order. On any exception a function shows a message box and returns Nothing instead of a
' partly built table, so callers must handle a Nothing result.
Imports LORVAVEX.PROCNASA.Data.GeneralTables
Imports System.Windows.Forms


Namespace eBook
 Partial Public Class CLS_EBOOKSTRUCT

#Region " --- Declarations --- "
  ''' <summary>
  ''' The attribute keeps this field out of debugger variable windows; the builder functions below
  ''' return their own new tables rather than filling this field.
  ''' </summary>
  <DebuggerBrowsable(DebuggerBrowsableState.Never)>
  Private tableStructure As DataTable
#End Region


#Region " --- TableStructureQROL --- "

  ''' <summary>
  ''' Describes QROL as seven columns: an Int identity key ID_CODE that rejects nulls, followed by
  ''' six nullable columns. No column here carries an InitializeQuery statement.
  ''' </summary>
  Private Function GetTableStructureQROL( _
    ) As DatabaseSchemaDataTable

    ' Every step that could throw while the rows are being created sits inside the Try. A failure
    ' therefore never reaches the caller; it becomes a message box and a Nothing result.
    Try
      ' The variable is typed DataTable but holds a DatabaseSchemaDataTable. Assigning NewRow's
      ' DataRow result to a DatabaseSchemaRow, and returning the variable as
      ' DatabaseSchemaDataTable, both rely on implicit conversions, which Visual Basic accepts
      ' only with Option Strict Off.
      Dim schemaTable As DataTable = New DatabaseSchemaDataTable
      Dim schemaRow As DatabaseSchemaRow

      ' The table name is set once, before any rows exist; every column row added below describes
      ' a column of this table.
      schemaTable.TableName = "QROL"

      ' Each block follows the same pattern: NewRow creates a detached row with the table's
      ' schema, the six properties are filled in, and Rows.Add attaches the row. Rows are appended
      ' in source order, so the returned table lists the columns in exactly the order written
      ' here.
      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "ID_CODE"
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = False
      ' ID_CODE is the only identity column in this table and the only one with AllowNull False;
      ' every later column is nullable.
      schemaRow.IsIdentity = True
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "QCO"
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LILE"
      ' VarChar (500) holds up to 500 characters. The type text is stored as written, including
      ' the space before the parenthesis.
      schemaRow.SQLTypeName = "VarChar (500)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LASE"
      schemaRow.SQLTypeName = "Bit"
      ' A Bit column holds 0 or 1. DefaultValue is a string property, so the default is kept as
      ' the text "0" rather than as a typed value.
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "DHA"
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "HAUE"
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "DATE"
      ' The SQL Server Date type stores a calendar date with no time part.
      schemaRow.SQLTypeName = "Date"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      ' Returns the DatabaseSchemaDataTable built above through the DataTable-typed variable.
      Return schemaTable

    Catch ex As Exception
      ' The message shows the exception text after a fixed Spanish prefix, but it does not name
      ' the table, so the same text could come from the QTEXT builder.
      MessageBox.Show("Error en la Tabla: " & ex.Message)
      Return Nothing
    End Try

  End Function


#End Region


#Region " --- TableStructureQTEXT --- "

  ''' <summary>
  ''' Describes QTEXT as 36 columns: the Int identity key ID_CODE, which rejects nulls, followed by
  ''' 35 nullable columns. Unlike QROL, five rows carry InitializeQuery text. IPAO and FONUVA3 build
  ''' theirs from a resource string, while FONUALP, IUSU_FONUPARA and LILE_DIET hold literal SQL.
  ''' </summary>
  Private Function GetTableStructureQTEXT( _
    ) As DatabaseSchemaDataTable

    Try

      Dim schemaTable As DataTable = New DatabaseSchemaDataTable
      Dim schemaRow As DatabaseSchemaRow

      schemaTable.TableName = "QTEXT"

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "ID_CODE"
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = False
      schemaRow.IsIdentity = True
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LILE"
      schemaRow.SQLTypeName = "VarChar (500)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LACE"
      schemaRow.SQLTypeName = "VarChar (500)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "IPAO"
      ' Numeric (14, 2) allows 14 digits in total, 2 of them after the decimal point. This leaves
      ' 12 integer digits, so the largest value is 999999999999.99.
      schemaRow.SQLTypeName = "Numeric (14, 2)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      ' The query is produced by formatting a resource string with an empty argument, so its text
      ' depends entirely on that resource. FONUVA3 below uses the same call.
      schemaRow.InitializeQuery = String.Format(My.Resources.Resources_CLS_CLASSCONNECTION764, String.Empty)
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "TEXT"
      schemaRow.SQLTypeName = "VarChar (MAX)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "AUDI"
      schemaRow.SQLTypeName = "Bit"
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "AUTH"
      ' TinyInt stores whole numbers from 0 to 255.
      schemaRow.SQLTypeName = "TinyInt"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "DEVI"
      schemaRow.SQLTypeName = "TinyInt"
      ' The default comes from the same resource format string that IPAO uses for its
      ' InitializeQuery, here given the argument "21". LIWR passes "39" to it, so one resource
      ' template serves both default values and initialization queries.
      schemaRow.DefaultValue = String.Format(My.Resources.Resources_CLS_CLASSCONNECTION764, "21")
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "QROL"
      schemaRow.SQLTypeName = "Numeric (12, 0)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LIWR"
      schemaRow.SQLTypeName = "TinyInt"
      schemaRow.DefaultValue = String.Format(My.Resources.Resources_CLS_CLASSCONNECTION764, "39")
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      ' An empty string literal here and String.Empty elsewhere are the same value.
      schemaRow.InitializeQuery = ""
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "DIFUNCA"
      schemaRow.SQLTypeName = "VarChar (500)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "COPA"
      schemaRow.SQLTypeName = "Numeric (10, 0)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "ALNE"
      ' Numeric (17, 2) keeps 15 digits before the decimal point and 2 after, up to
      ' 999999999999999.99. ALAL, ALNEVA3, ALDI and ALNETOTAL share this type.
      schemaRow.SQLTypeName = "Numeric (17, 2)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "ALAL"
      schemaRow.SQLTypeName = "Numeric (17, 2)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "ALNEVA3"
      schemaRow.SQLTypeName = "Numeric (17, 2)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LILE_IUSU"

      schemaRow.SQLTypeName = "TinyInt"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "PADR"
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LIRE"
      schemaRow.SQLTypeName = "VarChar (500)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "AULO_IUSU"
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "IVAP"
      ' Numeric (7, 3) has 4 integer digits and 3 decimals, so the largest magnitude it holds is
      ' 9999.999.
      schemaRow.SQLTypeName = "Numeric (7, 3)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "FONUVA3"
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Format(My.Resources.Resources_CLS_CLASSCONNECTION764, String.Empty)
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "FONUALP"
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      ' This row's query disables trigger QTEXT_ALNEMAIN, and the very next row, IUSU_FONUPARA,
      ' enables it again. If the queries are run in row order, the trigger is off only between
      ' these two rows. Moving either row, or inserting rows between them, changes what runs while
      ' the trigger is off, and removing the second row would leave the trigger disabled.
      schemaRow.InitializeQuery = "ALTER TABLE QTEXT DISABLE TRIGGER QTEXT_ALNEMAIN"
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "IUSU_FONUPARA"
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = "ALTER TABLE QTEXT ENABLE TRIGGER QTEXT_ALNEMAIN"
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LILE_DIET"
      schemaRow.SQLTypeName = "Bit"
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      ' Sets every NULL in LILE_DIET to 0. Existing rows then hold the same value as the column's
      ' "0" default.
      schemaRow.InitializeQuery = "UPDATE QTEXT SET LILE_DIET=0 WHERE LILE_DIET IS NULL"
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "NALI"
      ' SmallInt covers whole numbers from -32768 to 32767.
      schemaRow.SQLTypeName = "SmallInt"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "DIFUNCALIN"
      schemaRow.SQLTypeName = "VarChar (500)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "ALDI"
      schemaRow.SQLTypeName = "Numeric (17, 2)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LILEALANNEGATIVE"
      schemaRow.SQLTypeName = "VarChar (500)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "ALNETOTAL"
      schemaRow.SQLTypeName = "Numeric (17, 2)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LILEALTOTAL"
      schemaRow.SQLTypeName = "VarChar (500)"
      ' This VarChar column takes the string "0" as its default, like the numeric columns around
      ' it, since DefaultValue is plain text whatever the column type. LILEALEG below does the
      ' same.
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = ""
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LILEALEG"
      schemaRow.SQLTypeName = "VarChar (500)"
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = ""
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LIFU"
      schemaRow.SQLTypeName = "TinyInt"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = ""
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LIFI"
      schemaRow.SQLTypeName = "TinyInt"
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = ""
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LICE"
      schemaRow.SQLTypeName = "TinyInt"
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = ""
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LINE"
      schemaRow.SQLTypeName = "TinyInt"
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = ""
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "IUSU_DIET"
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      ' Reached only when every Rows.Add above has succeeded, so callers get either all 36 column
      ' rows or Nothing.
      Return schemaTable

    Catch ex As Exception
      ' Uses the same fixed-prefix message as the QROL builder. A Nothing result means no part of
      ' the QTEXT description is returned.
      MessageBox.Show("Error en la Tabla: " & ex.Message)
      Return Nothing
    End Try

  End Function

#End Region


#Region " --- TableStructureQWEB --- "

  ''' <summary>
  ''' Describes QWEB as twelve rows, starting with the Int identity key ID_CODE and followed by
  ''' nullable columns. Several names repeat from QTEXT with different types: ALNE is VarChar (500)
  ''' here and Numeric (17, 2) there, and AUTH is VarChar (100) here and TinyInt there. A shared
  ''' field name therefore does not imply a shared type across these tables.
  ''' </summary>
  Private Function GetTableStructureQWEB( _
    ) As DatabaseSchemaDataTable

    Try

      Dim schemaTable As DataTable = New DatabaseSchemaDataTable
      Dim schemaRow As DatabaseSchemaRow

      schemaTable.TableName = "QWEB"

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "ID_CODE"
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = False
      schemaRow.IsIdentity = True
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "EMAIL"
      ' VarChar (100) caps the text at 100 characters, a fifth of the 500 allowed for LILE and
      ' EQOL.
      schemaRow.SQLTypeName = "VarChar (100)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LILE"
      schemaRow.SQLTypeName = "VarChar (500)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "EQOL"
      schemaRow.SQLTypeName = "VarChar (500)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "TEXT"
      schemaRow.SQLTypeName = "VarChar (MAX)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = ""
      schemaRow.SQLTypeName = "Int"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "ALNE"
      schemaRow.SQLTypeName = "VarChar (500)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "AUTH"
      schemaRow.SQLTypeName = "VarChar (100)"
      ' The default is the literal text "Sin Autor", Spanish for "no author". It is the only
      ' default in this file that is a word rather than a number or a resource-built value.
      schemaRow.DefaultValue = "Sin Autor"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = ""
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "QROL"
      schemaRow.SQLTypeName = "Numeric (12, 0)"
      ' Unlike QTEXT's QROL column, which has an empty default, this one defaults to "0".
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = ""
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LIWR"
      schemaRow.SQLTypeName = "TinyInt"
      ' Uses the same resource-based default as LIWR in QTEXT, with the same argument "39", so
      ' both tables get identical default text for this column.
      schemaRow.DefaultValue = String.Format(My.Resources.Resources_CLS_CLASSCONNECTION764, "39")
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = ""
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LILE_DIET"
      schemaRow.SQLTypeName = "Bit"
      schemaRow.DefaultValue = "0"
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      ' Unlike QTEXT's LILE_DIET, this row carries no query that sets existing NULLs to 0; only
      ' the "0" default is given.
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      schemaRow = schemaTable.NewRow()
      schemaRow.FieldName = "LILE_DEVA3"
      schemaRow.SQLTypeName = "VarChar (500)"
      schemaRow.DefaultValue = String.Empty
      schemaRow.AllowNull = True
      schemaRow.IsIdentity = False
      schemaRow.InitializeQuery = String.Empty
      schemaTable.Rows.Add(schemaRow)

      Return schemaTable

    Catch ex As Exception
      ' Unlike the other two builders, this message comes from a resource format string, with the
      ' exception message passed as its argument.
      MessageBox.Show(String.Format(My.Resources.Resources_CLS_EBOOKSTRUCT8436, ex.Message))
      Return Nothing
    End Try

  End Function

#End Region


 End Class
End Namespace
