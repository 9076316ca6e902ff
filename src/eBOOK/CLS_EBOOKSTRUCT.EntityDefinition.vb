' Builds, on each call, a fresh in-memory description of the columns of the "minetra_entity" table
' as a DatabaseSchemaDataTable, with one row per column. Each row records the column name, an SQL
' type name, default text, nullability, an identity flag and an initialization query text. The
' single private function adds the rows in a fixed order and keeps no state between calls. The
' filled table is handed back only after the last row is added; any exception is shown to the user
' in a message box and the caller receives Nothing instead.
#Region "  Using  "

Imports LORVAVEX.PROCNASA

Imports LORVAVEX.PROCNASA.Data
Imports LORVAVEX.PROCNASA.Data.GeneralTables
#End Region

Namespace eBook
Partial Public Class CLS_EBOOKSTRUCT

#Region "Miembros Privados"

#Region "Table Schema Definition"

    ''' <summary>
    ''' Builds the column layout of "minetra_entity", one row per column. Returns Nothing if any
    ''' step throws, so callers must check for Nothing before use.
    ''' </summary>
    Private Function getEntityDefinition() As DatabaseSchemaDataTable
        ' Stays Nothing unless the Try block runs to its final statement, so a caller can never
        ' receive a partly filled table.
        Dim ret_value As DatabaseSchemaDataTable = Nothing

        Try
            ' Declared as the base DataTable, so NewRow below returns a plain DataRow and each
            ' assignment to dtr_schema is a narrowing conversion. It only succeeds because the
            ' instance created next is a DatabaseSchemaDataTable whose rows are DatabaseSchemaRow
            ' objects. A failed cast would be caught below and turn the whole result into Nothing.
            Dim dt_schema As DataTable

            ' A new table is created per call, so a caller that edits the returned rows does not
            ' affect the next call's result.
            dt_schema = New DatabaseSchemaDataTable()
            ' The table name is the only place the target table is identified; the rows themselves
            ' carry column names alone.
            dt_schema.TableName = "minetra_entity"

            Dim dtr_schema As DatabaseSchemaRow

            ' NewRow only creates a detached row shaped like this table's columns. It does not
            ' become part of the table until Rows.Add, which is why every block ends with Add;
            ' leaving that call out would silently drop that column.
            dtr_schema = dt_schema.NewRow()

            ' Rows keep the order in which they are added, so entity_id is row 0 and the last
            ' block, standard_operating_procedure_version, is row 36. Inserting or moving a block
            ' shifts the index of every row after it.
            dtr_schema.FieldName = "entity_id"
            dtr_schema.SQLTypeName = "integer"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = False
            ' entity_id is the only row with IsIdentity set to True.
            dtr_schema.IsIdentity = True
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "parent_id"
            dtr_schema.SQLTypeName = "integer"
            dtr_schema.DefaultValue = String.Empty
            ' Together with entity_id, parent_id is one of only two rows with AllowNull False;
            ' every later row allows nulls.
            dtr_schema.AllowNull = False
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "is_equivalent"
            dtr_schema.SQLTypeName = "boolean"
            dtr_schema.DefaultValue = String.Empty
            ' From here on each block sets AllowNull to True, so only the two rows above are
            ' marked as required.
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "equivalent_parent_id"
            dtr_schema.SQLTypeName = "integer"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "created"
            dtr_schema.SQLTypeName = "timestamp"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "changed"
            dtr_schema.SQLTypeName = "timestamp"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "created_id"
            dtr_schema.SQLTypeName = "timestamp"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "uid"
            dtr_schema.SQLTypeName = "timestamp"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "uuid"
            dtr_schema.SQLTypeName = "timestamp"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "changed_id"
            dtr_schema.SQLTypeName = "timestamp"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            ' changed_id is the first row with a non-empty InitializeQuery. This method only
            ' stores the text and never executes it, so an error in the query string shows up
            ' wherever the query is eventually run, not here.
            dtr_schema.InitializeQuery = "EXEC sysdba.p_retrieve_user_id"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "parent_type"
            dtr_schema.SQLTypeName = "boolean"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "uuid_revision"
            dtr_schema.SQLTypeName = "boolean"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "uuid_uname"
            dtr_schema.SQLTypeName = "boolean"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "uuid_md5"
            dtr_schema.SQLTypeName = "integer"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "description"
            dtr_schema.SQLTypeName = "boolean"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "entity_type_tx"
            dtr_schema.SQLTypeName = "string"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "root_entity_tx"
            dtr_schema.SQLTypeName = "integer"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "custom_class"
            dtr_schema.SQLTypeName = "string"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "original_id"
            dtr_schema.SQLTypeName = "string"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "original_uuid"
            dtr_schema.SQLTypeName = "integer"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "parent_entity_tx"
            dtr_schema.SQLTypeName = "boolean"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "branch_entity_tx"
            dtr_schema.SQLTypeName = "timestamp"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "branch_id"
            dtr_schema.SQLTypeName = "string"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "last_login"
            dtr_schema.SQLTypeName = "timestamp"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            ' last_login and is_alive, like changed_id, prefix their query with "EXEC sysdba.",
            ' while worklist_id below gives only a procedure name; each string is stored exactly
            ' as written.
            dtr_schema.InitializeQuery = "EXEC sysdba.p_retrieve_user_last_login"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "is_alive"
            dtr_schema.SQLTypeName = "timestamp"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = "EXEC sysdba.p_retrieve_user_is_alive"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "worklist_id"
            dtr_schema.SQLTypeName = "boolean"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            ' worklist_id, uuid_code, base_config_id and configurator_id store a bare procedure
            ' name with no EXEC prefix.
            dtr_schema.InitializeQuery = "p_retrieve_worklist_id"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "has_design_data"
            dtr_schema.SQLTypeName = "boolean"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = String.Empty
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "uuid_code"
            dtr_schema.SQLTypeName = "string"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = "p_retrieve_worklist_uuid_code"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "base_config_id"
            dtr_schema.SQLTypeName = "string"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = "p_retrieve_base_config_id"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "configurator_id"
            dtr_schema.SQLTypeName = "string"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = "p_retrieve_configurator_id"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "is_deleted"
            dtr_schema.SQLTypeName = "boolean"
            ' is_deleted, is_candidate and is_repair_order are the only three rows with a
            ' non-empty DefaultValue. Their texts are copied verbatim, "NO" here and "FALSE" for
            ' the next two, so any code that compares defaults sees these exact strings.
            dtr_schema.DefaultValue = "NO"
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            ' From is_deleted through zcode, five rows in a row carry an "EXEC sysdba." query.
            dtr_schema.InitializeQuery = "EXEC sysdba.p_retrieve_is_deleted"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "is_candidate"
            dtr_schema.SQLTypeName = "boolean"
            ' Same pattern as is_deleted: a literal default text plus an initialization query on
            ' the same row.
            dtr_schema.DefaultValue = "FALSE"
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = "EXEC sysdba.p_retrieve_is_candidate"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "is_repair_order"
            dtr_schema.SQLTypeName = "boolean"
            dtr_schema.DefaultValue = "FALSE"
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = "EXEC sysdba.p_retrieve_is_repair_order"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            ' build_type and zcode hold both a string SQL type name and an initialization query,
            ' but their DefaultValue is left as String.Empty.
            dtr_schema.FieldName = "build_type"
            dtr_schema.SQLTypeName = "string"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = "EXEC sysdba.p_retrieve_build_type"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            dtr_schema.FieldName = "zcode"
            dtr_schema.SQLTypeName = "string"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = "EXEC sysdba.p_retrieve_zcode"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            ' The two standard_operating_procedure rows close the list, and both give their
            ' InitializeQuery as a bare procedure name. Counting these two, 14 of the 37 rows
            ' carry a non-empty InitializeQuery.
            dtr_schema.FieldName = "standard_operating_procedure_code"
            dtr_schema.SQLTypeName = "string"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = "p_retrieve_standard_operating_procedure_uuid_code"
            dt_schema.Rows.Add(dtr_schema)

            dtr_schema = dt_schema.NewRow()

            ' Appending a new column after this block keeps every existing row index unchanged,
            ' whereas inserting one earlier shifts the indices of the rows that follow.
            dtr_schema.FieldName = "standard_operating_procedure_version"
            dtr_schema.SQLTypeName = "string"
            dtr_schema.DefaultValue = String.Empty
            dtr_schema.AllowNull = True
            dtr_schema.IsIdentity = False
            dtr_schema.InitializeQuery = "p_retrieve_standard_operating_procedure_version"
            dt_schema.Rows.Add(dtr_schema)

            ' This converts from DataTable back to the DatabaseSchemaDataTable that was
            ' constructed. It is the last statement of the Try, so ret_value is set only after all
            ' 37 rows have been added.
            ret_value = dt_schema
        Catch ex As Exception
            ' The exception message is shown in a modal message box, which blocks the calling
            ' thread until the user dismisses it. Nothing is rethrown or logged here, so the
            ' caller only sees a Nothing result and the exception details are not kept.
            MessageBox.Show("Error: " & ex.Message)
        End Try

        ' The result is either the complete 37-row table or Nothing; no other outcome reaches the
        ' caller.
        Return ret_value
    End Function

#End Region

#End Region

End Class
End Namespace
