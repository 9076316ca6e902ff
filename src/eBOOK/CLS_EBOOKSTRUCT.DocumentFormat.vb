' Builds in-memory column descriptions for database tables. Each private function creates a new
' DatabaseSchemaDataTable and adds one DatabaseSchemaRow per column. Each row carries the column
' name, SQL type text, default expression, nullability, identity flag and an initialization
' fragment, and the function returns the table typed as DatabaseSchemaDataTable. The functions
' share no state and can be called in any order, because each builds and returns its own table.
' Column order is the order of the Rows.Add calls, so anything reading the table sees the columns
' in exactly the sequence written here. If any exception occurs, a message box shows the function
' name and the error, and the function returns Nothing.
Imports LORVAVEX.PROCNASA.Data
Imports LORVAVEX.PROCNASA.Data.GeneralTables

Namespace eBook
Partial Public Class CLS_EBOOKSTRUCT

#Region "Database Version 5.1.5"

    ''' <summary>
    ''' Describes the table named SCM_SDOCFMT. It starts with an identity int column, continues with
    ''' varchar(50) columns, and ends with change columns whose defaults are SQL Server expressions
    ''' rather than literal values.
    ''' </summary>
    Private Function Get_SCM_SDOCFMT() As DatabaseSchemaDataTable
        ' The return value is set to Nothing first, and the only other assignment is the last
        ' statement of the Try. So a failure at any point leaves the caller with Nothing, never a
        ' partly filled table.
        Get_SCM_SDOCFMT = Nothing
        Try
            ' The table is held through a plain DataTable reference, so NewRow below returns
            ' DataRow. Assigning that to a DatabaseSchemaRow variable relies on an implicit
            ' narrowing conversion, which succeeds only if the typed table really creates rows of
            ' that type.
            Dim lDT As DataTable = New DatabaseSchemaDataTable
            ' TableName is the only place the returned object records which table it describes;
            ' the rows themselves describe only columns.
            lDT.TableName = "SCM_SDOCFMT"

            ' One variable is reused for every column. Each NewRow call produces a new detached
            ' row, which is filled in and then attached by Rows.Add, so reassigning the variable
            ' leaves the rows already added untouched.
            Dim row As DatabaseSchemaRow

            ' The identity column comes first and is the only row in this table with AllowNull
            ' False. It has no DefaultValue and no InitializeQuery, since an identity value is
            ' generated by the server.
            row = lDT.NewRow
            row.FieldName = "FMTID"
            row.SQLTypeName = "int"
            row.DefaultValue = String.Empty
            row.AllowNull = False
            row.IsIdentity = True
            ' String.Empty in InitializeQuery means the column gets no fragment. In this table
            ' only CHGDAT and CHGTIM carry one.
            row.InitializeQuery = String.Empty
            ' Rows.Add both attaches the row and fixes its position. Moving a block of assignments
            ' moves that column in the described layout.
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = "FMTCOD"
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = "FMTNAM"
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = "DEFFLG"
            row.SQLTypeName = "varchar(50)"
            ' DefaultValue holds SQL text, not a .NET value. The single quotes make '0' a string
            ' literal in SQL, whereas most columns here leave DefaultValue as String.Empty.
            row.DefaultValue = "'0'"
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = "USRNAM"
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = "USRSTA"
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = "USRLOG"
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = "SYSNAM"
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = "COMPID"
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            ' CHGDAT has both a server-side default, getdate(), and an InitializeQuery fragment.
            ' That gives the column a SQL default plus a named parameter slot for supplying the
            ' value explicitly.
            row = lDT.NewRow
            row.FieldName = "CHGDAT"
            row.SQLTypeName = "datetime"
            row.DefaultValue = "getdate()"
            row.AllowNull = True
            row.IsIdentity = False
            ' The fragment is an assignment of the form column = @parameter, with the parameter
            ' named after the column. If the field is renamed, change FieldName and both names in
            ' this text together.
            row.InitializeQuery = "CHGDAT = @CHGDAT"
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = "CHGTIM"
            row.SQLTypeName = "nchar(10)"
            ' Style 108 of SQL Server's CONVERT formats the current time as hh:mi:ss. For example,
            ' 14:05:09 is eight characters, which nchar(10) pads with two trailing spaces to reach
            ' its fixed length of ten.
            row.DefaultValue = "convert(nchar(10),getdate(),108)"
            row.AllowNull = True
            row.IsIdentity = False
            ' Same column = @parameter pattern as CHGDAT. The value bound to @CHGTIM must fit
            ' nchar(10), just as the hh:mi:ss default does.
            row.InitializeQuery = "CHGTIM = @CHGTIM"
            lDT.Rows.Add(row)

            row = lDT.NewRow
            ' Unlike CHGDAT and CHGTIM, CHGUSR has neither a default expression nor an
            ' initialization fragment.
            row.FieldName = "CHGUSR"
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            ' This last column is datetime with getdate() as its default, like CHGDAT. However,
            ' its InitializeQuery is an empty literal, the same value as String.Empty, so it gets
            ' no parameter fragment.
            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "datetime"
            row.DefaultValue = "getdate()"
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = ""
            lDT.Rows.Add(row)

            ' CType only converts the reference back to the declared return type. It succeeds
            ' because lDT was created as a DatabaseSchemaDataTable at the top of the Try.
            Get_SCM_SDOCFMT = CType(lDT, DatabaseSchemaDataTable)

        Catch ex As Exception
            ' The error is shown to the user, not rethrown, so the caller gets Nothing and must
            ' check for it. The message prefix names the function so the builders can be told
            ' apart.
            MessageBox.Show("Function Get_SCM_SDOCFMT : " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Follows the same construction pattern as Get_SCM_SDOCFMT. After the leading identity column
    ''' it mixes int and varchar(50) columns and sets no change columns.
    ''' </summary>
    Private Function Get_SchemaTable2() As DatabaseSchemaDataTable
        Get_SchemaTable2 = Nothing
        Try
            Dim lDT As DataTable = New DatabaseSchemaDataTable
            lDT.TableName = ""

            Dim row As DatabaseSchemaRow

            ' As in every builder in this file, the first row is the identity int and the only row
            ' with AllowNull False.
            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "int"
            row.DefaultValue = String.Empty
            row.AllowNull = False
            row.IsIdentity = True
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "int"
            ' The quoted '0' default here is on an int column. SQL Server implicitly converts the
            ' literal '0' to the integer 0 when it is used as an int default.
            row.DefaultValue = "'0'"
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            ' Plain int columns in this table have no default, so any value they hold must come
            ' from the insert itself or stay NULL, since AllowNull is True.
            row.SQLTypeName = "int"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "int"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "int"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "int"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            ' Returned only once every row has been added without an exception; otherwise the
            ' Nothing preset at the top is what leaves this function.
            Get_SchemaTable2 = CType(lDT, DatabaseSchemaDataTable)

        Catch ex As Exception
            ' Same reporting path as the other builders: the message names this function, and the
            ' caller receives Nothing.
            MessageBox.Show("Function Get_SchemaTable2 : " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern again: an identity int first, then columns without type-specific defaults, two
    ''' datetime columns, and a varchar(50) column last.
    ''' </summary>
    Private Function Get_SchemaTable3() As DatabaseSchemaDataTable
        Get_SchemaTable3 = Nothing
        Try
            Dim lDT As DataTable = New DatabaseSchemaDataTable
            lDT.TableName = ""

            Dim row As DatabaseSchemaRow

            ' Keeps the rule used throughout the file that only the identity row is non-nullable.
            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "int"
            row.DefaultValue = String.Empty
            row.AllowNull = False
            row.IsIdentity = True
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = "'0'"
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            ' Unlike CHGDAT in Get_SCM_SDOCFMT, these datetime columns have DefaultValue
            ' String.Empty, so no getdate() default is described for them.
            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "datetime"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "datetime"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            ' The final varchar(50) column, like every varchar(50) column in this file, is
            ' nullable with no default and no fragment.
            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            ' CType returns the same object built above, now typed for the caller.
            Get_SchemaTable3 = CType(lDT, DatabaseSchemaDataTable)

        Catch ex As Exception
            ' Errors are reported with this function's name and turn into a Nothing return.
            MessageBox.Show("Function Get_SchemaTable3 : " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Describes a wider layout. It has the identity int, one nullable int, eight varchar(50)
    ''' columns in a row, and then several datetime columns interleaved with other rows. None of the
    ''' datetime columns carries a default or fragment.
    ''' </summary>
    Private Function Get_SchemaTable4() As DatabaseSchemaDataTable
        Get_SchemaTable4 = Nothing
        Try
            Dim lDT As DataTable = New DatabaseSchemaDataTable
            lDT.TableName = ""

            Dim row As DatabaseSchemaRow

            ' AllowNull False appears only on this identity row, as it does in the other builders.
            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "int"
            row.DefaultValue = String.Empty
            row.AllowNull = False
            row.IsIdentity = True
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            ' A nullable int with no default, placed directly after the identity column.
            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "int"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            ' The first of eight consecutive varchar(50) columns, all nullable with no default.
            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "varchar(50)"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            ' The first of four datetime columns in this table. Like the others, it leaves
            ' DefaultValue empty, unlike the getdate() defaults in Get_SCM_SDOCFMT.
            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "datetime"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "datetime"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "datetime"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = ""
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            ' The final datetime column has no default and no fragment, matching the other
            ' datetime columns in this table.
            row = lDT.NewRow
            row.FieldName = ""
            row.SQLTypeName = "datetime"
            row.DefaultValue = String.Empty
            row.AllowNull = True
            row.IsIdentity = False
            row.InitializeQuery = String.Empty
            lDT.Rows.Add(row)

            ' Reached only when all rows were added; the conversion succeeds because lDT was
            ' created as DatabaseSchemaDataTable.
            Get_SchemaTable4 = CType(lDT, DatabaseSchemaDataTable)

        Catch ex As Exception
            ' Same error handling as the other builders: the message box names the function, and
            ' the return value stays Nothing.
            MessageBox.Show("Function Get_SchemaTable4 : " & ex.Message)
        End Try
    End Function

#End Region

End Class
End Namespace
