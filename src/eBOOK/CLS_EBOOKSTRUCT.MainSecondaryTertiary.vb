' Builds three in-memory column descriptions as DatabaseSchemaDataTable instances, with one row
' per column. CreateMainSchema describes 42 columns, CreateSecondarySchema five and
' CreateTertiarySchema four. Each function creates a fresh table and then repeats one pattern:
' NewRow, fill six properties in a With block, then Rows.Add, so row order in the result is the
' order of the blocks. In all three tables the first row is the only one with IsIdentity True and
' AllowNull False, and every later row is nullable and non-identity. The functions share no state
' and can be called in any order or repeatedly; each call returns a new table, or Nothing after
' showing a MessageBox if any step throws.
Imports System.Windows.Forms
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.classes
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.Forms
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.classes.WorkSheetClass
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.Data.GeneralTables

Namespace eBook
Partial Public Class CLS_EBOOKSTRUCT
#Region "Private Function DatabaseSchema"
    ''' <summary>
    ''' Private, so only members of CLS_EBOOKSTRUCT can call it. Returns the 42-row schema. A caller
    ''' has to test the result for Nothing, because on any exception the function reports through a
    ''' MessageBox and returns its initial value rather than a partly built table.
    ''' </summary>
    Private Function CreateMainSchema() As DatabaseSchemaDataTable
        ' Stays Nothing until the last row has been added; it is assigned only after the final
        ' Rows.Add, which is what keeps a half-filled table from ever reaching the caller.
        Dim vReturn As DatabaseSchemaDataTable = Nothing
        Try
            ' The typed table is created and then held through its DataTable base type, but the
            ' object is still a DatabaseSchemaDataTable. That is why the CType back to the typed
            ' table at the end succeeds.
            Dim vTable As DataTable = CType(New DatabaseSchemaDataTable, DataTable)
            ' Set once, before any row is added. The same object is returned, so callers read this
            ' value as the returned table's TableName.
            vTable.TableName = ""

            ' NewRow builds a detached row with the table's columns; the cast to DatabaseSchemaRow
            ' holds only while this table produces DatabaseSchemaRow instances, otherwise it
            ' throws and the Catch returns Nothing. The row is not in the table until Rows.Add, so
            ' a block without that call is silently lost.
            Dim vRow As DatabaseSchemaRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = False
                ' This row is the schema's single identity column and its only non-nullable one.
                ' Rows keep insertion order, so moving this block changes where the identity
                ' column appears in the returned table.
                .IsIdentity = True
                .InitializeQuery = String.Empty
            End With
            ' The explicit DataRow cast picks the Rows.Add(DataRow) overload. Adding the same row
            ' object twice throws, which is why vRow gets a fresh NewRow before every later block
            ' instead of being edited and added again.
            vTable.Rows.Add(CType(vRow, DataRow))

            ' Every block from here on is a nullable, non-identity column built the same way. To
            ' add a column, copy one block, set its six properties, and keep the Rows.Add that
            ' closes it; to remove one, delete the whole block so no detached row is left behind.
            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            ' The blocks share property names and flags and differ only in the values assigned. A
            ' column's identity in the schema therefore comes solely from its FieldName,
            ' SQLTypeName, DefaultValue and InitializeQuery values.
            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            ' Order still matters this far down: this is the 23rd row. A consumer that walks the
            ' table by index sees the columns in exactly this sequence.
            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            ' Each block sets all six properties explicitly. A new block that skips one leaves
            ' that column at whatever the row was given by NewRow, so copying a complete block is
            ' the safer way to extend the list.
            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = ""
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = ""
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = ""
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = ""
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = ""
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = ""
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            ' Forty-second and last row of the main schema. The returned table's row count equals
            ' the number of blocks. Nothing here checks FieldName for duplicates, so a repeated
            ' name is added like any other row.
            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            ' Reached only when every Add has succeeded. The downcast is valid because vTable was
            ' created as a DatabaseSchemaDataTable at the start.
            vReturn = CType(vTable, DatabaseSchemaDataTable)

        Catch ex As Exception
            ' The exception is consumed here and never rethrown. The caller sees only a Nothing
            ' result, and the user sees a modal MessageBox that blocks the calling code until it
            ' is dismissed. The exception text goes through String.Format together with
            ' ex.Message.
            MessageBox.Show(String.Format("", ex.Message))
        End Try
        ' Only two outcomes are possible: the complete 42-row table, or Nothing after an error was
        ' shown.
        Return vReturn
    End Function

    ''' <summary>
    ''' Same construction as CreateMainSchema, but with five rows: one identity, non-null row
    ''' followed by four nullable, non-identity rows. It also returns Nothing after a MessageBox if
    ''' any step throws, so callers must check the result.
    ''' </summary>
    Private Function CreateSecondarySchema() As DatabaseSchemaDataTable
        ' Assigned only after the fifth row is added, so a failure part-way through never yields a
        ' shorter table.
        Dim vReturn As DatabaseSchemaDataTable = Nothing
        Try
            ' A new typed table is made on each call. Two calls never share rows, and a caller can
            ' change its copy without affecting later results.
            Dim vTable As DataTable = CType(New DatabaseSchemaDataTable, DataTable)
            vTable.TableName = ""

            Dim vRow As DatabaseSchemaRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = False
                ' As in the main schema, the identity column comes first and is the only row with
                ' AllowNull False.
                .IsIdentity = True
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            ' The four rows from here to the end are nullable, non-identity columns. Each one gets
            ' a new row object, because re-adding an existing row would throw.
            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = ""
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = ""
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            ' The typed cast succeeds because vTable was built as a DatabaseSchemaDataTable. After
            ' this assignment the result is five rows in block order.
            vReturn = CType(vTable, DatabaseSchemaDataTable)

        Catch ex As Exception
            ' Here the message is built by concatenation rather than String.Format. Either way,
            ' the exception is swallowed, vReturn stays Nothing, and execution continues to the
            ' Return.
            MessageBox.Show("" & ex.Message)
        End Try
        ' Returns the five-row table, or Nothing if anything above threw.
        Return vReturn
    End Function

    ''' <summary>
    ''' Four-row variant: the identity row first, then three nullable rows. Like the other two
    ''' builders, each call returns an independent new table, or Nothing after a MessageBox if
    ''' construction fails.
    ''' </summary>
    Private Function CreateTertiarySchema() As DatabaseSchemaDataTable
        Dim vReturn As DatabaseSchemaDataTable = Nothing
        Try
            Dim vTable As DataTable = CType(New DatabaseSchemaDataTable, DataTable)
            ' Set before any row exists; this is the name the returned table carries.
            vTable.TableName = ""

            Dim vRow As DatabaseSchemaRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = False
                ' The only identity and only non-nullable row in this table; row order follows
                ' insertion, so it stays at index zero.
                .IsIdentity = True
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            ' Remaining rows follow the same nullable, non-identity pattern, each created with its
            ' own NewRow call before being added.
            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = String.Empty
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            vTable.Rows.Add(CType(vRow, DataRow))

            vRow = CType(vTable.NewRow, DatabaseSchemaRow)
            With vRow
                .FieldName = ""
                .SQLTypeName = ""
                .DefaultValue = ""
                .AllowNull = True
                .IsIdentity = False
                .InitializeQuery = String.Empty
            End With
            ' Fourth and last Add; the table now holds exactly four rows in block order.
            vTable.Rows.Add(CType(vRow, DataRow))

            ' Reached only if all four Adds succeeded, so the caller never gets fewer than four
            ' rows.
            vReturn = CType(vTable, DatabaseSchemaDataTable)

        Catch ex As Exception
            ' A failure anywhere above lands here. The user is shown the exception message, and
            ' the function falls through to return Nothing.
            MessageBox.Show("" & ex.Message)
        End Try
        ' Either the full four-row table or Nothing. Callers that index into rows should check for
        ' Nothing first.
        Return vReturn
    End Function
#End Region

End Class
End Namespace
