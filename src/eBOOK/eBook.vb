' Reads and writes eBook import template settings kept in a database, using stored procedures and
' SQL text built in code. CLS_EXCEL_IMPORT_LIST fills its list from one procedure when it is
' constructed, and its shared functions return whole tables of books and templates.
' CLS_FILE_VIRTUAL_CNF loads one template's rows into parallel arrays with one slot per row, and
' ColumnCode holds the rows whose IncludeColumn is "Y". saveConf writes those arrays back as
' inserted rows, while replaceConfigInfo deletes a template's rows and inserts new ones from a
' DataTable. Errors in the database routines show a MessageBox and are swallowed, so callers see
' Nothing, -1 or an object left partly at its defaults.
Imports System.Windows.Forms
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.[GLOBAL].CLS_CONFIG

Namespace eBook

    ''' <summary>
    ''' Holds the rows returned by sp_get_eBook_list as CLS_EXCEL_IMPORT_CNF objects, one per row
    ''' and in row order.
    ''' </summary>
    Public Class CLS_EXCEL_IMPORT_LIST
        ''' <summary>
        ''' Nothing when the procedure returns no rows, and also Nothing when loading throws,
        ''' because it is assigned only after every row has been converted.
        ''' </summary>
        Public Property list() As CLS_EXCEL_IMPORT_CNF()
        Public Sub New()
            ' The query runs inside the constructor, so each new instance makes one database call.
            getImportTemplate()
        End Sub
        Private Sub getImportTemplate()
            Dim i As Integer
            Dim lSobj As New CLS_DATA(CONN_STRING_BOOK)
            Dim ds As New DataSet("Templates")
            Try
                Dim bookCode as Integer
                Dim templateCode as Integer
                Dim bookname as String
                lSobj.SetDataAdapter_("sp_get_eBook_list")
                ' The table is given the name Templates, and the loop below reads it by that name.
                lSobj.DataAdapter.Fill(ds, "Templates")
                Dim count As Integer = ds.Tables("Templates").Rows.Count
                If count > 0 Then
                    ' The upper bound is count - 1, so the array holds exactly count items; three
                    ' rows give indexes 0 to 2.
                    Dim temp(count - 1) As CLS_EXCEL_IMPORT_CNF
                    Dim tempClass As CLS_EXCEL_IMPORT_CNF
                    For i = 1 To count
                        ' CInt on the string form throws for a DBNull or non-numeric value, and
                        ' the catch then leaves list unassigned.
                        bookCode = CInt(ds.Tables("Templates").Rows(i - 1)("BookCode").ToString)
                        templateCode = CInt(ds.Tables("Templates").Rows(i - 1)("Template_Code").ToString)
                        bookname = ds.Tables("Templates").Rows(i - 1)("Book_Description").ToString
                        tempClass = New CLS_EXCEL_IMPORT_CNF(bookCode, templateCode, bookname)
                        temp(i - 1) = tempClass
                    Next
                    list = temp
                Else
                    ' Callers must test for Nothing rather than for an empty array.
                    list = Nothing
                End If
            Catch ex As Exception
                MessageBox.Show("Error getting Template List: " & ex.Message)
            End Try

        End Sub

        ''' <summary>
        ''' Returns the table from SYS_GET_eBOOKS, or Nothing after showing a message if the call
        ''' fails.
        ''' </summary>
        Public shared Function getAllBookList() As DataTable
            Dim lSobj As New CLS_DATA(CONN_STRING_BOOK)
            Dim ds As New DataSet("eBooks")
            Try
                lSobj.SetDataAdapter_("SYS_GET_eBOOKS")
                lSobj.DataAdapter.Fill(ds, "eBooks")
                Return ds.Tables("eBooks")
            Catch ex As Exception
                MessageBox.Show("Error getting Book List: " & ex.Message)
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Same pattern as getAllBookList, run against SYS_GET_eBOOK_Templates.
        ''' </summary>
        Public shared Function getAllTemplatesList() As DataTable
            Dim lSobj As New CLS_DATA(CONN_STRING_BOOK)
            ' The DataSet and the table reuse the name eBooks; callers only receive the table.
            Dim ds As New DataSet("eBooks")
            Try
                lSobj.SetDataAdapter_("SYS_GET_eBOOK_Templates")
                lSobj.DataAdapter.Fill(ds, "eBooks")
                Return ds.Tables("eBooks")
            Catch ex As Exception
                MessageBox.Show("Error getting Templates List: " & ex.Message)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Same pattern again, run against SYS_GET_eBOOK_Basic_Templates.
        ''' </summary>
        Public shared Function getAllCommonTemplatesList() As DataTable
            Dim lSobj As New CLS_DATA(CONN_STRING_BOOK)
            Dim ds As New DataSet("eBooks")
            Try
                lSobj.SetDataAdapter_("SYS_GET_eBOOK_Basic_Templates")
                lSobj.DataAdapter.Fill(ds, "eBooks")
                Return ds.Tables("eBooks")
            Catch ex As Exception
                MessageBox.Show("Error getting Templates List: " & ex.Message)
                Return Nothing
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Holds one template's configuration in parallel arrays indexed by template row:
    ''' IncludeColumn, ColumnName and ColumnType share an index, and ColumnCode lists the indexes
    ''' marked "Y".
    ''' </summary>
    Public Class CLS_FILE_VIRTUAL_CNF
        Private sheetName As String = String.Empty
        Private _bookName As String = String.Empty
        ''' <summary>
        ''' Starts with one Nothing element, so an instance that loads no rows reports a length of
        ''' 1, not 0.
        ''' </summary>
        Private _IncludeColumn(0) As String
        Public Property lastImportDate() As Date
        Public Property lastFileImported() As String
        Private _keyColumn() As String
        Private ColmName(0) As String
        Public Property OriginalName() As String()

        Private colmType(0) As String
        ''' <summary>
        ''' Stays Nothing until a loading constructor finds at least one row marked "Y".
        ''' </summary>
        Private sourceColumns() As Integer
        ''' <summary>
        ''' -1 means no book was loaded, and both loading constructors keep this value when no rows
        ''' match.
        ''' </summary>
        Private _bookCode As Integer = -1
        Private _templateCode As Integer = -1
        Private _status As Integer = 1

        Public Sub New()
            ' Only this constructor gives KeyColumn an array; the loading constructors leave it
            ' Nothing.
            _keyColumn = New String(0) {}
        End Sub

        ''' <summary>
        ''' Loads the rows that match all three keys. The header fields come from the first row, and
        ''' each row adds one slot to every column array.
        ''' </summary>
        Public Sub New(bookCode As Integer, templatecode As Integer, bookname As String)
            Dim i As Integer
            Dim ds As DataSet
            Dim count, found As Integer
            Dim lSobj As New CLS_DATA(CONN_STRING_BOOK)
            ds = New DataSet("Templates")
            found = 0
            Try
                ' QuoteSql doubles the single quotes in bookname so the value stays inside its
                ' literal; O'Hara becomes O''Hara.
                Dim stmtsql As String = "select * from tb_eBook_templates where BookCode = " & bookCode & " and Template_Code = " & templatecode & " and Book_Description = '" & QuoteSql(bookname) & "'"
                lSobj.SetDataAdapter_(stmtsql)
                lSobj.DataAdapter.Fill(ds, "Templates")
                count = ds.Tables("Templates").Rows.Count
                If count > 0 Then
                    sheetName = ds.Tables("Templates").Rows(0)("sheet_name").ToString.Trim
                    _bookName = ds.Tables("Templates").Rows(0)("Book_Description").ToString.Trim
                    _bookCode = bookCode
                    _templateCode = templatecode
                    ' CDate and CStr throw on a DBNull here. Because the names and codes were
                    ' already assigned above, the catch leaves them set while the arrays keep
                    ' their one-slot defaults.
                    lastImportDate = CDate(ds.Tables("Templates").Rows(0)("last_import_date"))
                    lastFileImported = CStr(ds.Tables("Templates").Rows(0)("file_name"))
                    ' ReDim discards the one-slot defaults; three rows give indexes 0 to 2.
                    ReDim _IncludeColumn(count - 1)
                    ReDim ColmName(count - 1)
                    ReDim colmType(count - 1)
                    For i = 1 To count
                        ' These values are not trimmed, unlike the header fields, so the "Y" test
                        ' below compares the stored text exactly.
                        _IncludeColumn(i - 1) = CStr(ds.Tables("Templates").Rows(i - 1)("IncludeColumn"))
                        ColmName(i - 1) = CStr(ds.Tables("Templates").Rows(i - 1)("targetColumn"))
                        colmType(i - 1) = CStr(ds.Tables("Templates").Rows(i - 1)("columnType"))
                    Next
                    found = 0
                    ' Worked example: IncludeColumn values Y, N, Y give ColumnCode {0, 2}.
                    For i = 1 To count
                        If _IncludeColumn(i - 1) = "Y" Then
                            ' ReDim Preserve grows the array by one slot for each match and keeps
                            ' the earlier entries.
                            ReDim Preserve sourceColumns(found)
                            sourceColumns(found) = i - 1
                            found = found + 1
                        End If
                    Next
                End If
            Catch ex As Exception
                MessageBox.Show("Error getting eBook template configuration: " & ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Finds the lowest BookCode that uses this template, then loads only that book's rows,
        ''' sorted by sheet_name, the same way as the three-key constructor.
        ''' </summary>
        Public Sub New(templatecode As Integer)
            Dim i As Integer
            Dim ds As DataSet
            Dim count, found As Integer
            Dim lSobj As New CLS_DATA(CONN_STRING_BOOK)
            ds = New DataSet("Templates")
            found = 0
            Try
                Dim stmtsql As String = "select * from tb_eBook_templates where Template_Code = " & templatecode & " order by BookCode"
                lSobj.SetDataAdapter_(stmtsql)
                lSobj.DataAdapter.Fill(ds, "Books")
                Dim templateBook As Integer
                If ds.Tables("Books").Rows.Count > 0 Then
                    ' Rows(0) holds the lowest BookCode because of the order by clause.
                    templateBook = CInt(ds.Tables("Books").Rows(0)("BookCode").ToString.Trim)
                Else
                    ' With no rows the object keeps its defaults, including codes of -1.
                    Return
                End If
                stmtsql = "select * from tb_eBook_templates where Template_Code = " & templatecode & " and BookCode = " & templateBook & " order by sheet_name"
                lSobj.SetDataAdapter_(stmtsql)
                ' A second table name in the same DataSet keeps this result apart from the Books
                ' lookup.
                lSobj.DataAdapter.Fill(ds, "Templates")
                count = ds.Tables("Templates").Rows.Count
                If count > 0 Then
                    ' After sorting by sheet_name, the header fields come from the alphabetically
                    ' first sheet.
                    sheetName = ds.Tables("Templates").Rows(0)("sheet_name").ToString.Trim
                    _bookName = ds.Tables("Templates").Rows(0)("Book_Description").ToString.Trim
                    _bookCode = templateBook
                    _templateCode = templatecode
                    lastImportDate = CDate(ds.Tables("Templates").Rows(0)("last_import_date"))
                    lastFileImported = CStr(ds.Tables("Templates").Rows(0)("file_name"))
                    ReDim _IncludeColumn(count - 1)
                    ReDim ColmName(count - 1)
                    ReDim colmType(count - 1)
                    For i = 1 To count
                        _IncludeColumn(i - 1) = CStr(ds.Tables("Templates").Rows(i - 1)("IncludeColumn"))
                        ColmName(i - 1) = CStr(ds.Tables("Templates").Rows(i - 1)("targetColumn"))
                        colmType(i - 1) = CStr(ds.Tables("Templates").Rows(i - 1)("columnType"))
                    Next
                    found = 0
                    For i = 1 To count
                        If _IncludeColumn(i - 1) = "Y" Then
                            ReDim Preserve sourceColumns(found)
                            sourceColumns(found) = i - 1
                            found = found + 1
                        End If
                    Next
                End If
            Catch ex As Exception
                MessageBox.Show("Error getting eBook template configuration by template: " & ex.Message)
            End Try
        End Sub

        Property bookCode() As Integer
            Get
                Return _bookCode
            End Get
            Set(ByVal Value As Integer)
                _bookCode = Value
            End Set
        End Property

        Property templateCode() As Integer
            Get
                Return _templateCode
            End Get
            Set(ByVal Value As Integer)
                _templateCode = Value
            End Set
        End Property

        Property WorkSheetName() As String
            Get
                Return sheetName
            End Get

            Set(ByVal Value As String)
                sheetName = Value
            End Set
        End Property

        Property BookName() As String
            Get
                Return _bookName
            End Get

            Set(ByVal Value As String)
                _bookName = Value
            End Set
        End Property

        Property IncludeColumn() As String()
            Get
                Return _IncludeColumn
            End Get

            Set(ByVal Value As String())
                _IncludeColumn = Value
            End Set
        End Property

        Property KeyColumn() As String()
            Get
                Return _keyColumn
            End Get

            Set(ByVal Value As String())
                _keyColumn = Value
            End Set
        End Property

        Property ColumnName() As String()
            Get
                Return ColmName
            End Get

            Set(ByVal Value As String())
                ColmName = Value
            End Set
        End Property

        Property ColumnType() As String()
            Get
                Return colmType
            End Get

            Set(ByVal Value As String())
                colmType = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns indexes into the other column arrays, not database codes.
        ''' </summary>
        Property ColumnCode() As Integer()
            Get
                Return sourceColumns
            End Get

            Set(ByVal Value As Integer())
                sourceColumns = Value
            End Set
        End Property

        ''' <summary>
        ''' Doubles each single quote for use inside a SQL string literal.
        ''' </summary>
        Private Shared Function QuoteSql(value As String) As String
            Return Replace(value, "'", "''")
        End Function

        ''' <summary>
        ''' Builds one statement with a select part per entry of IncludeColumn, joined by union. ColumnName,
        ''' ColumnType, KeyColumn and OriginalName are read at the same index, so each must hold at
        ''' least IncludeColumn.Length items. A shorter array throws, and the handler below catches
        ''' it.
        ''' </summary>
        Public Sub saveConf()
            Try
                Dim n As Integer
                Dim stmtsql = "insert into tb_eBook_templates (BookCode, Template_Code, sheet_name, book_description, file_name, IncludeColumn, targetColumn, columnType, keyColumn, original_Name)"
                Dim union as String = " union select "
                ' n runs from 1, so n - 1 indexes the arrays. The first part opens with select and
                ' later parts with union select.
                For n = 1 To _IncludeColumn.Length
                    stmtsql = stmtsql & If(n = 1, " select ", union) & _bookCode & ",'"
                    stmtsql = stmtsql & _templateCode & "',"
                    stmtsql = stmtsql & "'" & QuoteSql(sheetName) & "',"
                    stmtsql = stmtsql & "'" & QuoteSql(_bookName) & "',"
                    stmtsql = stmtsql & "'" & QuoteSql(lastFileImported) & "',"
                    stmtsql = stmtsql & "'" & QuoteSql(_IncludeColumn(n - 1)) & "',"
                    stmtsql = stmtsql & "'" & QuoteSql(ColmName(n - 1)) & "',"
                    stmtsql = stmtsql & "'" & QuoteSql(colmType(n - 1)) & "',"
                    stmtsql = stmtsql & "'" & QuoteSql(_keyColumn(n - 1)) & "',"
                    stmtsql = stmtsql & "'" & QuoteSql(OriginalName(n - 1)) & "'"
                Next
                ' All the parts are sent as a single statement. Because union drops duplicate
                ' rows, two identical entries are stored only once.
                SqlHelper.ExecuteNonQuery(stmtsql, CONN_STRING_BOOK)
            Catch ex As Exception
                MessageBox.Show("Error on saving Excel Import Configuration: " & ex.Message)
            End Try

        End Sub

        ''' <summary>
        ''' Returns every row for the template ordered by BookCode, or Nothing after a message box
        ''' if the query fails.
        ''' </summary>
        Public Shared Function getConfigInfo(templateId As Integer) As DataTable
            Try
                Return SqlHelper.ExecuteDatatable("select * from tb_eBook_templates where template_code = " & templateId & " order by BookCode", CONN_STRING_BOOK)
            Catch ex As Exception
                MessageBox.Show("Error getting eBook template information" & ex.Message, "Error")
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Returns 0 on success, and -1 when dt is Nothing or the statement fails.
        ''' </summary>
        Public Shared Function replaceConfigInfo(templateId As Integer, dt As DataTable) As Integer
            Try
                ' When dt is Nothing, the method returns before anything is sent, so the existing
                ' rows stay untouched.
                If IsNothing(dt) Then Return -1

                ' The delete and the insert travel in one batch, so the template's old rows go
                ' before the new ones arrive. BookCode, book_description, keyColumn and
                ' original_Name are not in the insert's column list.
                Dim stmtsql  = "delete tb_eBook_templates where template_code = " & templateId & " insert into tb_eBook_templates (Template_Code, sheet_name, file_name, IncludeColumn, targetColumn, columnType)"

                Dim union As String = " union select "
                For n As Integer = 1 To dt.Rows.Count
                    ' dt must contain the five named columns. Each value is trimmed and its quotes
                    ' doubled, and templateId is written as a quoted literal.
                    stmtsql &= If(n = 1, " select ", union) & "'" & templateId & "','" & QuoteSql(dt.Rows(n - 1)("sheet_name").ToString.Trim) & "','" & QuoteSql(dt.Rows(n - 1)("file_name").ToString.Trim) & "','" & QuoteSql(dt.Rows(n - 1)("IncludeColumn").ToString.Trim) & "','" & QuoteSql(dt.Rows(n - 1)("targetColumn").ToString.Trim) & "','" & QuoteSql(dt.Rows(n - 1)("columnType").ToString.Trim) & "'"
                Next

                SqlHelper.ExecuteNonQuery(stmtsql, CONN_STRING_BOOK)
                Return 0
            Catch ex As Exception
                MessageBox.Show("Error actualizacion templete eBook " & ex.Message)
                Return -1
            End Try
        End Function

    End Class

End Namespace
