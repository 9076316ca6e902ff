' Keeps the Excel import settings for a book and template. Each EXCEL_IMPORT_CNF row stores one
' spreadsheet column (include flag, name, type) and repeats the shared worksheet, book name and
' last-import fields. The two loading constructors fill parallel arrays in row order, take the
' shared fields from the first row, and derive ColumnCode as the indexes of rows flagged ON.
' saveConf writes the object back as one multi-row INSERT, while the shared getConfigInfo and
' replaceConfigInfo read and rewrite a template's rows as a DataTable. Every database call uses
' CONN_STRING_BOOK and reports failures in a message box instead of throwing.
Imports LORVAVEX.PROCNASA.DataAccess
Namespace eBook
Public Class CLS_EXCEL_IMPORT_CNF

    Private m_worksheetname As String = String.Empty
    Private m_bookname As String = String.Empty
    ''' <summary>
    ''' These three arrays are parallel: index i in each describes the same row. They start with one
    ''' Nothing element rather than empty, so a default-constructed object still yields one VALUES
    ''' tuple in saveConf.
    ''' </summary>
    Private m_includecolumn() As String = New String(0) {}
    Private m_columnName() As String = New String(0) {}
    Private m_columnType() As String = New String(0) {}
    ''' <summary>
    ''' Stays Nothing until a loading constructor finds at least one row with INCLUDE_COLUMN equal
    ''' to ON; callers of ColumnCode must allow for that.
    ''' </summary>
    Private m_columnCode() As Integer
    Private m_bookCode As Integer = -1
    Private m_templateCode As Integer = -1
    Private m_index As Integer = 1
    Private m_lastImportDate As Date
    Private m_lastFileImported As String

    Public Sub New()

    End Sub


    ''' <summary>
    ''' Loads every row matching this exact book code, template code and book name. With no matching
    ''' rows or on an error the object keeps its defaults, and only the message box marks an error.
    ''' </summary>
    Public Sub New(ByVal bookCode As Integer, ByVal templatecode As Integer, ByVal bookname As String)
        Dim myData As New PROCNASA.DataAccess.CLS_DATA(PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
        Dim myDs As New DataSet("DB_EXC_IMP_CNF")
        Dim myMax As Integer
        Dim myCnt As Integer
        Dim myCnfCode As Integer = 0

        Try
            ' The integers are concatenated as numbers; only the book name passes through sqlText
            ' so its quotes stay inside the literal.
            Dim myQuery As String = "SELECT * FROM EXCEL_IMPORT_CNF WHERE BOOK_CODE = " & bookCode & " AND TEMPLATE_CODE = " & templatecode & " AND BOOK_NAME = '" & sqlText(bookname) & "'"

            myData.SetDataAdapter_(myQuery)
            myData.DataAdapter.Fill(myDs, "EXCEL_IMPORT_CNF")
            myMax = myDs.Tables("EXCEL_IMPORT_CNF").Rows.Count

            If myMax > 0 Then
                Me.m_worksheetname = myDs.Tables("EXCEL_IMPORT_CNF").Rows(0)("WORKSHEET_NAME").ToString.Trim
                Me.m_bookname = myDs.Tables("EXCEL_IMPORT_CNF").Rows(0)("BOOK_NAME").ToString.Trim
                Me.m_bookCode = bookCode
                Me.m_templateCode = templatecode
                ' CType throws on a NULL LAST_IMPORT_DATE, and likewise on a NULL
                ' LAST_FILE_IMPORTED next. The Catch then leaves the worksheet and book fields set
                ' but the column arrays at their defaults.
                Me.m_lastImportDate = CType(myDs.Tables("EXCEL_IMPORT_CNF").Rows(0)("LAST_IMPORT_DATE"), Date)
                Me.m_lastFileImported = CType(myDs.Tables("EXCEL_IMPORT_CNF").Rows(0)("LAST_FILE_IMPORTED"), String)

                ' ReDim without Preserve replaces each array, sized to the row count: three rows
                ' give indexes 0 to 2.
                ReDim Me.m_includecolumn(myMax - 1)
                ReDim Me.m_columnName(myMax - 1)
                ReDim Me.m_columnType(myMax - 1)

                For myCnt = 1 To myMax
                    Me.m_includecolumn(myCnt - 1) = myDs.Tables("EXCEL_IMPORT_CNF").Rows(myCnt - 1)("INCLUDE_COLUMN")
                    Me.m_columnName(myCnt - 1) = myDs.Tables("EXCEL_IMPORT_CNF").Rows(myCnt - 1)("COLUMN_NAME")
                    Me.m_columnType(myCnt - 1) = myDs.Tables("EXCEL_IMPORT_CNF").Rows(myCnt - 1)("COLUMN_TYPE")
                Next

                myCnfCode = 0
                ' Example: INCLUDE_COLUMN values ON, OFF, ON give ColumnCode {0, 2}. ReDim
                ' Preserve grows the array one slot per match and keeps the earlier entries.
                For myCnt = 1 To myMax
                    If Me.m_includecolumn(myCnt - 1) = "ON" Then
                        ReDim Preserve Me.m_columnCode(myCnfCode)
                        Me.m_columnCode(myCnfCode) = myCnt - 1
                        myCnfCode += 1
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("New" + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the configuration under the template's highest BOOK_CODE: the first query sorts
    ''' descending and reads row 0, so book codes 7, 3 and -1 select 7. Rows written by
    ''' replaceConfigInfo carry -1 and are chosen only when no higher code exists.
    ''' </summary>
    Public Sub New(ByVal templatecode As Integer)
        Dim myData As New PROCNASA.DataAccess.CLS_DATA(PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
        Dim myDs As New DataSet("DB_EXC_IMP_CNF")
        Dim myMax As Integer
        Dim myCnt As Integer
        Dim myCnfCode As Integer = 0
        Dim myBookCode As Integer

        Try
            Dim query As String = "SELECT * FROM EXCEL_IMPORT_CNF WHERE TEMPLATE_CODE = " & templatecode & " ORDER BY BOOK_CODE DESC"

            myData.SetDataAdapter_(query)
            myData.DataAdapter.Fill(myDs, "TEMPLATE")
            If myDs.Tables("TEMPLATE").Rows.Count > 0 Then
                myBookCode = myDs.Tables("TEMPLATE").Rows(0)("BOOK_CODE").ToString.Trim
            Else
                myMax = 0
                Exit Sub
            End If

            ' This sorts by CNF_CODE cast to int, as getConfigInfo does.
            query = "SELECT * FROM EXCEL_IMPORT_CNF WHERE TEMPLATE_CODE = " & templatecode & " AND BOOK_CODE = " & myBookCode & " ORDER BY CAST(CNF_CODE as int)"

            myData.SetDataAdapter_(query)
            ' A second table name in the same DataSet keeps these rows apart from the TEMPLATE
            ' table filled above.
            myData.DataAdapter.Fill(myDs, "EXCEL_IMPORT_CNF")
            myMax = myDs.Tables("EXCEL_IMPORT_CNF").Rows.Count

            If myMax > 0 Then
                Me.m_worksheetname = myDs.Tables("EXCEL_IMPORT_CNF").Rows(0)("WORKSHEET_NAME").ToString.Trim
                Me.m_bookname = myDs.Tables("EXCEL_IMPORT_CNF").Rows(0)("BOOK_NAME").ToString.Trim
                Me.m_bookCode = myBookCode
                Me.m_templateCode = templatecode
                Me.m_lastImportDate = CType(myDs.Tables("EXCEL_IMPORT_CNF").Rows(0)("LAST_IMPORT_DATE"), Date)
                Me.m_lastFileImported = CType(myDs.Tables("EXCEL_IMPORT_CNF").Rows(0)("LAST_FILE_IMPORTED"), String)

                ReDim Me.m_includecolumn(myMax - 1)
                ReDim Me.m_columnName(myMax - 1)
                ReDim Me.m_columnType(myMax - 1)

                For myCnt = 1 To myMax
                    Me.m_includecolumn(myCnt - 1) = myDs.Tables("EXCEL_IMPORT_CNF").Rows(myCnt - 1)("INCLUDE_COLUMN")
                    Me.m_columnName(myCnt - 1) = myDs.Tables("EXCEL_IMPORT_CNF").Rows(myCnt - 1)("COLUMN_NAME")
                    Me.m_columnType(myCnt - 1) = myDs.Tables("EXCEL_IMPORT_CNF").Rows(myCnt - 1)("COLUMN_TYPE")
                Next

                myCnfCode = 0
                For myCnt = 1 To myMax
                    If Me.m_includecolumn(myCnt - 1) = "ON" Then
                        ReDim Preserve Me.m_columnCode(myCnfCode)
                        Me.m_columnCode(myCnfCode) = myCnt - 1
                        myCnfCode += 1
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("New" + ex.Message)
        End Try

    End Sub

    Public Property lastImportDate() As Date
        Get
            Return Me.m_lastImportDate
        End Get
        Set(ByVal value As Date)
            Me.m_lastImportDate = value
        End Set
    End Property
    Public Property lastFileImported() As String
        Get
            Return Me.m_lastFileImported
        End Get
        Set(ByVal value As String)
            Me.m_lastFileImported = value
        End Set
    End Property
    Public Property bookCode() As Integer
        Get
            Return Me.m_bookCode
        End Get
        Set(ByVal value As Integer)
            Me.m_bookCode = value
        End Set
    End Property

    Public Property templateCode() As Integer
        Get
            Return Me.m_templateCode
        End Get
        Set(ByVal value As Integer)
            Me.m_templateCode = value
        End Set
    End Property

    Public Property WorkSheetName() As String
        Get
            Return Me.m_worksheetname
        End Get
        Set(ByVal value As String)
            Me.m_worksheetname = value
        End Set
    End Property

    Public Property BookName() As String
        Get
            Return Me.m_bookname
        End Get
        Set(ByVal value As String)
            Me.m_bookname = value
        End Set
    End Property

    ''' <summary>
    ''' The array properties hand out and accept the array instances themselves, so editing an
    ''' element through a caller's reference changes this object. A replacement array must match the
    ''' other two in length for saveConf.
    ''' </summary>
    Public Property IncludeColumn() As String()
        Get
            Return Me.m_includecolumn
        End Get
        Set(ByVal value As String())
            Me.m_includecolumn = value
        End Set
    End Property
    Public Property ColumnName() As String()
        Get
            Return Me.m_columnName
        End Get
        Set(ByVal value As String())
            Me.m_columnName = value
        End Set
    End Property
    Public Property ColumnType() As String()
        Get
            Return Me.m_columnType
        End Get
        Set(ByVal value As String())
            Me.m_columnType = value
        End Set
    End Property
    Public Property ColumnCode() As Integer()
        Get
            Return Me.m_columnCode
        End Get
        Set(ByVal value As Integer())
            Me.m_columnCode = value
        End Set
    End Property

    ''' <summary>
    ''' Appends one row per IncludeColumn element, repeating book, template, worksheet, book name
    ''' and last-file values in each; CNF_CODE and LAST_IMPORT_DATE are not supplied, and existing
    ''' rows stay. ColumnName and ColumnType need at least as many elements, or the index throws
    ''' before anything is sent.
    ''' </summary>
    Public Sub saveConf()
        Try
            Dim myQuery As String = "INSERT INTO EXCEL_IMPORT_CNF (BOOK_CODE,TEMPLATE_CODE,WORKSHEET_NAME,BOOK_NAME,LAST_FILE_IMPORTED,INCLUDE_COLUMN,COLUMN_NAME,COLUMN_TYPE) VALUES"
            Dim myCnt As Integer
            ' Closes one VALUES tuple and opens the next, so two columns give VALUES(...) then
            ' ,(...) on a new line; the final ) is added at execution.
            Dim mySeparation As String = ")" + vbCr + ",("

            For myCnt = 1 To Me.m_includecolumn.Length
                myQuery += If(myCnt = 1, "(", mySeparation) & m_bookCode & "," & m_templateCode & ",'" & sqlText(m_worksheetname) & "','" & sqlText(m_bookname) & "','" & sqlText(m_lastFileImported) & "','" & sqlText(Me.m_includecolumn(myCnt - 1)) & "','" & sqlText(Me.m_columnName(myCnt - 1)) & "','" & sqlText(Me.m_columnType(myCnt - 1)) & "'"
            Next

            SqlHelper.ExecuteNonQuery(myQuery & ")", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
        Catch ex As Exception
            MessageBox.Show("saveConf" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the template's rows across every book code, three columns only, sorted numerically
    ''' so CNF_CODE 10 follows 9 instead of 1; on failure, Nothing after the message box.
    ''' </summary>
    Public Shared Function getConfigInfo(ByVal templateId As Integer) As DataTable
        Try
            Return SqlHelper.ExecuteDatatable("SELECT [INCLUDE_COLUMN],[COLUMN_NAME],[COLUMN_TYPE] FROM EXCEL_IMPORT_CNF WHERE TEMPLATE_CODE = " & templateId & " ORDER BY CAST([CNF_CODE] as int)", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
        Catch ex As Exception
            MessageBox.Show("getConfigInfo => " + ex.Message, "Error")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the template's rows from dt, all with BOOK_CODE -1 and no BOOK_NAME. It returns 0
    ''' on success and -1 for a Nothing table or any failure. dt must have WORKSHEET_NAME,
    ''' LAST_FILE_IMPORTED, INCLUDE_COLUMN, COLUMN_NAME and COLUMN_TYPE, each trimmed before
    ''' escaping.
    ''' </summary>
    Public Shared Function replaceConfigInfo(ByVal templateId As Integer, ByVal dt As DataTable) As Integer
        Try
            If IsNothing(dt) Then
                Return -1
            End If

            ' The DELETE goes first in the same batch as the INSERT and is sent in one
            ' ExecuteNonQuery call, so the new rows do not join the old ones.
            Dim myQuery As String = "DELETE FROM EXCEL_IMPORT_CNF WHERE TEMPLATE_CODE = " & templateId & vbCr
            Dim mySeparation As String = ")" + vbCr + ",("

            For idx As Integer = 1 To dt.Rows.Count
                myQuery += If(idx = 1, "INSERT INTO EXCEL_IMPORT_CNF (BOOK_CODE,TEMPLATE_CODE,WORKSHEET_NAME,LAST_FILE_IMPORTED,INCLUDE_COLUMN,COLUMN_NAME,COLUMN_TYPE) VALUES(", mySeparation) & "-1," & templateId & ",'" & sqlText(dt.Rows(idx - 1)("WORKSHEET_NAME").ToString.Trim) & "','" & sqlText(dt.Rows(idx - 1)("LAST_FILE_IMPORTED").ToString.Trim) & "','" & sqlText(dt.Rows(idx - 1)("INCLUDE_COLUMN").ToString.Trim) & "','" & sqlText(dt.Rows(idx - 1)("COLUMN_NAME").ToString.Trim) & "','" & sqlText(dt.Rows(idx - 1)("COLUMN_TYPE").ToString.Trim) & "'"
            Next

            ' With an empty dt no INSERT text was built, so no parenthesis is appended and the
            ' batch only deletes the template's rows.
            SqlHelper.ExecuteNonQuery(myQuery & If(dt.Rows.Count > 0, ")", ""), PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
            Return 0
        Catch ex As Exception
            MessageBox.Show("replaceConfigInfo" + ex.Message)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value fits inside a quoted SQL literal: it's becomes it''s.
    ''' </summary>
    Private Shared Function sqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

End Class
End Namespace
