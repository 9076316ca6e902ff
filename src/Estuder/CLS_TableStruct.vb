Imports LORVAVEX.PROCNASA.Data.GeneralTables
Imports System.Windows.Forms

Namespace Estuder
''' <summary>
''' This class describes a fixed set of tables in memory. Each table is a DatabaseSchemaDataTable
''' with one row per field, and the order of its rows is the order of its fields. The getters are
''' private and are reached only through getTableStruct.
''' </summary>
Public Class CLS_TableStruct

    Private _schemaTable As DataTable

#Region "Helper Functions for Minimal Size and Performances"
    ''' <summary>
    ''' This builds the Histobitacok table, with sixteen fields. Like every getter here, it returns
    ''' Nothing after showing a message if anything throws.
    ''' </summary>
    Private Function getHistobitacokSchema() As DatabaseSchemaDataTable
        ' The result is declared before the Try because variables declared inside a Try block go
        ' out of scope at End Try. The Return after the block can see only what is declared out
        ' here, so this is the one value both the success path and the catch path hand back.
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        ' The Try covers the constructor, the TableName assignment, every NewRow, every property
        ' set and every Rows.Add. An exception from any of these steps is caught by this getter's
        ' own handler and does not reach getTableStruct as an exception.
        Try
            ' The variable is typed as DataTable, so NewRow returns a plain DataRow that is
            ' narrowed implicitly to DatabaseSchemaRow. The table is narrowed back the same way
            ' when it is assigned to dtResult. Both conversions need Option Strict Off, and they
            ' only work if this table creates rows of that type.
            Dim dtHistobitacok As DataTable = New DatabaseSchemaDataTable()
            ' TableName is the name a caller of getTableStruct uses to find this table by name, as
            ' in Tables("Histobitacok"). The getter's own name and the local variable's name play
            ' no part in that lookup.
            dtHistobitacok.TableName = "Histobitacok"
            ' NewRow creates a detached row that already has this table's columns. It is not part
            ' of the table until Rows.Add, so every block here has to end with Add or the field is
            ' silently missing.
            Dim dr As DatabaseSchemaRow = dtHistobitacok.NewRow()
            ' Each field block sets the same six properties in the same order: FieldName,
            ' SQLTypeName, DefaultValue, AllowNull, IsIdentity and InitializeQuery. Every getter
            ' in this class follows that layout. Keeping the order makes a missing or misplaced
            ' property easy to spot when a block is copied.
            dr.FieldName = "HistobitacokID"
            ' The SQL type is stored as a bare name, with no length, precision or scale. No
            ' nvarchar entry anywhere in this class carries a size, so the description records
            ' only the type family of each field.
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            ' In every getter, each field with IsIdentity True also has AllowNull False. In each
            ' of those getters it is also the first row, at index 0.
            dr.AllowNull = False
            ' tinyint is a one-byte integer, so an identity on it can generate at most 256
            ' distinct keys.
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            ' The row's position is fixed at Add. Inserting a field between existing blocks shifts
            ' every later field's index in this table.
            dtHistobitacok.Rows.Add(dr)

            ' Reusing dr is fine: the row already added stays in the table, and only the variable
            ' now refers to the new row.
            dr = dtHistobitacok.NewRow()
            ' From this field to the end of the table, every Histobitacok field is nullable and
            ' not an identity. That makes HistobitacokID the only required field in this table.
            dr.FieldName = "Tevekenyseg"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            dr.FieldName = "Tevekenysegek"
            ' This is the only smallint field in the class. Its range, -32768 to 32767, is wider
            ' than the tinyint field just before it, so a value here may not fit Tevekenyseg.
            dr.SQLTypeName = "smallint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            dr.FieldName = "Start"
            ' Start is Rows(3) of this table. Counting from zero: HistobitacokID is 0, Tevekenyseg
            ' 1, Tevekenysegek 2. It is the only Histobitacok field whose DefaultValue carries
            ' text.
            dr.SQLTypeName = "timestamp"
            ' DefaultValue is stored as the literal text "Now()". Nothing in this class evaluates
            ' it.
            dr.DefaultValue = "Now()"
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            dr.FieldName = "Stop"
            ' Stop is tinyint while Start is timestamp. The two cannot be compared or subtracted
            ' as times without a conversion, despite their paired names.
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            ' TevekenysegAzonosito is Rows(5) and holds text. Feladat has a field named
            ' TevekenysegAzonositoID that is bigint, so the names match only in part and so do the
            ' types.
            dr.FieldName = "TevekenysegAzonosito"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            dr.FieldName = "Megjegyzes"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            dr.FieldName = "Program"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            ' Verzio is text, while Revizio and Build below are tinyint. Each of those two can
            ' hold only 0 to 255, and Verzio has no such numeric bound.
            dr.FieldName = "Verzio"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            dr.FieldName = "Revizio"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            dr.FieldName = "Build"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            ' VerzioDatum is Rows(11), the last field of this table that has a name. Like Start,
            ' it is a timestamp, but it has no default text.
            dr.FieldName = "VerzioDatum"
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtHistobitacok.Rows.Add(dr)

            dr = dtHistobitacok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtHistobitacok.Rows.Add(dr)

            ' This is assigned only after the last Add. A failure part-way through returns Nothing
            ' rather than a table with some fields missing.
            dtResult = dtHistobitacok

        Catch ex As Exception
            ' The exception is handled here and not rethrown. The caller sees only a Nothing
            ' return, and the user sees the message, which blocks until it is dismissed.
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        ' This Return runs on both paths. On success it returns the full table. After the catch it
        ' returns the Nothing set at the top, because the assignment to dtResult was never
        ' reached.
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the Rendszeridok table. Only its first three fields carry names. It follows the
    ''' same pattern: new table, one row per field, Nothing on failure.
    ''' </summary>
    Private Function getRendszeridokSchema() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' Rendszeridok ends with 30 rows, indices 0 to 29, the most of any table built in this
            ' class. Code that walks it by index must not assume the column counts of the smaller
            ' tables.
            Dim dtRendszeridok As DataTable = New DatabaseSchemaDataTable()
            dtRendszeridok.TableName = "Rendszeridok"
            Dim dr As DatabaseSchemaRow = dtRendszeridok.NewRow()
            ' A field with this name also appears first in Histobitacok and in most other tables.
            ' A lookup by field name alone matches several tables, so it must also check
            ' TableName.
            dr.FieldName = "HistobitacokID"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            ' The key row has the same six property values as Histobitacok's first row. A consumer
            ' that compares the two descriptions field by field sees them as identical at index 0.
            dr.AllowNull = False
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            ' IntervallumMerteke is Rows(1). It is bigint here, while EllenorSeged describes a
            ' field of the same name as nvarchar.
            dr.FieldName = "IntervallumMerteke"
            dr.SQLTypeName = "bigint"
            ' DefaultValue is a string even on numeric fields, so the number is written as the
            ' text "0".
            dr.DefaultValue = "0"
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            ' IntervallumEgyseg is Rows(2). It has the same type, default text and nullability as
            ' IntervallumMerteke. The two are described identically apart from their names.
            dr.FieldName = "IntervallumEgyseg"
            dr.SQLTypeName = "bigint"
            ' The default is the text "0" on a nullable field. Whether an absent value becomes
            ' null or zero depends on the code that reads DefaultValue, not on this class.
            dr.DefaultValue = "0"
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = "0"
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Format("", System.Environment.CurrentDirectory)
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Format("", System.Environment.CurrentDirectory)
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bit"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Format("", "", "")
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Format("", System.Threading.Thread.CurrentThread.CurrentCulture.Name)
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Format("", System.Threading.Thread.CurrentThread.CurrentCulture.Name)
            dtRendszeridok.Rows.Add(dr)

            dr = dtRendszeridok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtRendszeridok.Rows.Add(dr)

            ' At this point Rows.Count is 30. A partial failure never gets here, so the caller
            ' never sees fewer rows.
            dtResult = dtRendszeridok

        Catch ex As Exception
            ' This formats the same text as the concatenation used in the other getters.
            MessageBox.Show(String.Format("Hiba: {0}", ex.Message))
        End Try
        ' This returns the finished 30-row table, or Nothing after the message box if any step
        ' threw.
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the Idok table with four fields. It is the same pattern as the other getters.
    ''' </summary>
    Private Function getIdokSchema() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' Idok ends with four rows, indices 0 to 3.
            Dim dtIdok As DataTable = New DatabaseSchemaDataTable()
            dtIdok.TableName = "Idok"
            ' This is the key field of Idok: not nullable and an identity, with a one-byte range.
            Dim dr As DatabaseSchemaRow = dtIdok.NewRow()
            dr.FieldName = "HistobitacokID"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            dtIdok.Rows.Add(dr)

            dr = dtIdok.NewRow()
            ' Intervallum is bigint and nullable, with no default text. Rendszeridok's two
            ' Intervallum fields differ from it in name and in their default "0".
            dr.FieldName = "Intervallum"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtIdok.Rows.Add(dr)

            dr = dtIdok.NewRow()
            ' Utolso and Kovetkezo are Rows(2) and Rows(3) here. Feladatokumentum ends with fields
            ' of the same names and the same timestamp type, at Rows(7) and Rows(8). Code that
            ' copies between the two by index must therefore add 5: Rows(2) here maps to Rows(7)
            ' there.
            dr.FieldName = "Utolso"
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtIdok.Rows.Add(dr)

            dr = dtIdok.NewRow()
            dr.FieldName = "Kovetkezo"
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtIdok.Rows.Add(dr)

            ' Rows.Count is 4 here, matching the four blocks above.
            dtResult = dtIdok

        Catch ex As Exception
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        ' On failure this returns Nothing. getTableStruct then fails at Tables.Add and shows a
        ' second message.
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the Feladat table. The local variable's name differs from the table, but only
    ''' the TableName set here counts in the data set.
    ''' </summary>
    Private Function getFeladatSchema() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' Feladat ends with 14 rows, indices 0 to 13. The variable name dtFelhasznalo is also
            ' used in getMijovoFelhSchema, but each getter creates its own table, so the two never
            ' share an instance.
            Dim dtFelhasznalo As DataTable = New DatabaseSchemaDataTable()
            dtFelhasznalo.TableName = "Feladat"
            Dim dr As DatabaseSchemaRow = dtFelhasznalo.NewRow()
            ' This field is neither nullable nor an identity, so nothing in this description
            ' generates it. Inserting code has to supply the value.
            dr.FieldName = "FeladatID"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            ' FeladatID and ParentID are both required. A row inserted under this description
            ' therefore needs two caller-supplied bigint values before any optional field is
            ' considered.
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            ' This is required like FeladatID and is also not generated.
            dr.FieldName = "ParentID"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = "Forras"
            ' Forras is tinyint and nullable here and in CimtML. It is one of the few shared names
            ' whose type and nullability agree between those two tables.
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = "AccountID"
            ' AccountID is tinyint, so its values are limited to 0 to 255.
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = "IP"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = "Network"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            ' Network is required in this table but nullable in CimtML, so a row copied from
            ' CimtML can lack a value this table demands.
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = "TevekenysegAzonositoID"
            ' TevekenysegAzonositoID is bigint and nullable. It is Rows(6), after the required
            ' Network field at Rows(5).
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = "CulturalInfo"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            ' Modositas is bigint here and in MijovoFelh, but nvarchar in Feladatok. Its default
            ' here is the upper-case text "NOW()". Histobitacok's Start stores "Now()" instead.
            ' The text is kept exactly as written, so an ordinal, case-sensitive string comparison
            ' treats the two as different.
            dr.FieldName = "Modositas"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = "NOW()"
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = String.Empty
            dr.SQLTypeName = String.Empty
            dr.DefaultValue = String.Empty
            ' This is one of the later required rows in Feladat. Together with FeladatID, ParentID
            ' and Network, it brings the count of fields with AllowNull False in this table to
            ' four.
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtFelhasznalo.Rows.Add(dr)

            ' Rows.Count is 14 here. The table is returned only once every block above has been
            ' added.
            dtResult = dtFelhasznalo

        Catch ex As Exception
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the MijovoFelh table.
    ''' </summary>
    Private Function getMijovoFelhSchema() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' MijovoFelh ends with nine rows, indices 0 to 8.
            Dim dtFelhasznalo As DataTable = New DatabaseSchemaDataTable()
            dtFelhasznalo.TableName = "MijovoFelh"
            Dim dr As DatabaseSchemaRow = dtFelhasznalo.NewRow()
            dr.FieldName = "FeladatID"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            ' Here FeladatID is an identity, unlike in Feladat and CimtML, where the same name
            ' must be supplied by the inserting code.
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            ' Azonosito is Rows(1) and is nvarchar. It is nullable like every MijovoFelh field
            ' after the key.
            dr.FieldName = "Azonosito"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            ' Jelszo is nvarchar here and in CimtML, but bigint in Tarhelyek. Only the first two
            ' agree in type.
            dr.FieldName = "Jelszo"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = "Enabled"
            ' Enabled is bit and nullable here. Centrumok describes a field of the same name as
            ' required nvarchar.
            dr.SQLTypeName = "bit"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = "Modositas"
            dr.SQLTypeName = "bigint"
            ' This is the same "NOW()" text and bigint type as Modositas in Feladat, so the two
            ' tables describe this field identically.
            dr.DefaultValue = "NOW()"
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFelhasznalo.Rows.Add(dr)

            dr = dtFelhasznalo.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtFelhasznalo.Rows.Add(dr)

            ' Rows.Count is 9 here.
            dtResult = dtFelhasznalo

        Catch ex As Exception
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the CimtML table. Its first field is required and not generated.
    ''' </summary>
    Private Function getCimtML() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' CimtML ends with 11 rows, indices 0 to 10.
            Dim dtCimtML As DataTable = New DatabaseSchemaDataTable()
            dtCimtML.TableName = "CimtML"
            Dim dr As DatabaseSchemaRow = dtCimtML.NewRow()
            ' This first row has the same name, type, nullability and identity flag as Feladat's
            ' first row. In both tables the value must be supplied by the inserting code.
            dr.FieldName = "FeladatID"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtCimtML.Rows.Add(dr)

            dr = dtCimtML.NewRow()
            dr.FieldName = "Jelszo"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtCimtML.Rows.Add(dr)

            dr = dtCimtML.NewRow()
            ' ParentID is nullable here but required in Feladat. A row built from CimtML data can
            ' lack a value that Feladat insists on.
            dr.FieldName = "ParentID"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtCimtML.Rows.Add(dr)

            dr = dtCimtML.NewRow()
            ' Forras matches Feladat's field of the same name in type and nullability.
            dr.FieldName = "Forras"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtCimtML.Rows.Add(dr)

            dr = dtCimtML.NewRow()
            dr.FieldName = "Network"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtCimtML.Rows.Add(dr)

            dr = dtCimtML.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtCimtML.Rows.Add(dr)

            dr = dtCimtML.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = ""
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtCimtML.Rows.Add(dr)

            dr = dtCimtML.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtCimtML.Rows.Add(dr)

            dr = dtCimtML.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtCimtML.Rows.Add(dr)

            dr = dtCimtML.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtCimtML.Rows.Add(dr)

            dr = dtCimtML.NewRow()
            dr.FieldName = String.Empty
            dr.SQLTypeName = String.Empty
            dr.DefaultValue = String.Empty
            ' This is the second required row after FeladatID in CimtML. The table has three rows
            ' with AllowNull False in all.
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtCimtML.Rows.Add(dr)

            ' Rows.Count is 11 here.
            dtResult = dtCimtML

        Catch ex As Exception
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the Tarhelyek table. Its first two bigint fields are both required and neither
    ''' is an identity, so both must be supplied on insert.
    ''' </summary>
    Private Function getTarhelyek() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' Tarhelyek ends with seven rows, indices 0 to 6.
            Dim dtTarhelyek As DataTable = New DatabaseSchemaDataTable()
            dtTarhelyek.TableName = "Tarhelyek"
            Dim dr As DatabaseSchemaRow = dtTarhelyek.NewRow()
            dr.FieldName = "TarhelyekID"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            ' CimtMLID is bigint and required. The FeladatID key described for CimtML is also
            ' bigint, so a value from that field fits here without widening.
            dr.FieldName = "CimtMLID"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            ' Tarhelyazonosito is text and nullable.
            dr.FieldName = "Tarhelyazonosito"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = "Jelszo"
            ' Jelszo is bigint here but nvarchar in MijovoFelh and CimtML.
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = ""
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = String.Empty
            dr.SQLTypeName = String.Empty
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = ""
            dtTarhelyek.Rows.Add(dr)

            ' Rows.Count is 7 here.
            dtResult = dtTarhelyek

        Catch ex As Exception
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the FeladatokAzonosito table, with only two fields.
    ''' </summary>
    Private Function getFeladatokAzonosito() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' FeladatokAzonosito has only two rows, indices 0 and 1. That is the fewest of any
            ' table in this class.
            Dim dtTarhelyek As DataTable = New DatabaseSchemaDataTable()
            dtTarhelyek.TableName = "FeladatokAzonosito"
            Dim dr As DatabaseSchemaRow = dtTarhelyek.NewRow()
            ' The key is the usual tinyint identity, with the same properties as in Histobitacok.
            dr.FieldName = "HistobitacokID"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = "TarhelyekID"
            ' TarhelyekID is nvarchar here but bigint in Tarhelyek. Matching the two fields
            ' requires a conversion.
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            ' Rows.Count is 2 here.
            dtResult = dtTarhelyek

        Catch ex As Exception
            ' This formats the same message text as the concatenating handlers.
            MessageBox.Show(String.Format("Hiba: {0}", ex.Message))
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the Centrumok table. Its key is a bigint identity, so it is not limited to 256
    ''' values like the tinyint keys.
    ''' </summary>
    Private Function getCentrumok() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' Centrumok ends with seven rows, indices 0 to 6.
            Dim dtTarhelyek As DataTable = New DatabaseSchemaDataTable()
            dtTarhelyek.TableName = "Centrumok"
            Dim dr As DatabaseSchemaRow = dtTarhelyek.NewRow()
            dr.FieldName = "CentrumokID"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            ' Centrum is bigint and required but is not an identity. Alongside the generated key,
            ' every insert must supply it.
            dr.FieldName = "Centrum"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = "Enabled"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            ' Enabled is required and nvarchar here, but nullable and bit in MijovoFelh.
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            ' This tinyint row is required, unlike the two tinyint rows around it. Centrumok thus
            ' has four fields with AllowNull False.
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            ' Rows.Count is 7 here.
            dtResult = dtTarhelyek

        Catch ex As Exception
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the Egysegek table.
    ''' </summary>
    Private Function getEgysegek() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' Egysegek ends with 17 rows, indices 0 to 16.
            Dim dtTarhelyek As DataTable = New DatabaseSchemaDataTable()
            dtTarhelyek.TableName = "Egysegek"
            Dim dr As DatabaseSchemaRow = dtTarhelyek.NewRow()
            dr.FieldName = "HistobitacokID"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = "CentrumokID"
            ' CentrumokID is tinyint here but bigint in Centrumok, so only keys up to 255 fit.
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            ' Egyseg is bigint here and in Feladatokumentum, so values move between the two
            ' without conversion.
            dr.FieldName = "Egyseg"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            ' CulturalInfo is nvarchar in this table.
            dr.FieldName = "CulturalInfo"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            dr = dtTarhelyek.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtTarhelyek.Rows.Add(dr)

            ' Rows.Count is 17 here.
            dtResult = dtTarhelyek

        Catch ex As Exception
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        Return dtResult
    End Function

#End Region

    ''' <summary>
    ''' This builds the Feladatok table. It sits outside the region but follows the same pattern and
    ''' the same Nothing-on-failure rule.
    ''' </summary>
    Private Function getFeladatok() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' Feladatok ends with 11 rows, indices 0 to 10.
            Dim dtFeladatok As DataTable = New DatabaseSchemaDataTable()
            dtFeladatok.TableName = "Feladatok"
            Dim dr As DatabaseSchemaRow = dtFeladatok.NewRow()
            dr.FieldName = "HistobitacokID"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            ' LekdezesSzamBetu is tinyint and LekerdezesSzam below is bigint. The two are spelled
            ' differently and have different ranges, so a value from the second can exceed what
            ' the first holds.
            dr.FieldName = "LekdezesSzamBetu"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = "LekerdezesSzam"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = "LekerdezesSzoveg"
            ' ntext is the only large-text type in the set. The other text fields use nvarchar.
            dr.SQLTypeName = "ntext"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            ' Modositas is nvarchar here but bigint, with a "NOW()" default, in Feladat and
            ' MijovoFelh. The same name carries different types across tables.
            dr.FieldName = "Modositas"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = String.Empty
            ' This timestamp field is required, unlike the other timestamp fields in this table.
            dr.AllowNull = False
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            ' Rows.Count is 11 here.
            dtResult = dtFeladatok

        Catch ex As Exception
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the SQL table with four fields.
    ''' </summary>
    Private Function getSQL() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' The SQL table has four rows, indices 0 to 3. Its TableName is the literal text SQL
            ' and is unrelated to the SQLTypeName property.
            Dim dtSQL As DataTable = New DatabaseSchemaDataTable()
            dtSQL.TableName = "SQL"
            Dim dr As DatabaseSchemaRow = dtSQL.NewRow()
            dr.FieldName = "HistobitacokID"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            ' SQLExcuteID is bigint and nullable. The name is kept exactly as spelled, so lookups
            ' must use this spelling.
            dr.FieldName = "SQLExcuteID"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            ' SztornoDatum is Rows(3), timestamp and nullable, in SQL, Template and SablonErtek
            ' alike. An index-based copy between these three tables lines up for this field.
            dr.FieldName = "SztornoDatum"
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dtResult = dtSQL

        Catch ex As Exception
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the Feladatokumentum table.
    ''' </summary>
    Private Function getFeladatokumentum() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' Feladatokumentum ends with nine rows, indices 0 to 8.
            Dim dtFeladatok As DataTable = New DatabaseSchemaDataTable()
            dtFeladatok.TableName = "Feladatokumentum"
            Dim dr As DatabaseSchemaRow = dtFeladatok.NewRow()
            dr.FieldName = "HistobitacokID"
            ' This field is bigint here but tinyint in every other table that has a field of this
            ' name. A value taken from here can exceed 255 and will not fit those fields.
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            ' CentrumokID is bigint here, matching the type of Centrumok's key. In Egysegek the
            ' same name is tinyint.
            dr.FieldName = "CentrumokID"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            ' Egyseg is bigint, as in Egysegek.
            dr.FieldName = "Egyseg"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = "CulturalInfo"
            ' CulturalInfo is a timestamp here, bigint in Feladat and nvarchar in Egysegek. The
            ' same name does not imply the same type across tables.
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = ""
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = "Utolso"
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            dr = dtFeladatok.NewRow()
            dr.FieldName = "Kovetkezo"
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtFeladatok.Rows.Add(dr)

            ' Rows.Count is 9 here.
            dtResult = dtFeladatok

        Catch ex As Exception
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the EllenorSeged table.
    ''' </summary>
    Private Function getEllenorSeged() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' EllenorSeged ends with ten rows, indices 0 to 9.
            Dim dtSQL As DataTable = New DatabaseSchemaDataTable()
            dtSQL.TableName = "EllenorSeged"
            Dim dr As DatabaseSchemaRow = dtSQL.NewRow()
            dr.FieldName = "HistobitacokID"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            ' This field is nvarchar here but bigint in Rendszeridok. Moving values between the
            ' two tables needs parsing or formatting, and a non-numeric string cannot go the other
            ' way.
            dr.FieldName = "IntervallumMerteke"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            ' Ertek and Muvelet are both nullable nvarchar, with no default text.
            dr.FieldName = "Ertek"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            dr.FieldName = "Muvelet"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            dr.FieldName = ""
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            ' Rows.Count is 10 here.
            dtResult = dtSQL

        Catch ex As Exception
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the Template table. Its layout matches SablonErtek except for the second field.
    ''' </summary>
    Private Function getTemplate() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' Template has four rows, indices 0 to 3.
            Dim dtSQL As DataTable = New DatabaseSchemaDataTable()
            dtSQL.TableName = "Template"
            Dim dr As DatabaseSchemaRow = dtSQL.NewRow()
            dr.FieldName = "HistobitacokID"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            ' TemplateReferenceID is bigint at Rows(1). SablonErtek has nvarchar SablonNev in this
            ' position, so Rows(1) is the one index where the two layouts differ.
            dr.FieldName = "TemplateReferenceID"
            dr.SQLTypeName = "bigint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            ' Hatarido is tinyint, limited to 0 to 255.
            dr.FieldName = "Hatarido"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            dr.FieldName = "SztornoDatum"
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            ' Rows.Count is 4 here.
            dtResult = dtSQL

        Catch ex As Exception
            MessageBox.Show("Hiba: " & ex.Message)
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' This builds the SablonErtek table. Its layout matches Template except that the second field
    ''' is nvarchar SablonNev.
    ''' </summary>
    Private Function getSablonErtekSchema() As DatabaseSchemaDataTable
        Dim dtResult As DatabaseSchemaDataTable = Nothing
        Try
            ' SablonErtek has four rows, indices 0 to 3. The blank line before the first NewRow is
            ' the only layout difference from the other getters and has no effect.
            Dim dtSQL As DataTable = New DatabaseSchemaDataTable()
            dtSQL.TableName = "SablonErtek"

            Dim dr As DatabaseSchemaRow = dtSQL.NewRow()
            dr.FieldName = "HistobitacokID"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = False
            dr.IsIdentity = True
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            ' SablonNev is nullable text. A row copied from Template would have to drop or convert
            ' TemplateReferenceID here, because the two fields differ in name and type.
            dr.FieldName = "SablonNev"
            dr.SQLTypeName = "nvarchar"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            ' This shares its name and tinyint type with Template's Hatarido, so values move
            ' between the two tables without conversion.
            dr.FieldName = "Hatarido"
            dr.SQLTypeName = "tinyint"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            dr = dtSQL.NewRow()
            dr.FieldName = "SztornoDatum"
            dr.SQLTypeName = "timestamp"
            dr.DefaultValue = String.Empty
            dr.AllowNull = True
            dr.IsIdentity = False
            dr.InitializeQuery = String.Empty
            dtSQL.Rows.Add(dr)

            ' Rows.Count is 4 here.
            dtResult = dtSQL

        Catch ex As Exception
            MessageBox.Show(String.Format("Hiba: {0}", ex.Message))
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' This is the only public entry point. Every call builds fresh tables, so a caller can change
    ''' the returned set without affecting later calls. The return is Nothing if anything throws.
    ''' </summary>
    Public Shared Function getTableStruct() As DataSet
        ' The getters are instance methods, so a throwaway instance is needed to call them. It
        ' holds no state that survives the call.
        Dim cls As New CLS_TableStruct
        ' The result is declared outside the Try so the Return below can see it. The
        ' CLS_TableStruct instance is created just above, outside the Try, so an exception from
        ' that constructor would reach the caller instead of this handler.
        Dim result As DataSet = Nothing
        ' Each getter already catches its own exceptions. What reaches this handler comes from the
        ' DataSet constructor and from Tables.Add, including the ArgumentNullException when a
        ' getter returned Nothing.
        Try
            ' The set's name is the root element name when the set is written as XML. Table names
            ' must be unique within the set, because Tables.Add throws DuplicateNameException on a
            ' repeat. Any new getter needs a TableName not used below.
            Dim dsResult As DataSet = New DataSet("DatabaseSchema")
            ' Tables are added in this order, not the order the getters are declared in, and their
            ' index in dsResult.Tables follows it. Histobitacok is 0, Rendszeridok 1, Idok 2,
            ' Egysegek 3, and so on down to Centrumok at 15.
            Dim dtResult As DataTable = cls.getHistobitacokSchema()
            ' If a getter failed, it has already shown its own message and returned Nothing.
            ' Tables.Add(Nothing) then raises ArgumentNullException, which drops into the catch
            ' below. So one failing table makes the whole call return Nothing, after two message
            ' boxes.
            dsResult.Tables.Add(dtResult)

            dtResult = cls.getRendszeridokSchema()
            ' Tables.Add also links the table to dsResult. A DataTable can belong to only one
            ' DataSet at a time. Each getter builds a new table, so none is already in another set
            ' when it is added here.
            dsResult.Tables.Add(dtResult)

            dtResult = cls.getIdokSchema()
            dsResult.Tables.Add(dtResult)

            dtResult = cls.getEgysegek()
            dsResult.Tables.Add(dtResult)

            ' Feladatok takes index 4.
            dtResult = cls.getFeladatok()
            dsResult.Tables.Add(dtResult)

            ' The SQL table takes index 5.
            dtResult = cls.getSQL()
            dsResult.Tables.Add(dtResult)

            ' Feladatokumentum takes index 6.
            dtResult = cls.getFeladatokumentum()
            dsResult.Tables.Add(dtResult)

            ' EllenorSeged takes index 7.
            dtResult = cls.getEllenorSeged()
            dsResult.Tables.Add(dtResult)

            ' Template takes index 8.
            dtResult = cls.getTemplate()
            dsResult.Tables.Add(dtResult)

            ' SablonErtek takes index 9, directly after Template, which has the nearly matching
            ' layout.
            dtResult = cls.getSablonErtekSchema()
            dsResult.Tables.Add(dtResult)

            ' MijovoFelh takes index 10.
            dtResult = cls.getMijovoFelhSchema()
            dsResult.Tables.Add(dtResult)

            ' Feladat takes index 11.
            dtResult = cls.getFeladatSchema()
            dsResult.Tables.Add(dtResult)

            ' CimtML takes index 12.
            dtResult = cls.getCimtML()
            dsResult.Tables.Add(dtResult)

            ' Tarhelyek takes index 13.
            dtResult = cls.getTarhelyek()
            dsResult.Tables.Add(dtResult)

            ' FeladatokAzonosito takes index 14.
            dtResult = cls.getFeladatokAzonosito()
            dsResult.Tables.Add(dtResult)

            dtResult = cls.getCentrumok()
            dsResult.Tables.Add(dtResult)

            ' This is assigned only after every table has been added. The caller therefore gets
            ' either all sixteen tables or Nothing, never a partly filled set.
            result = dsResult

        Catch ex As Exception
            ' TargetSite.Name is the method in which the exception was raised. For a failed
            ' Tables.Add, that method is inside the table collection, not the getter that returned
            ' Nothing.
            MessageBox.Show(String.Format("{0},{1}", ex.TargetSite.Name, ex.Message), "Hiba", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' On success this returns the set with 16 tables. Their row counts, in index order, are
        ' 16, 30, 4, 17, 11, 4, 9, 10, 4, 4, 9, 14, 11, 7, 2 and 7, for 159 field rows in all. On
        ' failure it returns Nothing.
        Return result
    End Function

End Class
End Namespace
