' Builds an in-memory description of a table named tbllog, with one DatabaseSchemaRow per column.
' Each row gives the column's name, SQL type, default value, nullability, identity flag and
' initialize query. The single private function of the partial class CLS_EBOOKSTRUCT fills these
' rows in order and returns the finished DatabaseSchemaDataTable. If any step throws, it shows the
' error to the user and returns Nothing. No database is opened, read or written in this code; it
' only produces the schema object for its callers.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LORVAVEX.PROCNASA.Data.DAO
Imports LORVAVEX.PROCNASA.Data.DatabaseEngine
Imports LORVAVEX.PROCNASA.Data.GeneralTables
Imports System.Data
Namespace eBook

    Partial Public Class CLS_EBOOKSTRUCT

        ''' <summary>
        ''' Every call creates a new table, so each caller gets its own copy and can change it
        ''' without affecting later calls. The table ends up with forty rows, added in the order
        ''' they appear below.
        ''' </summary>
        Private Function EBOOKSTRUCT_DETAILS_DATASTRUCTURE() As DatabaseSchemaDataTable
            ' Stays Nothing until the last row has been added and the table is assigned. A failure
            ' part way through therefore never hands back a half-built schema.
            Dim Result As DatabaseSchemaDataTable = Nothing

            Try
                ' DS is declared as a plain DataTable, so DS.NewRow and the later assignment to
                ' Result rely on implicit narrowing conversions. These compile only while Option
                ' Strict is off, and they succeed at run time only if the objects really are the
                ' typed schema table and its rows.
                Dim DS As DataTable = New DatabaseSchemaDataTable
                ' The name tbllog is stored on the schema table itself, while each row below
                ' describes one column of that table.
                DS.TableName = "tbllog"
                ' This one variable is reused for every column. Each statement line takes a
                ' detached row from NewRow, sets all six properties, and then attaches the row
                ' with Rows.Add. A row that is filled in but never added is simply dropped.
                Dim SchemaRow As DatabaseSchemaRow
                ' IDT is the only column with AllowNull set to False and the only one with
                ' IsIdentity set to True. Every row after it allows nulls and is not an identity
                ' column. Like most rows, IDT leaves DefaultValue and InitializeQuery as empty
                ' strings.
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "IDT" : SchemaRow.SQLTypeName = n.bv(-423685358) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = False : SchemaRow.IsIdentity = True : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                ' Most SQL type names are set from n.bv calls rather than literals. Rows that pass
                ' the same argument, such as -423685358 here and for IDT, DBTag, LowPath and
                ' Quality, all receive whatever that call returns.
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "BKTitle" : SchemaRow.SQLTypeName = n.bv(-423685358) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "Created" : SchemaRow.SQLTypeName = n.bv(-423684592) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                ' The field name itself comes from an n.bv call here, and the same is true for
                ' four more columns further down. Their names are therefore not visible as text in
                ' this method.
                SchemaRow = DS.NewRow : SchemaRow.FieldName = n.bv(-423658796) : SchemaRow.SQLTypeName = n.bv(-423685518) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "DBTag" : SchemaRow.SQLTypeName = n.bv(-423685358) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "Description" : SchemaRow.SQLTypeName = n.bv(-423685518) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "CreateDate" : SchemaRow.SQLTypeName = n.bv(-423669827) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "LogDate" : SchemaRow.SQLTypeName = n.bv(-423669827) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "GUID" : SchemaRow.SQLTypeName = n.bv(-423685518) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "CommentType" : SchemaRow.SQLTypeName = n.bv(-423669827) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "ChapterTag" : SchemaRow.SQLTypeName = n.bv(-423669827) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "Paragraph" : SchemaRow.SQLTypeName = n.bv(-423669827) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "SortOrder" : SchemaRow.SQLTypeName = n.bv(-423684592) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "Status" : SchemaRow.SQLTypeName = n.bv(-423684592) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "ExportType" : SchemaRow.SQLTypeName = n.bv(-423684592) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "LowPath" : SchemaRow.SQLTypeName = n.bv(-423685358) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "MediumPath" : SchemaRow.SQLTypeName = n.bv(-423684592) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "HighPath" : SchemaRow.SQLTypeName = n.bv(-423671181) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "Quality" : SchemaRow.SQLTypeName = n.bv(-423685358) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "ImageMD5" : SchemaRow.SQLTypeName = n.bv(-423671181) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                ' NavigatorID is the first column with a non-empty DefaultValue and
                ' InitializeQuery. Its default argument, -423683411, is reused by the column that
                ' follows ProjectGUID and by the three version columns. From this row on, most
                ' rows also set an InitializeQuery.
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "NavigatorID" : SchemaRow.SQLTypeName = n.bv(-423685179) : SchemaRow.DefaultValue = n.bv(-423683411) : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423659222) : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = n.bv(-423659783) : SchemaRow.SQLTypeName = n.bv(-423685518) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = n.bv(-423659196) : SchemaRow.SQLTypeName = n.bv(-423685518) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = n.bv(-423659787) : SchemaRow.SQLTypeName = n.bv(-423671181) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                ' DataProvider, OwnerID and ProjectDB each set an InitializeQuery but keep an
                ' empty default. The three columns just above this one leave both values empty.
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "DataProvider" : SchemaRow.SQLTypeName = n.bv(-423685518) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423659179) : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "OwnerID" : SchemaRow.SQLTypeName = n.bv(-423685518) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423659122) : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "ProjectDB" : SchemaRow.SQLTypeName = n.bv(-423684592) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423659077) : DS.Rows.Add(SchemaRow)
                ' Unlike the columns on either side of it, ProjectDBTableName sets no
                ' InitializeQuery. It shares its type argument, -423684326, with ProjectGUID.
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "ProjectDBTableName" : SchemaRow.SQLTypeName = n.bv(-423684326) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = String.Empty : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "TicketTag" : SchemaRow.SQLTypeName = n.bv(-423685895) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423659420) : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "ImageTag" : SchemaRow.SQLTypeName = n.bv(-423685895) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423659372) : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "PrevTicketTag" : SchemaRow.SQLTypeName = n.bv(-423671181) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423659325) : DS.Rows.Add(SchemaRow)
                ' ProjectGUID is the only column whose default comes from -423682820. Every other
                ' column with a non-empty default uses -423683411 instead.
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "ProjectGUID" : SchemaRow.SQLTypeName = n.bv(-423684326) : SchemaRow.DefaultValue = n.bv(-423682820) : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423657719) : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = n.bv(-423675561) : SchemaRow.SQLTypeName = n.bv(-423685179) : SchemaRow.DefaultValue = n.bv(-423683411) : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423657694) : DS.Rows.Add(SchemaRow)
                ' The three version columns use the literal type varchar(225) instead of an n.bv
                ' call. To change their width, edit these three literals directly.
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "PluginVersion" : SchemaRow.SQLTypeName = "varchar(225)" : SchemaRow.DefaultValue = n.bv(-423683411) : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423657636) : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "EBOOKVersion" : SchemaRow.SQLTypeName = "varchar(225)" : SchemaRow.DefaultValue = n.bv(-423683411) : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423657569) : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "PDBVersion" : SchemaRow.SQLTypeName = "varchar(225)" : SchemaRow.DefaultValue = n.bv(-423683411) : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423657523) : DS.Rows.Add(SchemaRow)
                ' ItemTicket shares its type argument, -423685895, with TicketTag and ImageTag.
                ' Each of these three columns supplies its own InitializeQuery.
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "ItemTicket" : SchemaRow.SQLTypeName = n.bv(-423685895) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423657488) : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "ItemTagID" : SchemaRow.SQLTypeName = n.bv(-423671181) : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423657950) : DS.Rows.Add(SchemaRow)
                ' AttachmentNumber and PartNumber are the last two columns and the only ones typed
                ' with the literal int. Both keep an empty default and set an InitializeQuery.
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "AttachmentNumber" : SchemaRow.SQLTypeName = "int" : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423657898) : DS.Rows.Add(SchemaRow)
                SchemaRow = DS.NewRow : SchemaRow.FieldName = "PartNumber" : SchemaRow.SQLTypeName = "int" : SchemaRow.DefaultValue = String.Empty : SchemaRow.AllowNull = True : SchemaRow.IsIdentity = False : SchemaRow.InitializeQuery = n.bv(-423657839) : DS.Rows.Add(SchemaRow)

                ' This line is reached only after all forty Rows.Add calls have succeeded. Like
                ' the declaration of DS, it depends on an implicit conversion from DataTable to
                ' DatabaseSchemaDataTable.
                Result = DS
            Catch ex As Exception
                ' Any exception raised while building the table, including a failed row
                ' conversion, ends up here. The error is shown in a modal message box that begins
                ' with fixed prefix text followed by the exception message. Because the exception
                ' is not rethrown, the caller learns of the failure only through the Nothing
                ' return value.
                MessageBox.Show("BOOK_DETAILS_DATASTRUCTURE function exception: " & ex.Message)
            End Try

            ' The function has a single exit point. It returns the complete schema on success and
            ' Nothing after a caught exception, so callers must check for Nothing before using the
            ' rows.
            Return Result
        End Function
    End Class
End Namespace
