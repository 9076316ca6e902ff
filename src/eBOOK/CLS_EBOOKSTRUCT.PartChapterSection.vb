' Builds three in-memory schema descriptions, one each for the e-book part table, the chapter
' outline table and the outline section table. Each private function creates a
' DatabaseSchemaDataTable and sets its TableName to the target table. It then appends one
' DatabaseSchemaRow per column, holding the column name, SQL type text, default value text,
' nullability, identity flag and an initialization text. The three functions share no state, so
' they can be called in any order, and each call builds a new table. On any exception a function
' shows a message box and returns Nothing, so callers must check for Nothing before reading rows.
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Data.GeneralTables
Imports LORVAVEX.PROCNASA.Data.ResourceGroups
Imports LORVAVEX.PROCNASA.Data.Documents
Imports LORVAVEX.PROCNASA.File.Operations
Imports LORVAVEX.PROCNASA.Data.GeneralFunctions

Namespace eBook

Partial Public Class CLS_EBOOKSTRUCT

    ''' <summary>
    ''' Describes tblEBooksPart in 20 rows: one Serial identity key, three Integer columns, nine
    ''' VarChar columns and seven Boolean flags. The row order written here is the order the columns
    ''' appear in the returned table.
    ''' </summary>
    Private Function CreatePartDataTableSchema() As DatabaseSchemaDataTable

        ' Setting the return value to Nothing first means the Catch path ends the function with
        ' Nothing rather than a half-built table.
        CreatePartDataTableSchema = Nothing

        Try

            ' The variable is typed as DataTable, so NewRow returns a DataRow. The assignments to
            ' DatabaseSchemaRow below are narrowing conversions that rely on this table creating
            ' DatabaseSchemaRow instances.
            Dim PartDataTable As DataTable = New DatabaseSchemaDataTable

            ' TableName carries the target table's name; the column rows themselves hold no table
            ' name.
            PartDataTable.TableName = "tblEBooksPart"

            ' This one variable is reused for every column. Each new row must have all its fields
            ' set before its Rows.Add call, and a row that is never added is not part of the
            ' schema.
            Dim PartDataRow As DatabaseSchemaRow

            ' The key column is the only row in this table with AllowNull False and IsIdentity
            ' True. Its type text "Serial NOT NULL" is PostgreSQL's auto-incrementing integer
            ' form, which matches the identity flag.
            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "IdPart"
            PartDataRow.SQLTypeName = "Serial NOT NULL"
            PartDataRow.DefaultValue = String.Empty
            PartDataRow.AllowNull = False
            PartDataRow.IsIdentity = True
            PartDataRow.InitializeQuery = String.Empty
            PartDataTable.Rows.Add(PartDataRow)

            ' From here on every column allows nulls. Rows with nothing special to set leave
            ' DefaultValue and InitializeQuery as String.Empty.
            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookTplSpecPart"
            PartDataRow.SQLTypeName = "Integer"
            PartDataRow.DefaultValue = String.Empty
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = String.Empty
            PartDataTable.Rows.Add(PartDataRow)

            ' The single quotes are part of the stored text, so InitializeQuery holds the quoted
            ' literal 'Document' rather than the bare word.
            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookName"
            PartDataRow.SQLTypeName = "VarChar(100)"
            PartDataRow.DefaultValue = String.Empty
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = "'Document'"
            PartDataTable.Rows.Add(PartDataRow)

            ' eBookFileName is limited to VarChar(20), while the other text columns in this table
            ' allow 100 characters. Values longer than 20 characters will not fit this column.
            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookFileName"
            PartDataRow.SQLTypeName = "VarChar(20)"
            PartDataRow.DefaultValue = String.Empty
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = "''"
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookValch"
            PartDataRow.SQLTypeName = "VarChar(100)"
            PartDataRow.DefaultValue = String.Empty
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = String.Empty
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "PartAuthor"
            PartDataRow.SQLTypeName = "VarChar(100)"
            PartDataRow.DefaultValue = String.Empty
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = String.Empty
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "Subject"
            PartDataRow.SQLTypeName = "VarChar(100)"
            PartDataRow.DefaultValue = String.Empty
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = String.Empty
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "Keywords"
            PartDataRow.SQLTypeName = "VarChar(100)"
            PartDataRow.DefaultValue = String.Empty
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = String.Empty
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "Creator"
            PartDataRow.SQLTypeName = "VarChar(100)"
            PartDataRow.DefaultValue = String.Empty
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = String.Empty
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "Producer"
            PartDataRow.SQLTypeName = "VarChar(100)"
            PartDataRow.DefaultValue = String.Empty
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = String.Empty
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "Comments"
            PartDataRow.SQLTypeName = "VarChar(100)"
            PartDataRow.DefaultValue = String.Empty
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = String.Empty
            PartDataTable.Rows.Add(PartDataRow)

            ' Boolean defaults are stored as text with varying case ("FALSE" here, "false" in
            ' later rows), exactly as written; nothing in this function normalizes them.
            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookHeader"
            PartDataRow.SQLTypeName = "Boolean"
            PartDataRow.DefaultValue = "FALSE"
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = "'false'"
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookTitlePage"
            PartDataRow.SQLTypeName = "Boolean"
            PartDataRow.DefaultValue = "false"
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = String.Empty
            PartDataTable.Rows.Add(PartDataRow)

            ' DefaultValue holds the text of a settings expression, not its evaluated number. The
            ' string is stored verbatim.
            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookNumFirstPage"
            PartDataRow.SQLTypeName = "Integer"
            PartDataRow.DefaultValue = "Global_Settings.ProjectReports.FirstPage"
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = String.Empty
            PartDataTable.Rows.Add(PartDataRow)

            ' The default text differs in letter case from the previous row's ("ProjectREports"
            ' versus "ProjectReports"). It is stored as written, and InitializeQuery holds the
            ' text CLng(1).
            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookNumPages"
            PartDataRow.SQLTypeName = "Integer"
            PartDataRow.DefaultValue = "Global_Settings.ProjectREports.NumPages"
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = "CLng(1)"
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookChangePage"
            PartDataRow.SQLTypeName = "Boolean"
            PartDataRow.DefaultValue = "false"
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = "False"
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookStart"
            PartDataRow.SQLTypeName = "Boolean"
            PartDataRow.DefaultValue = "false"
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            ' InitializeQuery texts in this table mix quoted SQL-style literals with
            ' conversion-call text such as CBool(False) and CLng(0). Each is kept as a plain
            ' string.
            PartDataRow.InitializeQuery = "CBool(False)"
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookNewPage"
            PartDataRow.SQLTypeName = "Boolean"
            PartDataRow.DefaultValue = "false"
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = "CLng(0)"
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookFooter"
            PartDataRow.SQLTypeName = "Boolean"
            PartDataRow.DefaultValue = "false"
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = "CLng(0)"
            PartDataTable.Rows.Add(PartDataRow)

            PartDataRow = PartDataTable.NewRow()
            PartDataRow.FieldName = "eBookIndex"
            PartDataRow.SQLTypeName = "Boolean"
            PartDataRow.DefaultValue = "FALSE"
            PartDataRow.AllowNull = True
            PartDataRow.IsIdentity = False
            PartDataRow.InitializeQuery = "0"
            PartDataTable.Rows.Add(PartDataRow)

            ' Returns the DataTable-typed variable through the DatabaseSchemaDataTable return
            ' type. This works because the object was created as a DatabaseSchemaDataTable.
            Return PartDataTable

        Catch Ex As Exception

            ' The message names the function so a failure can be traced to this schema. Execution
            ' then leaves the Try and returns the Nothing set at the start.
            MessageBox.Show("CreatePartDataTableSchema() Error: " & Ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Describes tblEBooksOutline in 15 rows: one Serial identity key, five Integer columns, six
    ''' VarChar columns and three Boolean flags. It follows the same build-and-append pattern as the
    ''' part schema.
    ''' </summary>
    Private Function CreateChapterDataTableSchema() As DatabaseSchemaDataTable

        ' Set to Nothing first so the Catch path returns Nothing instead of a partially filled
        ' table.
        CreateChapterDataTableSchema = Nothing

        Try

            ' As in the part schema, the DataTable-typed variable relies on the concrete table
            ' producing DatabaseSchemaRow rows for the assignments below to succeed.
            Dim ChapterDataTable As DataTable = New DatabaseSchemaDataTable

            ChapterDataTable.TableName = "tblEBooksOutline"

            Dim ChapterDataRow As DatabaseSchemaRow

            ' The identity key is the only non-nullable row in this table.
            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "IdChapter"
            ChapterDataRow.SQLTypeName = "Serial NOT NULL"
            ChapterDataRow.DefaultValue = String.Empty
            ChapterDataRow.AllowNull = False
            ChapterDataRow.IsIdentity = True
            ChapterDataRow.InitializeQuery = String.Empty
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ' idPartTpl and idPart are plain nullable Integer columns. No key or relation between
            ' tables is declared anywhere in these rows.
            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "idPartTpl"
            ChapterDataRow.SQLTypeName = "Integer"
            ChapterDataRow.DefaultValue = String.Empty
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = String.Empty
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "idPart"
            ChapterDataRow.SQLTypeName = "Integer"
            ChapterDataRow.DefaultValue = String.Empty
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = String.Empty
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "tplEBook"
            ChapterDataRow.SQLTypeName = "VarChar(100)"
            ChapterDataRow.DefaultValue = String.Empty
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = String.Empty
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "ChapterType"
            ChapterDataRow.SQLTypeName = "Integer"
            ChapterDataRow.DefaultValue = String.Empty
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = String.Empty
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "RelatedStructure"
            ChapterDataRow.SQLTypeName = "VarChar(100)"
            ChapterDataRow.DefaultValue = String.Empty
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = String.Empty
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ' SeqNumber is declared as Integer with no default. The section schema declares a
            ' column of the same name and type.
            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "SeqNumber"
            ChapterDataRow.SQLTypeName = "Integer"
            ChapterDataRow.DefaultValue = String.Empty
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = String.Empty
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ' ChapterLetter and ChapterNumber are both stored as VarChar(100), so a chapter number
            ' is kept as text in this schema.
            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "ChapterLetter"
            ChapterDataRow.SQLTypeName = "VarChar(100)"
            ChapterDataRow.DefaultValue = String.Empty
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = String.Empty
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "ChapterNumber"
            ChapterDataRow.SQLTypeName = "VarChar(100)"
            ChapterDataRow.DefaultValue = String.Empty
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = String.Empty
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ' ChapterTitle and ChapterFile carry the DefaultValue text "False" and the
            ' InitializeQuery text of an empty quoted literal. ChapterFile is limited to 20
            ' characters.
            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "ChapterTitle"
            ChapterDataRow.SQLTypeName = "VarChar(100)"
            ChapterDataRow.DefaultValue = "False"
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = "''"
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "ChapterFile"
            ChapterDataRow.SQLTypeName = "VarChar(20)"
            ChapterDataRow.DefaultValue = "False"
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = "''"
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ' ChapterNewPage and ShowTitle both use the quoted text 'false' as InitializeQuery.
            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "ChapterNewPage"
            ChapterDataRow.SQLTypeName = "Boolean"
            ChapterDataRow.DefaultValue = "False"
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = "'false'"
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "ShowTitle"
            ChapterDataRow.SQLTypeName = "Boolean"
            ChapterDataRow.DefaultValue = "False"
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = "'false'"
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ' OutlineLevel has no default text, and its InitializeQuery is the text CLng(0).
            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "OutlineLevel"
            ChapterDataRow.SQLTypeName = "Integer"
            ChapterDataRow.DefaultValue = String.Empty
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = "CLng(0)"
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ' Visible has no DefaultValue text but does have the InitializeQuery 'false'. The
            ' section schema's Visible column uses the same pair.
            ChapterDataRow = ChapterDataTable.NewRow()
            ChapterDataRow.FieldName = "Visible"
            ChapterDataRow.SQLTypeName = "Boolean"
            ChapterDataRow.DefaultValue = String.Empty
            ChapterDataRow.AllowNull = True
            ChapterDataRow.IsIdentity = False
            ChapterDataRow.InitializeQuery = "'false'"
            ChapterDataTable.Rows.Add(ChapterDataRow)

            ' Fifteen rows have been added at this point. The table is returned as a
            ' DatabaseSchemaDataTable.
            Return ChapterDataTable

        Catch Ex As Exception

            ' The message names this function, and the result stays Nothing from the initial
            ' assignment.
            MessageBox.Show("CreateChapterDataTableSchema() Error: " & Ex.Message)

        End Try

    End Function


    ''' <summary>
    ''' Describes tblEBooksOutlineSection in 15 rows: one Serial identity key, four Integer columns,
    ''' eight VarChar columns and two Boolean flags.
    ''' </summary>
    Private Function CreateSection_LayoutDataTableSchema() As DatabaseSchemaDataTable

        ' As in the other two builders, the result is Nothing unless the Try block reaches its
        ' Return.
        CreateSection_LayoutDataTableSchema = Nothing

        Try

            ' The DataTable-typed variable again depends on the concrete DatabaseSchemaDataTable
            ' producing DatabaseSchemaRow rows.
            Dim SectionDataTable As DataTable = New DatabaseSchemaDataTable

            ' The table name is the only per-table value besides the column rows. A caller that
            ' handles the three schemas together can tell them apart by this name.
            SectionDataTable.TableName = "tblEBooksOutlineSection"

            Dim SectionDataRow As DatabaseSchemaRow

            ' The Serial identity key is the only row here with AllowNull False.
            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "idSection"
            SectionDataRow.SQLTypeName = "Serial NOT NULL"
            SectionDataRow.DefaultValue = String.Empty
            SectionDataRow.AllowNull = False
            SectionDataRow.IsIdentity = True
            SectionDataRow.InitializeQuery = String.Empty
            SectionDataTable.Rows.Add(SectionDataRow)

            ' idchap and idChapterTpl are nullable Integer columns with no default text. No
            ' constraint tying them to the chapter table is described here.
            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "idchap"
            SectionDataRow.SQLTypeName = "Integer"
            SectionDataRow.DefaultValue = String.Empty
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = String.Empty
            SectionDataTable.Rows.Add(SectionDataRow)

            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "idChapterTpl"
            SectionDataRow.SQLTypeName = "Integer"
            SectionDataRow.DefaultValue = String.Empty
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = String.Empty
            SectionDataTable.Rows.Add(SectionDataRow)

            ' eBookTplSpecChap is VarChar(100), while the part schema's eBookTplSpecPart is
            ' Integer.
            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "eBookTplSpecChap"
            SectionDataRow.SQLTypeName = "VarChar(100)"
            SectionDataRow.DefaultValue = String.Empty
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = String.Empty
            SectionDataTable.Rows.Add(SectionDataRow)

            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "eBookSectionType"
            SectionDataRow.SQLTypeName = "Integer"
            SectionDataRow.DefaultValue = String.Empty
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = String.Empty
            SectionDataTable.Rows.Add(SectionDataRow)

            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "idSctnRelated"
            SectionDataRow.SQLTypeName = "VarChar(100)"
            SectionDataRow.DefaultValue = String.Empty
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = String.Empty
            SectionDataTable.Rows.Add(SectionDataRow)

            ' SeqNumber matches the chapter schema's column of the same name: Integer, nullable,
            ' no default.
            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "SeqNumber"
            SectionDataRow.SQLTypeName = "Integer"
            SectionDataRow.DefaultValue = String.Empty
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = String.Empty
            SectionDataTable.Rows.Add(SectionDataRow)

            ' The four idsection columns are all VarChar(100). The first two leave DefaultValue
            ' and InitializeQuery empty, while the third and fourth carry "False" and the text
            ' CLng(0).
            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "idsection1"
            SectionDataRow.SQLTypeName = "VarChar(100)"
            SectionDataRow.DefaultValue = String.Empty
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = String.Empty
            SectionDataTable.Rows.Add(SectionDataRow)

            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "idsection2"
            SectionDataRow.SQLTypeName = "VarChar(100)"
            SectionDataRow.DefaultValue = String.Empty
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = String.Empty
            SectionDataTable.Rows.Add(SectionDataRow)

            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "idsection3"
            SectionDataRow.SQLTypeName = "VarChar(100)"
            SectionDataRow.DefaultValue = "False"
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = "CLng(0)"
            SectionDataTable.Rows.Add(SectionDataRow)

            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "idsection4"
            SectionDataRow.SQLTypeName = "VarChar(100)"
            SectionDataRow.DefaultValue = "False"
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = "CLng(0)"
            SectionDataTable.Rows.Add(SectionDataRow)

            ' sctnTitle and sectionfile mirror ChapterTitle and ChapterFile: default text "False",
            ' an empty quoted literal as InitializeQuery, and a 20-character limit on the file
            ' column.
            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "sctnTitle"
            SectionDataRow.SQLTypeName = "VarChar(100)"
            SectionDataRow.DefaultValue = "False"
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = "''"
            SectionDataTable.Rows.Add(SectionDataRow)

            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "sectionfile"
            SectionDataRow.SQLTypeName = "VarChar(20)"
            SectionDataRow.DefaultValue = "False"
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = "''"
            SectionDataTable.Rows.Add(SectionDataRow)

            ' idSction_Newpage is a Boolean column whose InitializeQuery holds the text CLng(0).
            ' It has no DefaultValue text.
            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "idSction_Newpage"
            SectionDataRow.SQLTypeName = "Boolean"
            SectionDataRow.DefaultValue = String.Empty
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = "CLng(0)"
            SectionDataTable.Rows.Add(SectionDataRow)

            ' Visible is the last column. Its DefaultValue and InitializeQuery match the chapter
            ' schema's Visible row.
            SectionDataRow = SectionDataTable.NewRow()
            SectionDataRow.FieldName = "Visible"
            SectionDataRow.SQLTypeName = "Boolean"
            SectionDataRow.DefaultValue = String.Empty
            SectionDataRow.AllowNull = True
            SectionDataRow.IsIdentity = False
            SectionDataRow.InitializeQuery = "'false'"
            SectionDataTable.Rows.Add(SectionDataRow)

            ' With all 15 rows added, the table is returned as a DatabaseSchemaDataTable.
            Return SectionDataTable

        Catch Ex As Exception

            ' The message names this function, and the caller receives Nothing because no Return
            ' ran inside the Try.
            MessageBox.Show("CreateSection_LayoutDataTableSchema() Error: " & Ex.Message)

        End Try

    End Function

End Class

End Namespace
