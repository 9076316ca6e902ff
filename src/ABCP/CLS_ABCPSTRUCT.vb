' Builds an in-memory description of a fixed set of database tables and collects them into one
' DataSet. Each private builder creates a DatabaseSchemaDataTable and gives it a TableName. It
' then appends one DatabaseSchemaRow per column, in order, setting the field name, SQL type name,
' default value, nullability, identity flag and initialize query. If anything throws, the builder
' shows a message box and returns Nothing. The shared getTableStruct creates its own instance,
' calls the builders in a fixed order and adds each result to a new DataSet. No state is kept
' between calls, so each call yields either a fresh set of 21 tables or Nothing.
Imports LORVAVEX.MINETRA.CoreFoundation.Common.CLS_CONSTANTS
Imports LORVAVEX.PROCNASA.Data.GeneralTables
Imports System.Windows.Forms

Namespace ABCP
    ''' <summary>
    ''' Holds the table builders as private instance methods. Outside code reaches them only through
    ''' the shared getTableStruct, which constructs its own instance, so callers never create or
    ''' keep a CLS_ABCPSTRUCT themselves. The class declares no constructor, so creating one only
    ''' allocates the object.
    ''' </summary>
    Public Class CLS_ABCPSTRUCT

        Private dg As DataTable

        ''' <summary>
        ''' Builds the two-column REQUESTTYPE description: a non-null identity id of
        ''' SQL_TYPES_NAME.BIG_INTEGER, then a nullable requesttype of SQL_TYPES_NAME.VARCHAR.
        ''' getTableStruct adds this table first, so it sits at index 0 of the returned set and can
        ''' also be fetched as Tables("REQUESTTYPE").
        ''' </summary>
        Private Function DB_REQUESTTYPE() As DatabaseSchemaDataTable
            ' Stays Nothing unless both rows are added and the final assignment runs. A caller
            ' that gets Nothing back must treat it as a failed build. Inside getTableStruct, that
            ' Nothing is what makes the following Tables.Add throw.
            Dim tblRequestType As DatabaseSchemaDataTable = Nothing

            Try
                ' The object is created as a DatabaseSchemaDataTable but held through a plain
                ' DataTable variable. Each NewRow result is therefore converted to
                ' DatabaseSchemaRow when assigned to row. The final assignment to tblRequestType
                ' converts the same object back to the typed table, which succeeds because that is
                ' its runtime type.
                Dim tbl As DataTable = New DatabaseSchemaDataTable
                ' TableName is how the DataSet identifies this table, as in
                ' ds.Tables("REQUESTTYPE"). It must differ from every other builder's name once
                ' the tables share one set.
                tbl.TableName = "REQUESTTYPE"

                Dim row As DatabaseSchemaRow

                ' NewRow returns a detached row that already has the table's column layout. The
                ' row does not belong to tbl.Rows until Rows.Add runs, which is why all six
                ' properties are set before the add.
                row = tbl.NewRow()
                ' Every id row in this file uses the same settings: BIG_INTEGER, AllowNull False,
                ' IsIdentity True, and String.Empty for DefaultValue and InitializeQuery. Keep
                ' these settings together when copying the block into a new builder.
                row.FieldName = "id"
                ' BIG_INTEGER comes from the shared SQL_TYPES_NAME constants, so every id in the
                ' file follows any change to that constant. Literal type strings such as "TYPE_04"
                ' used elsewhere must be edited builder by builder.
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                ' Most rows pass String.Empty for DefaultValue. Only field_101 and field_129 set a
                ' DefaultValue ("DEFAULT_01"), and no row in the file sets an InitializeQuery.
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                ' Rows are appended in source order, so the table lists its columns in exactly the
                ' sequence written here. Inserting a block between two others shifts the position
                ' of every later column.
                tbl.Rows.Add(row)

                ' Reusing the row variable is harmless because the previous row now belongs to
                ' tbl.Rows. The variable just moves on to the next detached row.
                row = tbl.NewRow()
                row.FieldName = "requesttype"
                row.SQLTypeName = SQL_TYPES_NAME.VARCHAR
                row.DefaultValue = String.Empty
                ' requesttype is nullable while id is not, so it is the only column here that a
                ' stored record may leave without a value.
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tbl.Rows.Add(row)

                ' Assigned only after both rows are added. An exception part way through leaves
                ' the result as Nothing, and the half-filled table is dropped rather than
                ' returned.
                tblRequestType = tbl

            Catch ex As Exception
                ' Shows a modal message box and swallows the exception, so execution returns here
                ' only after the user dismisses it. The method then returns Nothing, and the
                ' failure reaches getTableStruct only as that null.
                MessageBox.Show("Error in tb_requesttype " & ex.Message)
            End Try

            Return tblRequestType
        End Function

        ''' <summary>
        ''' Builds TABLE_02 with three columns: field_001 (TYPE_01), field_002 (TYPE_02) and
        ''' field_003 (TYPE_03). All three are non-null and none is an identity; TABLE_02 and
        ''' TABLE_17 are the only tables without an id column. getTableStruct calls this builder
        ''' last, so TABLE_02 lands at index 20, after TABLE_21.
        ''' </summary>
        Private Function DB_TABLE_02() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_02"

                Dim row As DatabaseSchemaRow

                ' All three columns are non-null, none is an identity and none has a DefaultValue,
                ' so a record in this table needs a value in every column.
                row = tblx.NewRow()
                row.FieldName = "field_001"
                ' Type names such as "TYPE_01" are literal strings rather than SQL_TYPES_NAME
                ' constants. They are copied into SQLTypeName unchanged, and this file does not
                ' check them against any list.
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_002"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_003"
                row.SQLTypeName = "TYPE_03"
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' Reached only after all three rows are added. An exception before this point
                ' leaves tbl as Nothing.
                tbl = tblx

            Catch ex As Exception
                ' Uses the same message text as DB_REQUESTTYPE, so a failure in either builder
                ' reads alike in the message box. The returned Nothing is the only other sign of
                ' which table failed.
                MessageBox.Show("Error in tb_requesttype " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_03, the widest table in the file: an identity id followed by field_004
        ''' through field_038 in numeric order, 36 columns in all. Every column after id is
        ''' nullable. The type names mix SQL_TYPES_NAME.VARCHAR with the literal strings TYPE_04
        ''' through TYPE_09.
        ''' </summary>
        Private Function DB_TABLE_03() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_03"

                Dim row As DatabaseSchemaRow

                ' Same identity id settings as every other table that has an id. Being the first
                ' row, it is column position 0.
                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' Every column from field_004 onwards is nullable, so a record can hold just the
                ' id and leave the other 35 columns empty.
                row = tblx.NewRow()
                row.FieldName = "field_004"
                row.SQLTypeName = "TYPE_04"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_005"
                row.SQLTypeName = "TYPE_04"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_006"
                ' VARCHAR is taken from the shared constant, as for field_008, field_010 and
                ' field_021. Their type text therefore follows SQL_TYPES_NAME, while the
                ' neighbouring TYPE_04 and TYPE_05 columns keep their literal strings.
                row.SQLTypeName = SQL_TYPES_NAME.VARCHAR
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_007"
                row.SQLTypeName = "TYPE_04"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_008"
                row.SQLTypeName = SQL_TYPES_NAME.VARCHAR
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_009"
                row.SQLTypeName = "TYPE_05"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_010"
                row.SQLTypeName = SQL_TYPES_NAME.VARCHAR
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_011"
                row.SQLTypeName = "TYPE_06"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_012 through field_016 form a run of five TYPE_07 columns. The same run of
                ' five appears again as field_024 through field_028.
                row = tblx.NewRow()
                row.FieldName = "field_012"
                row.SQLTypeName = "TYPE_07"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_013"
                row.SQLTypeName = "TYPE_07"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_014"
                row.SQLTypeName = "TYPE_07"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_015"
                row.SQLTypeName = "TYPE_07"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_016"
                row.SQLTypeName = "TYPE_07"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_017 (TYPE_08) followed by field_018 (TYPE_09) starts a pairing that recurs
                ' four more times: field_022/023, field_029/030, field_033/034 and field_036/037.
                row = tblx.NewRow()
                row.FieldName = "field_017"
                row.SQLTypeName = "TYPE_08"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_018"
                row.SQLTypeName = "TYPE_09"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_019"
                row.SQLTypeName = "TYPE_04"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_020"
                row.SQLTypeName = "TYPE_05"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_021"
                row.SQLTypeName = SQL_TYPES_NAME.VARCHAR
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_022"
                row.SQLTypeName = "TYPE_08"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_023"
                row.SQLTypeName = "TYPE_09"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_024"
                row.SQLTypeName = "TYPE_07"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_025"
                row.SQLTypeName = "TYPE_07"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_026"
                row.SQLTypeName = "TYPE_07"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_027"
                row.SQLTypeName = "TYPE_07"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_028"
                row.SQLTypeName = "TYPE_07"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_029"
                row.SQLTypeName = "TYPE_08"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_030"
                row.SQLTypeName = "TYPE_09"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_031 is a second TYPE_09 right after field_030, so here the TYPE_08/TYPE_09
                ' pair is followed by an extra TYPE_09.
                row = tblx.NewRow()
                row.FieldName = "field_031"
                row.SQLTypeName = "TYPE_09"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_032"
                row.SQLTypeName = "TYPE_06"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_033"
                row.SQLTypeName = "TYPE_08"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_034"
                row.SQLTypeName = "TYPE_09"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_035"
                row.SQLTypeName = "TYPE_06"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_036"
                row.SQLTypeName = "TYPE_08"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_037"
                row.SQLTypeName = "TYPE_09"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_038 is the last row added, so it is column position 35, the 36th column of
                ' TABLE_03.
                row = tblx.NewRow()
                row.FieldName = "field_038"
                row.SQLTypeName = "TYPE_04"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' Only a complete 36-row table is returned. If any NewRow, setter or Rows.Add call
                ' throws, the partly filled tblx is discarded and the method returns Nothing.
                tbl = tblx

            Catch ex As Exception
                ' Unlike the two earlier builders, this message names its own table, so a failure
                ' here identifies TABLE_03 directly.
                MessageBox.Show("Error in TABLE_03 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_04, three columns: an identity id plus two nullable TYPE_04 columns,
        ''' field_039 and field_040.
        ''' </summary>
        Private Function DB_TABLE_04() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_04"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_039 and field_040 share type, nullability and empty default, so they
                ' differ only in name and position (1 and 2).
                row = tblx.NewRow()
                row.FieldName = "field_039"
                row.SQLTypeName = "TYPE_04"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_040"
                row.SQLTypeName = "TYPE_04"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_04 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_05, four columns: an identity id, then nullable field_041 (TYPE_01),
        ''' field_042 (TYPE_10) and field_043 (TYPE_11).
        ''' </summary>
        Private Function DB_TABLE_05() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_05"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_041"
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_042"
                row.SQLTypeName = "TYPE_10"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_043"
                row.SQLTypeName = "TYPE_11"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_05 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_06: an identity id, field_044 and field_045 as TYPE_12, and field_046 as
        ''' TYPE_13, all nullable apart from id. DB_TABLE_08 declares the same four columns with the
        ''' same settings in a separate copy, so a change to one builder does not reach the other
        ''' table.
        ''' </summary>
        Private Function DB_TABLE_06() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_06"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_044 and field_045 carry the same type and flags, so only their order tells
                ' them apart.
                row = tblx.NewRow()
                row.FieldName = "field_044"
                row.SQLTypeName = "TYPE_12"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_045"
                row.SQLTypeName = "TYPE_12"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_046"
                row.SQLTypeName = "TYPE_13"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_06 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_07, 30 columns: an identity id, then field_047 through field_075 in numeric
        ''' order, all nullable. The types used are TYPE_02, TYPE_03, TYPE_06 and TYPE_13 through
        ''' TYPE_20.
        ''' </summary>
        Private Function DB_TABLE_07() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_07"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_047"
                row.SQLTypeName = "TYPE_06"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_048"
                row.SQLTypeName = "TYPE_14"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_049"
                row.SQLTypeName = "TYPE_15"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_050"
                row.SQLTypeName = "TYPE_16"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_051"
                row.SQLTypeName = "TYPE_17"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_052"
                row.SQLTypeName = "TYPE_16"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_053"
                row.SQLTypeName = "TYPE_16"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_054"
                row.SQLTypeName = "TYPE_18"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_055 through field_058 are four consecutive TYPE_13 columns, the same type
                ' that TABLE_06 and TABLE_08 give field_046.
                row = tblx.NewRow()
                row.FieldName = "field_055"
                row.SQLTypeName = "TYPE_13"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_056"
                row.SQLTypeName = "TYPE_13"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_057"
                row.SQLTypeName = "TYPE_13"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_058"
                row.SQLTypeName = "TYPE_13"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_059"
                row.SQLTypeName = "TYPE_14"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_060 is the only TYPE_03 column in TABLE_07. Outside this table, TYPE_03 is
                ' used only by field_003 in TABLE_02.
                row = tblx.NewRow()
                row.FieldName = "field_060"
                row.SQLTypeName = "TYPE_03"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_061"
                row.SQLTypeName = "TYPE_14"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_062"
                row.SQLTypeName = "TYPE_19"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_063"
                row.SQLTypeName = "TYPE_19"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_064"
                row.SQLTypeName = "TYPE_15"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_065"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_066"
                row.SQLTypeName = "TYPE_18"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_067"
                row.SQLTypeName = "TYPE_20"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_068"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_069"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_068 through field_070 are three consecutive TYPE_02 columns, and field_071
                ' through field_073 that follow are three TYPE_20 columns.
                row = tblx.NewRow()
                row.FieldName = "field_070"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_071"
                row.SQLTypeName = "TYPE_20"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_072"
                row.SQLTypeName = "TYPE_20"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_073"
                row.SQLTypeName = "TYPE_20"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_074"
                row.SQLTypeName = "TYPE_17"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_075"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' The completed 30-column table is handed back only now. Any failure earlier
                ' leaves tbl as Nothing.
                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_07 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_08 with exactly the columns of TABLE_06: id, field_044, field_045 (TYPE_12)
        ''' and field_046 (TYPE_13). Column names may repeat across tables; only TableName must be
        ''' unique within the set.
        ''' </summary>
        Private Function DB_TABLE_08() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_08"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_044"
                row.SQLTypeName = "TYPE_12"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_045"
                row.SQLTypeName = "TYPE_12"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_046"
                row.SQLTypeName = "TYPE_13"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' Same return rule as the other builders: a table comes back only when all four
                ' rows were added.
                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_08 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_09, four columns: id, field_076 (TYPE_02), field_077 (TYPE_21) and
        ''' field_078 (TYPE_02). field_076 and field_078 also appear as TYPE_02 in TABLE_12,
        ''' TABLE_15 and TABLE_21, while TABLE_14 declares field_078 as TYPE_23. Each builder sets
        ''' its own type, so nothing here keeps a shared name's type the same across tables.
        ''' </summary>
        Private Function DB_TABLE_09() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_09"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_076"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_077 is TYPE_21, a type also used four times in TABLE_10 (field_080,
                ' field_085, field_086).
                row = tblx.NewRow()
                row.FieldName = "field_077"
                row.SQLTypeName = "TYPE_21"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_078"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_09 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_10, ten columns: id, then field_079 through field_087 in numeric order, all
        ''' nullable. Types: field_079 and field_087 TYPE_01, field_080, field_085 and field_086
        ''' TYPE_21, field_081 TYPE_09, field_082 and field_083 TYPE_22, field_084 TYPE_02.
        ''' </summary>
        Private Function DB_TABLE_10() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_10"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_079"
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_080"
                row.SQLTypeName = "TYPE_21"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_081"
                row.SQLTypeName = "TYPE_09"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_082"
                row.SQLTypeName = "TYPE_22"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_083"
                row.SQLTypeName = "TYPE_22"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_084 is TYPE_02 here but SQL_TYPES_NAME.BIG_INTEGER in TABLE_16. field_085
                ' below is TYPE_21 here but TYPE_20 in TABLE_16. Changing one table's declaration
                ' leaves the other as it is.
                row = tblx.NewRow()
                row.FieldName = "field_084"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_085"
                row.SQLTypeName = "TYPE_21"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_086"
                row.SQLTypeName = "TYPE_21"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_087"
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_10 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_11, 16 columns: id, then field_088 through field_102 in numeric order, all
        ''' nullable. field_101 is the only column in the file that has a DefaultValue and still
        ''' allows null.
        ''' </summary>
        Private Function DB_TABLE_11() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_11"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' As in TABLE_13 and TABLE_14, the first column after id is TYPE_23 and the second
                ' is TYPE_15. Here these are field_088 and field_089; there they are
                ' field_104/field_105 and field_078/field_107.
                row = tblx.NewRow()
                row.FieldName = "field_088"
                row.SQLTypeName = "TYPE_23"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_089"
                row.SQLTypeName = "TYPE_15"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_090"
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_091"
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_093 to field_095 (TYPE_02), field_096 and field_097 (TYPE_01) and
                ' field_098 (TYPE_24) reappear with the same types in TABLE_13 and TABLE_19. Those
                ' tables list them in a different order.
                row = tblx.NewRow()
                row.FieldName = "field_092"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_093"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_094"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_095"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_096"
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_097"
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_098"
                row.SQLTypeName = "TYPE_24"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_099"
                row.SQLTypeName = "TYPE_10"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_100"
                row.SQLTypeName = "TYPE_25"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_101"
                row.SQLTypeName = "TYPE_02"
                ' field_101 gets the DefaultValue "DEFAULT_01" while remaining nullable. field_129
                ' in TABLE_19 and TABLE_20 uses the same literal, but there the column is
                ' non-null.
                row.DefaultValue = "DEFAULT_01"
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_102"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' Returned only after all 16 rows are in place.
                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_11 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_12, four nullable TYPE_02 columns after id: field_103, field_078 and
        ''' field_076. TABLE_15 has the same shape with field_108 in place of field_103. TABLE_21
        ''' has it with field_132, where field_132 and field_078 are non-null.
        ''' </summary>
        Private Function DB_TABLE_12() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_12"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_103"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                ' field_078 comes before field_076 here, while TABLE_09 lists field_076 first.
                ' Column order follows each builder's code, not the number in the field name.
                row.FieldName = "field_078"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_076"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_12 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_13, ten columns: id, field_104 (TYPE_23), field_105 (TYPE_15) and field_106
        ''' (TYPE_09). These are followed by field_098, field_096, field_097, field_093, field_094
        ''' and field_095, in that order.
        ''' </summary>
        Private Function DB_TABLE_13() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_13"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_104"
                row.SQLTypeName = "TYPE_23"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_105"
                row.SQLTypeName = "TYPE_15"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_106"
                row.SQLTypeName = "TYPE_09"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' From here the list repeats TABLE_11's field_093 to field_098 in the order 098,
                ' 096, 097, 093, 094, 095. TABLE_19 uses the same order, so field_098 is position
                ' 4 here and position 5 there.
                row = tblx.NewRow()
                row.FieldName = "field_098"
                row.SQLTypeName = "TYPE_24"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_096"
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_097"
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_093"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_094"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_095"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' The ten-column table is returned only after every row is added.
                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_13 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_14, three columns: id, field_078 (TYPE_23) and field_107 (TYPE_15), both
        ''' nullable.
        ''' </summary>
        Private Function DB_TABLE_14() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_14"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_078"
                ' field_078 is TYPE_23 in this table only; the other four tables that declare it
                ' use TYPE_02. Records moved between those tables therefore cross two different
                ' declared types for the same field name.
                row.SQLTypeName = "TYPE_23"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_107"
                row.SQLTypeName = "TYPE_15"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_14 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_15: id plus nullable TYPE_02 columns field_108, field_078 and field_076.
        ''' This is the layout of TABLE_12 with field_108 in place of field_103.
        ''' </summary>
        Private Function DB_TABLE_15() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_15"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_108"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_078"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_076"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_15 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_16, seven columns: id, field_109 (BIG_INTEGER), field_110 (TYPE_26),
        ''' field_111 (TYPE_08), field_084 (BIG_INTEGER), field_085 (TYPE_20) and field_112
        ''' (TYPE_15). All columns except id are nullable.
        ''' </summary>
        Private Function DB_TABLE_16() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_16"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_109"
                ' field_109 uses the same BIG_INTEGER constant as id but sets AllowNull True and
                ' IsIdentity False. It is therefore a plain nullable column of that type, not a
                ' second identity.
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_110"
                row.SQLTypeName = "TYPE_26"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_111"
                row.SQLTypeName = "TYPE_08"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_084 is BIG_INTEGER here, matching field_109, though TABLE_10 declares a
                ' column with the same name as TYPE_02.
                row = tblx.NewRow()
                row.FieldName = "field_084"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_085"
                row.SQLTypeName = "TYPE_20"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_112"
                row.SQLTypeName = "TYPE_15"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_16 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_17: ten nullable TYPE_10 columns, field_113 through field_122, and no id
        ''' row. No column in this table is flagged IsIdentity or non-null, so it is the only table
        ''' with no constraint of either kind.
        ''' </summary>
        Private Function DB_TABLE_17() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_17"

                Dim row As DatabaseSchemaRow

                ' Without an id, this first row is column position 0, so positions in TABLE_17 are
                ' one lower than they would be in a table that starts with id.
                row = tblx.NewRow()
                row.FieldName = "field_113"
                row.SQLTypeName = "TYPE_10"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_114"
                row.SQLTypeName = "TYPE_10"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_115"
                row.SQLTypeName = "TYPE_10"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_116"
                row.SQLTypeName = "TYPE_10"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_117"
                row.SQLTypeName = "TYPE_10"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_118"
                row.SQLTypeName = "TYPE_10"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_119"
                row.SQLTypeName = "TYPE_10"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_120"
                row.SQLTypeName = "TYPE_10"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_121"
                row.SQLTypeName = "TYPE_10"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_122"
                row.SQLTypeName = "TYPE_10"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' Returned only when all ten rows were added.
                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_17 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_18, five columns: id, field_123 (TYPE_04, non-null), field_124 (TYPE_01),
        ''' field_125 (TYPE_16) and field_126 (TYPE_07).
        ''' </summary>
        Private Function DB_TABLE_18() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_18"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_123"
                row.SQLTypeName = "TYPE_04"
                row.DefaultValue = String.Empty
                ' field_123 is the only non-null column here besides id, and it has no
                ' DefaultValue, so a record needs an explicit value for it.
                row.AllowNull = False
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_124"
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_125"
                row.SQLTypeName = "TYPE_16"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_126"
                row.SQLTypeName = "TYPE_07"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_18 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_19, 13 columns: id, field_127 (TYPE_15), field_128 (TYPE_11) and field_129
        ''' (TYPE_02, non-null, default "DEFAULT_01"). Next come field_106, field_098, field_096,
        ''' field_097, field_093, field_094 and field_095, as in TABLE_13, and then field_130
        ''' (TYPE_16) and field_131 (TYPE_02).
        ''' </summary>
        Private Function DB_TABLE_19() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_19"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_127"
                row.SQLTypeName = "TYPE_15"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_128"
                row.SQLTypeName = "TYPE_11"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_129"
                row.SQLTypeName = "TYPE_02"
                ' field_129 combines a DefaultValue with AllowNull False. It is the only non-null
                ' column in the file that also carries a default, and TABLE_20 declares it the
                ' same way.
                row.DefaultValue = "DEFAULT_01"
                row.AllowNull = False
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_106"
                row.SQLTypeName = "TYPE_09"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_098"
                row.SQLTypeName = "TYPE_24"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_096"
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_097"
                row.SQLTypeName = "TYPE_01"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_093"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_094"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_095"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_130 and field_131 close both this table and TABLE_20 with the same types,
                ' TYPE_16 and TYPE_02.
                row = tblx.NewRow()
                row.FieldName = "field_130"
                row.SQLTypeName = "TYPE_16"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_131"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' The 13-column table is returned only after every row is added.
                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_19 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_20, six columns: id, field_132 and field_133 (TYPE_02, nullable), then
        ''' field_129, field_130 and field_131 declared as in TABLE_19.
        ''' </summary>
        Private Function DB_TABLE_20() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_20"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                ' field_132 is nullable here but non-null in TABLE_21. Each builder fixes
                ' nullability for its own table only.
                row = tblx.NewRow()
                row.FieldName = "field_132"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_133"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_129"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = "DEFAULT_01"
                row.AllowNull = False
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_130"
                row.SQLTypeName = "TYPE_16"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_131"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_20 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Builds TABLE_21, four columns: id, field_132 and field_078 (TYPE_02, both non-null, no
        ''' default) and field_076 (TYPE_02, nullable).
        ''' </summary>
        Private Function DB_TABLE_21() As DatabaseSchemaDataTable
            Dim tbl As DatabaseSchemaDataTable = Nothing

            Try
                Dim tblx As DataTable = New DatabaseSchemaDataTable
                tblx.TableName = "TABLE_21"

                Dim row As DatabaseSchemaRow

                row = tblx.NewRow()
                row.FieldName = "id"
                row.SQLTypeName = SQL_TYPES_NAME.BIG_INTEGER
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = True
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_132"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                ' field_132 and field_078 are the non-null columns in this table besides id. This
                ' is the only builder where field_078 is non-null.
                row.AllowNull = False
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_078"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = False
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                row = tblx.NewRow()
                row.FieldName = "field_076"
                row.SQLTypeName = "TYPE_02"
                row.DefaultValue = String.Empty
                row.AllowNull = True
                row.IsIdentity = False
                row.InitializeQuery = String.Empty
                tblx.Rows.Add(row)

                tbl = tblx

            Catch ex As Exception
                MessageBox.Show("Error in TABLE_21 " & ex.Message)
            End Try

            Return tbl
        End Function

        ''' <summary>
        ''' Shared entry point that builds the whole schema set. It creates a private
        ''' CLS_ABCPSTRUCT, runs the 21 builders and adds each table to a new DataSet. It returns
        ''' that set, or Nothing if any builder or Add call failed. A new set is built on every
        ''' call, so changes a caller makes to the returned tables do not affect later calls.
        ''' </summary>
        Public Shared Function getTableStruct() As DataSet
            ' ds is assigned only after all 21 tables are added, so a failure at any point returns
            ' Nothing and never a partly filled set.
            Dim ds As DataSet
            ' An instance is needed because the builders are private instance methods and this
            ' method is Shared. The instance lives only for this call.
            Dim schema As New CLS_ABCPSTRUCT
            ds = Nothing

            Try
                ' The data set name comes from CLS_TUTELS.CNS_TUTEL_MINETRA. Table names added
                ' below must be unique within the set. DataTableCollection.Add throws
                ' DuplicateNameException on a repeated name, so a new builder needs a name not
                ' already used here.
                Dim dsx As New DataSet(CLS_TUTELS.CNS_TUTEL_MINETRA)

                Dim dtx As DataTable

                ' Add order fixes each table's index in dsx.Tables. REQUESTTYPE is 0, and TABLE_n
                ' for n from 3 to 21 lands at index n − 2, so TABLE_17 is at 15 and TABLE_21 at
                ' 19. TABLE_02 comes last at 20. Code that reads tables by index depends on this
                ' order; lookups by TableName do not.
                dtx = schema.DB_REQUESTTYPE()
                ' If a builder has failed and returned Nothing, Tables.Add(Nothing) throws
                ' ArgumentNullException and control jumps to the catch below. The builder's own
                ' message box has already been shown, so the user sees two messages for one
                ' failure.
                dsx.Tables.Add(dtx)

                ' TABLE_02 is skipped here and added last, so this call places TABLE_03 at index
                ' 1.
                dtx = schema.DB_TABLE_03()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_04()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_05()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_06()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_07()
                dsx.Tables.Add(dtx)

                ' TABLE_08 has the same columns as TABLE_06 but its own TableName, so both coexist
                ' in the set, TABLE_06 at index 4 and TABLE_08 at index 6.
                dtx = schema.DB_TABLE_08()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_09()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_10()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_11()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_12()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_13()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_14()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_15()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_16()
                dsx.Tables.Add(dtx)

                ' TABLE_17 enters at index 15. It is the only table added here, besides TABLE_02,
                ' whose first column is not id.
                dtx = schema.DB_TABLE_17()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_18()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_19()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_20()
                dsx.Tables.Add(dtx)

                dtx = schema.DB_TABLE_21()
                dsx.Tables.Add(dtx)

                ' Added last, so TABLE_02 is index 20 and dsx.Tables.Count reaches 21 once this
                ' call succeeds.
                dtx = schema.DB_TABLE_02()
                dsx.Tables.Add(dtx)

                ' Reached only when every builder returned a table and every Add succeeded.
                ds = dsx

            Catch ex As Exception
                ' TargetSite names the method that threw. After a builder failure, that method is
                ' inside the DataSet's table collection, not the builder, so the builder's earlier
                ' message is the one that names the table. The box is modal, so the method returns
                ' only after the user dismisses it.
                MessageBox.Show("ERROR TABLES: " & ex.TargetSite.Name & " REASON: " & ex.Message, "Exclamation", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Callers must check for Nothing, which is returned whenever any builder or Add call
            ' failed. Otherwise the result holds all 21 tables in the order set above.
            Return ds
        End Function

    End Class
End Namespace
