Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors

Namespace eBook
    ''' <summary>
    ''' Holds one saved template filter: a header row (template id, selection text, description,
    ''' modifiedQuery flag) plus an array of filter-condition controls stored as detail rows. The
    ''' header and detail tables are not fixed; every read and write first looks up their names in
    ''' booksArrayK under bookName_. Instance members load, validate and save one filter. Shared
    ''' members list filters, soft-delete them and turn a saved filter into filter text, prompting
    ''' the user through frmInputTemplateFilters for any condition marked to be asked.
    ''' </summary>
    Public Class CLS_TEMPLATEFILTERS
        ''' <summary>
        ''' Key into booksArrayK for every table-name lookup in this class; changing it points all
        ''' reads and writes at a different header/detail table pair.
        ''' </summary>
        Public Const bookName_ As String = "TemplateFilters_Sist"

        ''' <summary>
        ''' Leaves _filter_Id at 0, so a later save() takes the insert path.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills the fields from the stored header and detail rows; if no header matches, a message
        ''' is shown, the other fields keep their defaults and _filter_Id keeps the passed value, so
        ''' save() would still choose update().
        ''' </summary>
        Public Sub New(filterid As Integer)
            _filter_Id = filterid
            loadData()
        End Sub

        ''' <summary>
        ''' num_Doc of the header row; save() treats any value above 0 as an existing filter to
        ''' update.
        ''' </summary>
        Public Property FILTERID() As Integer
            Get
                Return _filter_Id
            End Get

            Set(value As Integer)
                _filter_Id = value
            End Set
        End Property

        ''' <summary>
        ''' Must be above 0 or checkData() rejects the save; only insert() writes it, because
        ''' update() leaves template_id out of its SET list.
        ''' </summary>
        Public Property TEMPLATEID() As Integer
            Get
                Return _template_Id
            End Get

            Set(value As Integer)
                _template_Id = value
            End Set
        End Property

        ''' <summary>
        ''' Written truncated to its first 4000 characters. When MODIFIEDQUERY is True,
        ''' getTemplateFilterString returns this text (with placeholders replaced) instead of
        ''' building a clause from the detail rows.
        ''' </summary>
        Public Property FILTERSELECTION() As String
            Get
                Return _filterSelection
            End Get

            Set(value As String)
                _filterSelection = value
            End Set
        End Property

        ''' <summary>
        ''' Must be non-blank to save; truncated to its first 1000 characters on write and listed by
        ''' getAllFilters.
        ''' </summary>
        Public Property FILTERDESCRIPTION() As String
            Get
                Return _filterDescription
            End Get

            Set(value As String)
                _filterDescription = value
            End Set
        End Property

        ''' <summary>
        ''' Chooses between the two output paths of getTemplateFilterString: stored selection text
        ''' when True, conditions assembled from the detail rows when False.
        ''' </summary>
        Public Property MODIFIEDQUERY() As Boolean
            Get
                Return _modifiedQuery
            End Get

            Set(value As Boolean)
                _modifiedQuery = value
            End Set
        End Property

        ''' <summary>
        ''' Source of the detail rows on save. Nothing fails checkData(), Nothing entries inside the
        ''' array are skipped, and an empty array saves a header with no detail rows.
        ''' </summary>
        Public Property FILTERCOLLECTION() As CTRL_FILTRO()
            Get
                Return _filterCollection
            End Get

            Set(value As CTRL_FILTRO())
                _filterCollection = value
            End Set
        End Property

        Private _filter_Id As Integer
        Private _template_Id As Integer
        ''' <summary>
        ''' Both strings start as String.Empty so checkData() can call Trim() on a freshly
        ''' constructed instance without a null check.
        ''' </summary>
        Private _filterSelection As String = String.Empty
        Private _filterDescription As String = String.Empty
        Private _modifiedQuery As Boolean = False
        ''' <summary>
        ''' Stays Nothing until assigned or loaded; checkData() refuses to save while it is Nothing.
        ''' </summary>
        Private _filterCollection As CTRL_FILTRO()

        ''' <summary>
        ''' Returns the integer produced by update() or insert(); if either throws past its own
        ''' handler, the message is shown here and the function falls through to the Integer default
        ''' of 0.
        ''' </summary>
        Public Function save() As Integer
            Try
                ' Zero or negative ids mean the filter has not been stored yet, so a new header is
                ' inserted.
                If _filter_Id > 0 Then
                    Return update()
                Else
                    Return insert()
                End If
            Catch ex As Exception
                MessageBox.Show("Error in:" & ex.TargetSite.Name & vbNewLine & "Description:" & ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        Public Function insert() As Integer
            Dim script As String
            Dim myCtrlFiltro As CTRL_FILTRO
            Dim dtData As DataTable
            Dim intRegistrosAfectados As Integer
            Dim encTable As String = String.Empty
            Dim detTable As String = String.Empty
            Dim userName As String = String.Empty
            Try
                ' Checks that a connection string exists before any query; a blank or
                ' whitespace-only string stops here with a message.
                If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK.Trim() <> String.Empty Then
                    ' checkData() shows its own message, so when it fails nothing more is shown
                    ' here and the function returns 0.
                    If checkData() Then
                        ' The write paths also require bookType 'Drawings', while getEncTableName
                        ' and getDetTableName match on bookName alone; both lookups must resolve
                        ' to the same row for reads and writes to use the same tables.
                        script = "SELECT encTable, detTable FROM [dbo].[booksArrayK] WHERE bookName = '" & bookName_ & "' And bookType = 'Drawings'"
                        dtData = SqlHelper.ExecuteDatatable(script, CONFIG.CONN_STRING_BOOK)
                        If Not dtData Is Nothing AndAlso dtData.Rows.Count > 0 Then
                            ' Only the first matching booksArrayK row is used.
                            encTable = dtData.Rows(0)("encTable").ToString().Trim()
                            detTable = dtData.Rows(0)("detTable").ToString().Trim()
                            ' Without a logged-in user, userName stays empty and rows are stored
                            ' with a blank userName; single quotes are doubled because the name is
                            ' placed inside a quoted SQL literal.
                            If Not gUsuario Is Nothing AndAlso gUsuario.Login.Trim() <> String.Empty Then
                                userName = gUsuario.Login.Replace("'", "''")
                            End If
                            ' Both table names are required because the batch writes to both
                            ' tables.
                            If encTable.Trim() <> String.Empty AndAlso detTable.Trim() <> String.Empty Then
                                ' NOCOUNT suppresses per-statement row-count messages, leaving the
                                ' final SELECT @num_Doc as the batch's only output for
                                ' ExecuteScalar.
                                script = "SET NOCOUNT ON; DECLARE @num_Doc INT; "
                                ' Mid(...,1,4000) keeps the first 4000 characters (a
                                ' 4500-character selection loses its last 500) and returns an
                                ' empty string for empty input. The selection goes through
                                ' sqlEscape while the description only has quotes doubled;
                                ' modifiedQuery is written as 1 or 0.
                                script = script & "INSERT INTO [dbo].[" & encTable &
                                "] ([userName],[template_id],[FilterSelection],[FilterDescription],[modifiedQuery]) VALUES('" & userName & "'," & _template_Id &
                                ",'" & sqlEscape(Mid(_filterSelection, 1, 4000)) & "','" &
                                    Mid(_filterDescription, 1, 1000).Replace("'", "''") & "'," &
                                    IIf(_modifiedQuery, "1", "0") & ")" & vbNewLine & "SET @num_Doc = SCOPE_IDENTITY()" & vbNewLine

                                ' checkData() has already ruled out a Nothing array. Each control
                                ' supplies: FilterId from NombreFiltro, Concatena from the
                                ' upper-cased combo text, Campo from descCampos, nomCampo,
                                ' upper-cased tipoCampo and tipoSec, and Operador from the
                                ' operator combo's SelectedValue. Valor is the date picker's short
                                ' date when tipoCampo is DATE, otherwise the trimmed text box;
                                ' PreguntarxFiltro is 1 or 0 from the check box.
                                For Each myCtrlFiltro In _filterCollection
                                    If Not myCtrlFiltro Is Nothing Then
                                        With myCtrlFiltro
                                            ' ToShortDateString uses the current culture, so DATE
                                            ' values are stored in that culture's format;
                                            ' getFilterCollection and armaFiltro read them back
                                            ' with IsDate/CDate under the culture in effect at
                                            ' that time.
                                            script = script & "INSERT INTO [dbo].[" & detTable &
                                            "](num_Doc,userName,FilterId,Concatena,Campo,nomCampo,tipoCampo,tipoSec,Operador,Valor,PreguntarxFiltro) Values (@num_Doc,'" & userName &
                                            "','" & .NombreFiltro.ToString().Replace("'", "''") &
                                            "','" & .cboConcatena.Text.ToUpper.Replace("'", "''") & "','" & .descCampos.Trim().Replace("'", "''") & "','" & .nomCampo.Trim().Replace("'", "''") & "','" &
                                            .tipoCampo.Trim().ToUpper().Replace("'", "''") & "','" & .tipoSec.Trim().ToUpper().Replace("'", "''") &
                                            "','" & .cboOperador.SelectedValue.ToString().Trim().Replace("'", "''") & "','" &
                                            IIf(.tipoCampo.Trim().ToUpper() = "DATE", .dtpFiltro.Value.ToShortDateString, .txtFiltro.Text.Trim.Replace("'", "''")) &
                                            "'," & IIf(.chkPreguntar.Checked, "1", "0") & ")" & vbNewLine
                                        End With
                                    End If
                                Next
                                ' Returns the new header identity as the batch's single result
                                ' value.
                                script = script & " SELECT @num_Doc;"
                                script = script & " SET NOCOUNT OFF;"

                                ' BEGIN and COMMIT wrap the header and all detail inserts, so they
                                ' are sent together; intRegistrosAfectados receives the identity
                                ' from the final SELECT, not a row count.
                                script = "BEGIN TRANSACTION; " & script & "COMMIT TRANSACTION"
                                intRegistrosAfectados = SqlHelper.ExecuteScalar(script, CONFIG.CONN_STRING_BOOK)

                                Return intRegistrosAfectados
                            Else
                                MessageBox.Show("There are missing parameters in order to complete the task.")
                            End If
                        Else
                            MessageBox.Show("There are missing parameters in order to complete the task.")
                        End If
                    End If
                Else
                    MessageBox.Show("Cannot get a valid connection string for internal database.")
                End If
            Catch er As Exception
                MessageBox.Show("Error in:" & er.TargetSite.Name & vbNewLine & "Description:" & er.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Rewrites an existing filter in one transaction: updates the header fields, deletes every
        ''' detail row for num_Doc = _filter_Id and re-inserts one row per non-null control.
        ''' ExecuteScalar returns the first result set, which is the header's ID from the leading
        ''' SELECT; when no header matches, the Nothing result converts to 0. Failed preconditions
        ''' show a message and return 0.
        ''' </summary>
        Public Function update() As Integer
            Dim script As String
            Dim myCtrlFiltro As CTRL_FILTRO
            Dim dtData As DataTable
            Dim intRegistrosAfectados As Integer
            Dim encTable As String = String.Empty
            Dim detTable As String = String.Empty
            Dim userName As String = String.Empty
            Try
                ' Same connection, validation and table-name lookup sequence as insert(),
                ' including the bookType 'Drawings' filter.
                If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK.Trim() <> String.Empty Then
                    If checkData() Then
                        script = "SELECT encTable, detTable FROM [dbo].[booksArrayK] WHERE bookName = '" & bookName_ & "' And bookType = 'Drawings'"
                        dtData = SqlHelper.ExecuteDatatable(script, CONFIG.CONN_STRING_BOOK)
                        If Not dtData Is Nothing AndAlso dtData.Rows.Count > 0 Then
                            encTable = dtData.Rows(0)("encTable").ToString().Trim()
                            detTable = dtData.Rows(0)("detTable").ToString().Trim()
                            If Not gUsuario Is Nothing AndAlso gUsuario.Login.Trim() <> String.Empty Then
                                userName = gUsuario.Login.Replace("'", "''")
                            End If
                            If encTable.Trim() <> String.Empty AndAlso detTable.Trim() <> String.Empty Then
                                ' Placed first so its ID is the batch's first result and therefore
                                ' the value ExecuteScalar returns. It has no deleted filter, so it
                                ' returns the ID even when the following UPDATE matches no row
                                ' because the header is marked deleted.
                                script = "SELECT ID FROM [dbo]." & encTable & " WHERE num_Doc = " & _filter_Id & ";"
                                ' Only non-deleted headers are changed. dateModified and
                                ' modifyUser are stamped, and userName and template_id are not in
                                ' the SET list. SET XACT_ABORT ON comes after this UPDATE, so a
                                ' run-time error in the later DELETE or INSERTs aborts the batch
                                ' and rolls back the whole transaction, header change included.
                                script = script & "UPDATE [dbo].[" & encTable & "] SET dateModified = GETDATE(),modifyUser ='" & userName &
                                "',FilterSelection='" & sqlEscape(Mid(_filterSelection, 1, 4000)) & "',FilterDescription='" &
                                    Mid(_filterDescription, 1, 1000).Replace("'", "''") & "',modifiedQuery=" &
                                    IIf(_modifiedQuery, "1", "0") & " WHERE num_Doc = " & _filter_Id & " AND ISNULL([deleted], 0) = 0" & vbNewLine &
                                    "SET XACT_ABORT ON" & vbNewLine
                                ' Replace-all semantics: every existing detail row for this filter
                                ' is removed, including rows already marked deleted, before the
                                ' current collection is re-inserted. An empty collection leaves
                                ' the filter with no details.
                                script = script & " DELETE FROM [dbo]." & detTable & " WHERE num_Doc = " & _filter_Id & ";"

                                ' Builds each detail row exactly as insert() does, except num_Doc
                                ' is the literal _filter_Id instead of @num_Doc.
                                For Each myCtrlFiltro In _filterCollection
                                    If Not myCtrlFiltro Is Nothing Then
                                        With myCtrlFiltro
                                            script = script & "INSERT INTO [dbo].[" & detTable &
                                            "](num_Doc,userName,FilterId,Concatena,Campo,nomCampo,tipoCampo,tipoSec,Operador,Valor,PreguntarxFiltro) Values (" &
                                            _filter_Id & ",'" & userName & "','" & .NombreFiltro.ToString().Replace("'", "''") &
                                            "','" & .cboConcatena.Text.ToUpper.Replace("'", "''") & "','" & .descCampos.Trim().Replace("'", "''") & "','" & .nomCampo.Trim().Replace("'", "''") & "','" &
                                            .tipoCampo.Trim().ToUpper().Replace("'", "''") & "','" & .tipoSec.Trim().ToUpper().Replace("'", "''") &
                                            "','" & .cboOperador.SelectedValue.ToString().Trim().Replace("'", "''") & "','" &
                                            IIf(.tipoCampo.Trim().ToUpper() = "DATE", .dtpFiltro.Value.ToShortDateString, .txtFiltro.Text.Trim.Replace("'", "''")) &
                                            "'," & IIf(.chkPreguntar.Checked, "1", "0") & ")" & vbNewLine
                                        End With
                                    End If
                                Next
                                ' Turns XACT_ABORT back off before COMMIT, so the setting does not
                                ' stay on for the connection session after this batch.
                                script = script & " SET XACT_ABORT OFF;"

                                script = "BEGIN TRANSACTION; " & script & "COMMIT TRANSACTION"
                                intRegistrosAfectados = SqlHelper.ExecuteScalar(script, CONFIG.CONN_STRING_BOOK)

                                Return intRegistrosAfectados
                            Else
                                MessageBox.Show("There are missing parameters in order to complete the task.")
                            End If
                        Else
                            MessageBox.Show("There are missing parameters in order to complete the task.")
                        End If
                    End If
                Else
                    MessageBox.Show("Cannot get a valid connection string for internal database.")
                End If
            Catch er As Exception
                MessageBox.Show("Error in:" & er.TargetSite.Name & vbNewLine & "Description:" & er.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Copies the first header row returned by getFilterEnc into the fields and rebuilds the
        ''' condition controls from the detail rows. getFilterEnc has no deleted filter, so a
        ''' soft-deleted filter still loads.
        ''' </summary>
        Private Sub loadData()
            Dim dtTemplateFilter As DataTable
            Try
                dtTemplateFilter = getFilterEnc(_filter_Id)
                If Not dtTemplateFilter Is Nothing AndAlso dtTemplateFilter.Rows.Count > 0 Then
                    ' A NULL template_id leaves _template_Id at 0, which later makes checkData()
                    ' refuse the save.
                    If Not IsDBNull(dtTemplateFilter.Rows(0)("template_id")) Then
                        _template_Id = dtTemplateFilter.Rows(0)("template_id")
                    End If
                    _filterSelection = dtTemplateFilter.Rows(0)("FilterSelection").ToString().Trim()
                    _filterDescription = dtTemplateFilter.Rows(0)("FilterDescription").ToString().Trim()
                    ' AndAlso short-circuits, so CBool never sees DBNull; NULL is read as False.
                    _modifiedQuery = Not IsDBNull(dtTemplateFilter.Rows(0)("modifiedQuery")) AndAlso CBool(dtTemplateFilter.Rows(0)("modifiedQuery"))

                    ' Receives an empty array, not Nothing, when the filter has no detail rows, so
                    ' checkData() still accepts it.
                    _filterCollection = getFilterCollection(_filter_Id)
                Else
                    MessageBox.Show("Couldn't found any filter with the selected Id.")
                End If
            Catch ex As Exception
                MessageBox.Show("Error in:" & ex.TargetSite.Name & vbNewLine & "Description:" & ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Checks the fields in a fixed order (template id, selection, description, collection) and
        ''' stops at the first failure with the same generic message. An exception shows its own
        ''' message and falls through to the Boolean default of False.
        ''' </summary>
        Private Function checkData() As Boolean
            Try
                If _template_Id <= 0 Then
                    MessageBox.Show("There are missing parameters in order to complete the task.")
                    Return False
                End If
                If _filterSelection.Trim() = String.Empty Then
                    MessageBox.Show("There are missing parameters in order to complete the task.")
                    Return False
                End If
                If _filterDescription.Trim() = String.Empty Then
                    MessageBox.Show("There are missing parameters in order to complete the task.")
                    Return False
                End If
                ' Only Nothing is rejected; an empty array passes, so a header can be saved with
                ' no conditions.
                If _filterCollection Is Nothing Then
                    MessageBox.Show("There are missing parameters in order to complete the task.")
                    Return False
                End If
                Return True
            Catch ex As Exception
                MessageBox.Show("Error in:" & ex.TargetSite.Name & vbNewLine & "Description:" & ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        Public Sub checkBookStruct()
            Dim myInternalBookStruct As CLS_INTERNALBOOKSTRUCT
            myInternalBookStruct = New CLS_INTERNALBOOKSTRUCT()
            Try
                ' Unlike insert() and update(), this check does not Trim, so a whitespace-only
                ' connection string passes and the call is made.
                If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                    CLS_INTERNALBOOKSTRUCT.checkBookStruct(bookName_)
                Else
                    MessageBox.Show("Cannot get a valid connection string for internal database.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error in:" & ex.TargetSite.Name & vbNewLine & "Description:" & ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Returns the booksArrayK ID for bookName_ without the bookType filter. A missing
        ''' connection string or an exception falls through to 0, and a missing row makes
        ''' ExecuteScalar return Nothing, which also converts to 0.
        ''' </summary>
        Public Shared Function getInternalBookId() As Integer
            Try
                If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                    Return SqlHelper.ExecuteScalar("SELECT ID FROM [dbo].[booksArrayK] WHERE ( bookName = '" & bookName_ & "')", CONFIG.CONN_STRING_BOOK)
                Else
                    MessageBox.Show("Cannot get a valid connection string for internal database.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error in:" & ex.TargetSite.Name & vbNewLine & "Description:" & ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Returns the header table name for bookName_, or an empty string when no row matches.
        ''' </summary>
        Public Shared Function getEncTableName() As String
            Dim script As String = String.Empty
            Dim dt As DataTable
            ' Preset so the message-only paths (no connection string, exception) return an empty
            ' string rather than Nothing, which callers then test with Trim().
            getEncTableName = String.Empty
            Try
                If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                    script = "SELECT encTable FROM [dbo].[booksArrayK] WHERE ( bookName = '" & bookName_ & "')"
                    dt = SqlHelper.ExecuteDatatable(script, CONFIG.CONN_STRING_BOOK)
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        Return dt.Rows(0).Item("encTable").ToString().Trim()
                    Else
                        Return String.Empty
                    End If
                Else
                    MessageBox.Show("Cannot get a valid connection string for internal database.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error in:" & ex.TargetSite.Name & vbNewLine & "Description:" & ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Detail-table counterpart of getEncTableName, with the same empty-string result on every
        ''' failure path.
        ''' </summary>
        Public Shared Function getDetTableName() As String
            Dim script As String = String.Empty
            Dim dt As DataTable
            getDetTableName = String.Empty
            Try
                If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK <> String.Empty Then
                    script = "SELECT detTable FROM [dbo].[booksArrayK] WHERE ( bookName = '" & bookName_ & "')"
                    dt = SqlHelper.ExecuteDatatable(script, CONFIG.CONN_STRING_BOOK)
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        Return dt.Rows(0).Item("detTable").ToString().Trim()
                    Else
                        Return String.Empty
                    End If
                Else
                    MessageBox.Show("Cannot get a valid connection string for internal database.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error in:" & ex.TargetSite.Name & vbNewLine & "Description:" & ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Lists ID and FilterDescription of every header not marked deleted; ISNULL treats a NULL
        ''' deleted column as not deleted. Returns Nothing after a message when the connection
        ''' string or table name is missing.
        ''' </summary>
        Public Shared Function getAllFilters() As DataTable
            Dim myTemplateEnc As String
            Try
                If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK.Trim() <> String.Empty Then
                    myTemplateEnc = getEncTableName()
                    If Not myTemplateEnc Is Nothing AndAlso myTemplateEnc.Trim() <> String.Empty Then
                        Dim script As String = "SELECT ID,FilterDescription FROM [dbo].[" & myTemplateEnc & "] WHERE ISNULL([deleted], 0) = 0"

                        Return SqlHelper.ExecuteDatatable(script, CONFIG.CONN_STRING_BOOK)
                    Else
                        MessageBox.Show("There are missing parameters in order to complete the task.")
                    End If
                Else
                    MessageBox.Show("There are missing parameters in order to complete the task.")
                End If
            Catch ex As Exception
                MessageBox.Show("Error in:" & ex.TargetSite.Name & vbNewLine & "Description:" & ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Matches headers whose num_doc or template_id equals the argument. For example, 7 returns
        ''' headers with num_doc 7 as well as headers with template_id 7. The integer is written as
        ''' a quoted literal and SQL Server converts it when comparing.
        ''' </summary>
        Public Shared Function getAllFilters(template_id As Integer) As DataTable
            Dim myTemplateEnc As String
            Try
                If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK.Trim() <> String.Empty Then
                    myTemplateEnc = getEncTableName()
                    If Not myTemplateEnc Is Nothing AndAlso myTemplateEnc.Trim() <> String.Empty Then
                        Dim script As String = "SELECT ID,FilterDescription FROM [dbo].[" & myTemplateEnc & "] WHERE (num_doc='" & template_id & "' OR template_id='" & template_id & "') AND ISNULL([deleted], 0) = 0"

                        Return SqlHelper.ExecuteDatatable(script, CONFIG.CONN_STRING_BOOK)
                    Else
                        MessageBox.Show("There are missing parameters in order to complete the task.")
                    End If
                Else
                    MessageBox.Show("There are missing parameters in order to complete the task.")
                End If
            Catch ex As Exception
                MessageBox.Show("Error in:" & ex.TargetSite.Name & vbNewLine & "Description:" & ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Soft delete: in one transaction, marks the header deleted with dateModified and
        ''' modifyUser, then marks its detail rows deleted; no rows are removed. Returns whatever
        ''' SqlHelper.ExecuteNonQuery reports, or 0 after a message on any failed precondition or
        ''' exception. Deleted headers then drop out of getAllFilters but can still be read by
        ''' getFilterEnc and getFilterDetail.
        ''' </summary>
        Public Shared Function deletelogic(ByVal num_doc As Integer) As Integer
            Dim script As String
            Dim dtData As DataTable
            Dim encTable As String = String.Empty
            Dim detTable As String = String.Empty
            Dim userName As String = String.Empty

            Try
                If Not CONFIG Is Nothing AndAlso CONFIG.CONN_STRING_BOOK.Trim() <> String.Empty Then
                    script = "SELECT encTable, detTable FROM [dbo].[booksArrayK] WHERE bookName = '" & bookName_ & "' And bookType = 'Drawings'"

                    dtData = SqlHelper.ExecuteDatatable(script, CONFIG.CONN_STRING_BOOK)

                    If Not dtData Is Nothing AndAlso dtData.Rows.Count > 0 Then
                        encTable = dtData.Rows(0)("encTable").ToString().Trim()
                        detTable = dtData.Rows(0)("detTable").ToString().Trim()
                        If Not gUsuario Is Nothing AndAlso gUsuario.Login.Trim() <> String.Empty Then
                            userName = gUsuario.Login.Replace("'", "''")
                        End If
                        If encTable.Trim() <> String.Empty AndAlso detTable.Trim() <> String.Empty Then
                            ' The two UPDATE statements are only separated by a space, which SQL
                            ' Server accepts as two statements in one batch.
                            script = "UPDATE [dbo].[" & encTable & "] SET dateModified = GETDATE(),modifyUser ='" & userName & "', [deleted] = 1 WHERE num_Doc=" & num_doc & " UPDATE [dbo].[" & detTable & "] SET [deleted] = 1 WHERE num_Doc=" & num_doc & ";"
                            script = "BEGIN TRANSACTION; " & script & "COMMIT TRANSACTION"

                            Return SqlHelper.ExecuteNonQuery(script, CONFIG.CONN_STRING_BOOK)
                        Else
                            MessageBox.Show("There are missing parameters in order to complete the task.")
                        End If
                    Else
                        MessageBox.Show("There are missing parameters in order to complete the task.")
                    End If
                Else
                    MessageBox.Show("Cannot get a valid connection string for internal database.")
                End If
            Catch er As Exception
                MessageBox.Show("Error in:" & er.TargetSite.Name & vbNewLine & "Description:" & er.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Returns every header row with num_Doc = filter_id ordered by ID, deleted or not; callers
        ''' use row 0. There is no connection-string or empty-name check here, so a blank table name
        ''' produces invalid SQL, and the exception is shown and Nothing returned.
        ''' </summary>
        Public Shared Function getFilterEnc(ByVal filter_id As Integer) As DataTable
            Dim script As String
            Dim encTable_ As String
            Try
                encTable_ = getEncTableName()
                script = "SELECT * FROM [dbo]." & encTable_ & " WHERE num_Doc = " & filter_id & " ORDER BY ID"
                Return SqlHelper.ExecuteDatatable(script, CONFIG.CONN_STRING_BOOK)
            Catch ex As Exception
                MessageBox.Show("Error in:" & ex.TargetSite.Name & vbNewLine & "Description:" & ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Returns every detail row for the filter ordered by ID, deleted or not. ID order is the
        ''' order the condition chain is later joined in. A blank detail-table name shows a message
        ''' and returns Nothing.
        ''' </summary>
        Public Shared Function getFilterDetail(ByVal filter_id As Integer) As DataTable
            Dim script As String
            Dim detTable_ As String
            Try
                detTable_ = getDetTableName()
                If detTable_.Trim() <> String.Empty Then
                    script = "SELECT * FROM [dbo]." & detTable_ & " WHERE num_Doc = " & filter_id & " ORDER BY ID"
                    Return SqlHelper.ExecuteDatatable(script, CONFIG.CONN_STRING_BOOK)
                Else
                    MessageBox.Show("Couldn't reach a valid result set.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error in:" & ex.TargetSite.Name & vbNewLine & "Description:" & ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Rebuilds one CTRL_FILTRO per detail row and restores its concatenation, operator, value
        ''' and prompt flag from the row. Starting from a zero-length array means a filter with no
        ''' detail rows returns an empty array; Nothing is returned only when an exception is
        ''' caught.
        ''' </summary>
        Public Shared Function getFilterCollection(ByVal filter_id As Integer) As CTRL_FILTRO()
            Dim myDataRow As DataRow
            ' An upper bound of -1 creates an array of length 0.
            Dim myFiltros() As CTRL_FILTRO = New CTRL_FILTRO(-1) {}
            Dim myCtrlFiltro As CTRL_FILTRO
            Dim myDataTable As DataTable
            Dim myPanel As Panel = Nothing
            ' Counts rows as they are read (0, 1, 2, ...) and is passed as the constructor's last
            ' argument; the panel argument is Nothing and the preceding argument is always 0.
            Dim posY As Integer = 0
            Dim myReturnedFilterCollection As CTRL_FILTRO() = Nothing
            Try
                myDataTable = getFilterDetail(filter_id)
                If Not myDataTable Is Nothing AndAlso myDataTable.Rows.Count > 0 Then
                    For Each myDataRow In myDataTable.Rows
                        ' ReDim to the current Length grows the array by one while keeping
                        ' existing items (length 0 becomes 1, 1 becomes 2), so the new control
                        ' goes at Length - 1.
                        ReDim Preserve myFiltros(myFiltros.Length)
                        ' Constructor arguments come from the row's nomCampo, Campo, tipoSec and
                        ' tipoCampo; insert() filled Campo from descCampos, so the pair
                        ' round-trips through these columns.
                        myFiltros(myFiltros.Length - 1) = New CTRL_FILTRO(
                                                                         myPanel,
                                                                         myDataRow("nomCampo").ToString().Trim(),
                                                                         myDataRow("Campo").ToString().Trim(),
                                                                         myDataRow("tipoSec").ToString().Trim(),
                                                                         myDataRow("tipoCampo").ToString().Trim(),
                                                                         0,
                                                                         posY
                                                                         )

                        myCtrlFiltro = myFiltros(myFiltros.Length - 1)
                        ' Selects the concatenation item that FindString matches for the stored
                        ' Concatena text, which insert() wrote upper-cased from the combo text.
                        myCtrlFiltro.cboConcatena.SelectedIndex = myCtrlFiltro.cboConcatena.FindString(myDataRow("Concatena").ToString().Trim())

                        ' The operator is set both on the combo's SelectedValue and on the
                        ' OPERATOR property, from the same stored Operador text.
                        myCtrlFiltro.cboOperador.SelectedValue = myDataRow("Operador").ToString().Trim()
                        myCtrlFiltro.OPERATOR = myDataRow("Operador").ToString().Trim()

                        ' DATE values were saved with ToShortDateString; if the stored text is not
                        ' recognised as a date under the current culture, the picker keeps its
                        ' initial value.
                        If myDataRow("tipoCampo").ToString().Trim().ToUpper() = "DATE" Then
                            If Not IsDBNull(myDataRow("Valor").ToString().Trim()) AndAlso IsDate(myDataRow("Valor").ToString().Trim()) Then
                                myCtrlFiltro.dtpFiltro.Value = CDate(myDataRow("Valor").ToString().Trim())
                            End If
                        Else
                            myCtrlFiltro.txtFiltro.Text = myDataRow("Valor").ToString().Trim()
                        End If

                        ' A NULL prompt flag leaves the check box as the constructor set it.
                        If Not IsDBNull(myDataRow("PreguntarxFiltro")) Then
                            myCtrlFiltro.chkPreguntar.Checked = CBool(myDataRow("PreguntarxFiltro"))
                        End If
                        myCtrlFiltro.DisplayBotonCerrar = True
                        myCtrlFiltro.DisplaychkPreguntar = True
                        myCtrlFiltro = Nothing
                        posY += 1
                    Next
                End If
                ' Reached after the loop, including when the detail table was Nothing or empty, so
                ' those cases give the empty array.
                myReturnedFilterCollection = myFiltros
            Catch er As Exception
                MessageBox.Show("Error in:" & er.TargetSite.Name & vbNewLine & "Description:" & er.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Return myReturnedFilterCollection
        End Function

        ''' <summary>
        ''' Produces the filter text for a saved filter. It needs a header row and at least one
        ''' detail row; otherwise it falls through and returns Nothing. If any row is marked to be
        ''' asked, a modal dialog collects those values first and Cancel returns an empty string.
        ''' With modifiedQuery set, the stored selection text is returned with placeholders
        ''' replaced; otherwise one clause per row is built by armaFiltro and joined.
        ''' </summary>
        Public Shared Function getTemplateFilterString(ByVal filter_Id As Integer) As String
            Dim myArrList As New ArrayList()
            Dim myDataRow As DataRow
            Dim filterString As String = String.Empty
            Dim templateString As String = String.Empty
            Dim myDt As DataTable
            Dim myCtrl As CTRL_SELFILTRO
            Dim myFrmTemplateFilter As frmInputTemplateFilters
            Dim myDtEnc As DataTable
            Dim ii As Integer
            Dim myCtrlSelFiltro As CTRL_SELFILTRO = Nothing
            Dim myStrFiltro As String
            Dim dataFounded() As DataRow
            Dim ctrlSize As New Size

            Try
                myDt = getFilterDetail(filter_Id)
                myDtEnc = getFilterEnc(filter_Id)

                If Not myDtEnc Is Nothing AndAlso myDtEnc.Rows.Count > 0 AndAlso Not myDt Is Nothing AndAlso myDt.Rows.Count > 0 Then
                    ' DataTable.Select keeps only rows whose flag equals 1; rows with NULL are
                    ' excluded, and the count sizes the dialog.
                    dataFounded = myDt.Select("preguntarxfiltro=1", "", DataViewRowState.CurrentRows)
                    If dataFounded.Length > 0 Then
                        'Load Template filter window for getting its data.
                        myFrmTemplateFilter = New frmInputTemplateFilters
                        ' Walks the rows in table order and adds a CTRL_SELFILTRO to pnlDetalle
                        ' for each prompted row. The row's FilterId is passed as the control's
                        ' second argument, which the lookup below matches against nomFiltro.
                        For ii = 0 To myDt.Rows.Count - 1
                            If Not IsDBNull(myDt.Rows(ii)("preguntarxfiltro")) Then
                                If myDt.Rows(ii)("preguntarxfiltro") = 1 Then
                                    myDataRow = myDt.Rows(ii)
                                    myCtrl = New CTRL_SELFILTRO(
                                        myFrmTemplateFilter.pnlDetalle,
                                        myDataRow("FilterId").ToString().Trim(),
                                        myDataRow("Campo").ToString().Trim(),
                                        myDataRow("Operador").ToString().Trim(),
                                        myDataRow("tipoCampo").ToString().Trim(),
                                        String.Empty,
                                        myDataRow("nomCampo").ToString().Trim(),
                                        myFrmTemplateFilter.StaBar
                                    )
                                    ' ctrlSize ends up holding the last added control's size,
                                    ' which is used for every row in the height calculation.
                                    myCtrl.addControl()
                                    ' Window height is the number of prompted rows times one
                                    ' control height plus 200; for example, 3 prompted rows of
                                    ' height 40 give 3*40+200 = 320.
                                    ctrlSize = myCtrl.Size
                                End If
                            End If
                        Next
                        'Set Active Windows form layout.
                        myFrmTemplateFilter.Size = New Size(myFrmTemplateFilter.Size.Width, dataFounded.Length * ctrlSize.Height + 200)
                        ' Blocks until the dialog closes; its DialogResult then picks between
                        ' using the entered values and returning an empty string.
                        myFrmTemplateFilter.ShowDialog()
                        'Verify Dialog result in order to set the challenged values in this filter.
                        If myFrmTemplateFilter.DialogResult = DialogResult.OK Then
                            'Sets members of filter.
                            If Not IsDBNull(myDtEnc.Rows(0)("modifiedQuery")) AndAlso CBool(myDtEnc.Rows(0)("modifiedQuery")) = True Then
                                ' Starts from the stored selection text and replaces each
                                ' control's nomFiltro placeholder with its entered value. VB
                                ' Replace changes every occurrence of the placeholder,
                                ' case-sensitively. The loop casts every control on pnlDetalle to
                                ' CTRL_SELFILTRO.
                                templateString = myDtEnc.Rows(0)("FilterSelection").ToString().Trim()
                                For Each myCtrlSelFiltro In myFrmTemplateFilter.pnlDetalle.Controls
                                    ' STRING and NUMERIC values are quoted with single quotes
                                    ' doubled; when the control's Compara is LIKE a % is appended,
                                    ' so typed Sm becomes 'Sm%'.
                                    Select Case myCtrlSelFiltro.tipoCampo.Trim().ToUpper()
                                        Case "STRING", "NUMERIC"
                                            templateString = Replace(templateString,
                                                                     myCtrlSelFiltro.nomFiltro,
                                                                     IIf(myCtrlSelFiltro.Compara = "LIKE",
                                                                     "'" & myCtrlSelFiltro.txtFiltro.Text.Trim().Replace("'", "''") &
                                                                     "%'", "'" &
                                                                     myCtrlSelFiltro.txtFiltro.Text.Trim().Replace("'", "''") &
                                                                     "'")
                                                                     )
                                        ' Dates are written as an eight-digit year-month-day
                                        ' literal formatted with the invariant culture, so the
                                        ' current culture does not change the inserted text.
                                        Case "DATE"
                                            templateString = Replace(templateString,
                                                                     myCtrlSelFiltro.nomFiltro,
                                                                     "'" & myCtrlSelFiltro.dtpFiltro.Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
                                                                     )

                                        ' Any other type is inserted as a quoted string with
                                        ' single quotes doubled.
                                        Case Else
                                            templateString = Replace(templateString,
                                                                     myCtrlSelFiltro.nomFiltro,
                                                                     "'" & myCtrlSelFiltro.txtFiltro.Text.Trim().Replace("'", "''") & "'"
                                                                     )
                                    End Select
                                Next
                                Return templateString
                            Else
                                ' Builds the clause chain row by row: prompted rows take their
                                ' value from the matching dialog control, and other rows use the
                                ' stored Valor. The first non-empty clause is taken as is; each
                                ' later one is preceded by ' or ' when its own Concatena is 'O'
                                ' and ' AND ' otherwise. For example, STRING NAME = Smith followed
                                ' by NUMERIC AGE > 30 with Concatena 'O' gives NAME ='Smith' or
                                ' AGE >'30'.
                                For Each myDataRow In myDt.Rows
                                    If Not IsDBNull(myDataRow("preguntarxfiltro")) AndAlso myDataRow("preguntarxfiltro") = 1 Then
                                        ' Disposes the control matched for the previous prompted
                                        ' row before searching for this row's control.
                                        If Not myCtrlSelFiltro Is Nothing Then
                                            myCtrlSelFiltro.Dispose()
                                            myCtrlSelFiltro = Nothing
                                        End If
                                        'find object
                                        For Each myCtrl In myFrmTemplateFilter.pnlDetalle.Controls
                                            ' Matching is by trimmed, upper-cased text, so
                                            ' differences in case or surrounding spaces between
                                            ' nomFiltro and FilterId are ignored.
                                            If myCtrl.nomFiltro.Trim().ToUpper() = myDataRow("FilterId").ToString().Trim().ToUpper() Then
                                                myCtrlSelFiltro = myCtrl
                                                Exit For
                                            End If
                                        Next
                                        ' A prompted row whose control is not found adds nothing
                                        ' to the chain.
                                        If Not myCtrlSelFiltro Is Nothing Then
                                            ' armaFiltro receives the row's tipoCampo, nomCampo
                                            ' and Operador with the entered value. Dates go
                                            ' through ToShortDateString, so they reach armaFiltro
                                            ' in the current culture's short format.
                                            myStrFiltro = armaFiltro(
                                                                        myDataRow("tipoCampo").ToString().Trim(),
                                                                        myDataRow("nomCampo").ToString().Trim(),
                                                                        myDataRow("Operador").ToString().Trim(),
                                                                        IIf(myCtrlSelFiltro.tipoCampo.Trim().ToUpper() = "DATE", myCtrlSelFiltro.dtpFiltro.Value.ToShortDateString(), myCtrlSelFiltro.txtFiltro.Text.Trim())
                                                                     )
                                            ' Empty clauses are skipped together with their
                                            ' Concatena, so the next non-empty clause decides the
                                            ' joining word.
                                            If myStrFiltro.Trim() <> String.Empty Then
                                                filterString = filterString & IIf(filterString.Trim() = String.Empty, myStrFiltro, IIf(myDataRow("Concatena").ToString().Trim().ToUpper() = "O", " or ", " AND ") & myStrFiltro)
                                            End If
                                        End If
                                    Else
                                        ' Non-prompted rows use their stored Valor, which for DATE
                                        ' rows is the short-date text written by insert() or
                                        ' update().
                                        myStrFiltro = armaFiltro(
                                                                     myDataRow("tipoCampo").ToString().Trim(),
                                                                     myDataRow("nomCampo").ToString().Trim(),
                                                                     myDataRow("Operador").ToString().Trim(),
                                                                     myDataRow("Valor").ToString().Trim()
                                                                )
                                        If myStrFiltro.Trim() <> String.Empty Then
                                            filterString = filterString & IIf(filterString.Trim() = String.Empty, myStrFiltro, IIf(myDataRow("Concatena").ToString().Trim().ToUpper() = "O", " or ", " AND ") & myStrFiltro)
                                        End If
                                    End If
                                Next
                                Return filterString
                            End If
                        Else
                            ' Cancelling the dialog returns an empty string instead of a partial
                            ' filter.
                            Return String.Empty
                        End If
                    Else
                        ' With no prompted rows and modifiedQuery set, the stored selection text
                        ' is returned unchanged, placeholders included.
                        If Not IsDBNull(myDtEnc.Rows(0)("modifiedQuery")) AndAlso CBool(myDtEnc.Rows(0)("modifiedQuery")) = True Then
                            Return myDtEnc.Rows(0)("FilterSelection").ToString().Trim()
                        Else
                            ' Same joining rule as the prompted path, using only stored values.
                            For Each myDataRow In myDt.Rows
                                myStrFiltro = armaFiltro(
                                                                 myDataRow("tipoCampo").ToString().Trim(),
                                                                 myDataRow("nomCampo").ToString().Trim(),
                                                                 myDataRow("Operador").ToString().Trim(),
                                                                 myDataRow("Valor").ToString().Trim()
                                                                )
                                If myStrFiltro.Trim() <> String.Empty Then
                                    filterString = filterString & IIf(filterString.Trim() = String.Empty, myStrFiltro, IIf(myDataRow("Concatena").ToString().Trim().ToUpper() = "O", " or ", " AND ") & myStrFiltro)
                                End If
                            Next
                            Return filterString
                        End If
                    End If
                End If
            Catch er As Exception
                MessageBox.Show("Error in:" & er.TargetSite.Name & vbNewLine & "Description:" & er.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        ''' <summary>
        ''' Same flow as the single-argument overload, but first fills prompted rows from arrParams
        ''' by position, so only rows left without a value reach the dialog. The filled values
        ''' change the in-memory table only and are never saved. Because the result starts as an
        ''' empty string, every path that returns nothing explicitly, including a caught exception,
        ''' yields an empty string rather than Nothing.
        ''' </summary>
        Public Shared Function getTemplateFilterString(ByVal filter_Id As Integer, arrParams As ArrayList) As String
            Dim myArrList As New ArrayList()
            Dim myDataRow As DataRow
            Dim filterString As String = String.Empty
            Dim templateString As String = String.Empty
            Dim myDt As DataTable
            Dim myCtrl As CTRL_SELFILTRO
            Dim myFrmTemplateFilter As frmInputTemplateFilters
            Dim myDtEnc As DataTable
            Dim ii As Integer
            Dim myCtrlSelFiltro As CTRL_SELFILTRO = Nothing
            Dim myStrFiltro As String
            Dim dataFounded() As DataRow
            Dim ctrlSize As New Size
            getTemplateFilterString = String.Empty

            Try
                myDt = getFilterDetail(filter_Id)
                myDtEnc = getFilterEnc(filter_Id)

                If Not myDtEnc Is Nothing AndAlso myDtEnc.Rows.Count > 0 AndAlso Not myDt Is Nothing AndAlso myDt.Rows.Count > 0 Then
                    If Not arrParams Is Nothing AndAlso arrParams.Count > 0 Then
                        'Assigning default values.
                        dataFounded = myDt.Select("preguntarxfiltro=1", "", DataViewRowState.CurrentRows)
                        If dataFounded.Length > 0 Then
                            For ii = 0 To dataFounded.Length - 1
                                If ii <= arrParams.Count - 1 AndAlso Not arrParams(ii) Is Nothing Then
                                    ' Clearing the flag removes the row from the second Select, so
                                    ' it is treated as a stored value. Writing to the row also
                                    ' marks it modified, which is how replaceParams later finds
                                    ' it.
                                    dataFounded(ii)("Valor") = arrParams(ii).ToString().Trim()
                                    dataFounded(ii)("preguntarxfiltro") = 0
                                End If
                            Next
                        End If

                    End If
                    ' Re-selected after the parameter pass so the dialog is built only for rows
                    ' still left to ask.
                    dataFounded = myDt.Select("preguntarxfiltro=1", "", DataViewRowState.CurrentRows)
                    If dataFounded.Length > 0 Then
                        'Load Template filter window for getting its data.
                        myFrmTemplateFilter = New frmInputTemplateFilters
                        For ii = 0 To myDt.Rows.Count - 1
                            If Not IsDBNull(myDt.Rows(ii)("preguntarxfiltro")) Then
                                If myDt.Rows(ii)("preguntarxfiltro") = 1 Then
                                    myDataRow = myDt.Rows(ii)
                                    myCtrl = New CTRL_SELFILTRO(
                                        myFrmTemplateFilter.pnlDetalle,
                                        myDataRow("FilterId").ToString().Trim(),
                                        myDataRow("Campo").ToString().Trim(),
                                        myDataRow("Operador").ToString().Trim(),
                                        myDataRow("tipoCampo").ToString().Trim(),
                                        String.Empty,
                                        myDataRow("nomCampo").ToString().Trim(),
                                        myFrmTemplateFilter.StaBar
                                    )
                                    myCtrl.addControl()
                                    ctrlSize = myCtrl.Size
                                End If
                            End If
                        Next
                        'Set Active Windows form layout.
                        myFrmTemplateFilter.Size = New Size(myFrmTemplateFilter.Size.Width, dataFounded.Length * ctrlSize.Height + 200)
                        myFrmTemplateFilter.ShowDialog()
                        'Verify Dialog result in order to set the challenged values in this filter.
                        If myFrmTemplateFilter.DialogResult = DialogResult.OK Then
                            'Sets members of filter.
                            If Not IsDBNull(myDtEnc.Rows(0)("modifiedQuery")) AndAlso CBool(myDtEnc.Rows(0)("modifiedQuery")) = True Then
                                ' Placeholders for parameter-filled rows are replaced first, from
                                ' the modified rows, and the dialog values are applied to the
                                ' remaining placeholders afterwards.
                                templateString = replaceParams(myDtEnc.Rows(0)("FilterSelection").ToString().Trim(), myDt)
                                For Each myCtrlSelFiltro In myFrmTemplateFilter.pnlDetalle.Controls
                                    Select Case myCtrlSelFiltro.tipoCampo.Trim().ToUpper()
                                        Case "STRING", "NUMERIC"
                                            templateString = Replace(templateString,
                                                                     myCtrlSelFiltro.nomFiltro,
                                                                     IIf(myCtrlSelFiltro.Compara = "LIKE",
                                                                     "'" & myCtrlSelFiltro.txtFiltro.Text.Trim().Replace("'", "''") &
                                                                     "%'", "'" &
                                                                     myCtrlSelFiltro.txtFiltro.Text.Trim().Replace("'", "''") &
                                                                     "'")
                                                                     )
                                        Case "DATE"
                                            templateString = Replace(templateString,
                                                                     myCtrlSelFiltro.nomFiltro,
                                                                     "'" & myCtrlSelFiltro.dtpFiltro.Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
                                                                     )

                                        Case Else
                                            templateString = Replace(templateString,
                                                                     myCtrlSelFiltro.nomFiltro,
                                                                     "'" & myCtrlSelFiltro.txtFiltro.Text.Trim().Replace("'", "''") & "'"
                                                                     )
                                    End Select
                                Next
                                Return templateString
                            Else
                                ' In this path, parameter-filled rows have their flag cleared, so
                                ' armaFiltro receives the parameter text through the stored-value
                                ' branch.
                                For Each myDataRow In myDt.Rows
                                    If Not IsDBNull(myDataRow("preguntarxfiltro")) AndAlso myDataRow("preguntarxfiltro") = 1 Then
                                        If Not myCtrlSelFiltro Is Nothing Then
                                            myCtrlSelFiltro.Dispose()
                                            myCtrlSelFiltro = Nothing
                                        End If
                                        'find object
                                        For Each myCtrl In myFrmTemplateFilter.pnlDetalle.Controls
                                            If myCtrl.nomFiltro.Trim().ToUpper() = myDataRow("FilterId").ToString().Trim().ToUpper() Then
                                                myCtrlSelFiltro = myCtrl
                                                Exit For
                                            End If
                                        Next
                                        If Not myCtrlSelFiltro Is Nothing Then
                                            myStrFiltro = armaFiltro(
                                                                        myDataRow("tipoCampo").ToString().Trim(),
                                                                        myDataRow("nomCampo").ToString().Trim(),
                                                                        myDataRow("Operador").ToString().Trim(),
                                                                        IIf(myCtrlSelFiltro.tipoCampo.Trim().ToUpper() = "DATE", myCtrlSelFiltro.dtpFiltro.Value.ToShortDateString(), myCtrlSelFiltro.txtFiltro.Text.Trim())
                                                                     )
                                            If myStrFiltro.Trim() <> String.Empty Then
                                                filterString = filterString & IIf(filterString.Trim() = String.Empty, myStrFiltro, IIf(myDataRow("Concatena").ToString().Trim().ToUpper() = "O", " or ", " AND ") & myStrFiltro)
                                            End If
                                        End If
                                    Else
                                        myStrFiltro = armaFiltro(
                                                                     myDataRow("tipoCampo").ToString().Trim(),
                                                                     myDataRow("nomCampo").ToString().Trim(),
                                                                     myDataRow("Operador").ToString().Trim(),
                                                                     myDataRow("Valor").ToString().Trim()
                                                                )
                                        If myStrFiltro.Trim() <> String.Empty Then
                                            filterString = filterString & IIf(filterString.Trim() = String.Empty, myStrFiltro, IIf(myDataRow("Concatena").ToString().Trim().ToUpper() = "O", " or ", " AND ") & myStrFiltro)
                                        End If
                                    End If
                                Next
                                Return filterString
                            End If
                        Else
                            Return String.Empty
                        End If
                    Else
                        If Not IsDBNull(myDtEnc.Rows(0)("modifiedQuery")) AndAlso CBool(myDtEnc.Rows(0)("modifiedQuery")) = True Then
                            ' Without prompts, the stored selection text still has its
                            ' parameter-filled placeholders replaced; placeholders for rows with
                            ' no parameter stay as stored.
                            Return replaceParams(myDtEnc.Rows(0)("FilterSelection").ToString().Trim(), myDt)
                        Else
                            For Each myDataRow In myDt.Rows
                                myStrFiltro = armaFiltro(
                                                                 myDataRow("tipoCampo").ToString().Trim(),
                                                                 myDataRow("nomCampo").ToString().Trim(),
                                                                 myDataRow("Operador").ToString().Trim(),
                                                                 myDataRow("Valor").ToString().Trim()
                                                                )
                                If myStrFiltro.Trim() <> String.Empty Then
                                    filterString = filterString & IIf(filterString.Trim() = String.Empty, myStrFiltro, IIf(myDataRow("Concatena").ToString().Trim().ToUpper() = "O", " or ", " AND ") & myStrFiltro)
                                End If
                            Next
                            Return filterString
                        End If
                    End If
                End If
            Catch er As Exception
                MessageBox.Show("Error in:" & er.TargetSite.Name & vbNewLine & "Description:" & er.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

        'Puts each value passed as a parameter in its placeholder of an edited query, as the window does with the typed values.
        Private Shared Function replaceParams(ByVal templateString As String, ByVal myDt As DataTable) As String
            ' Only rows whose RowState is Modified are used, such as those the arrParams loop
            ' wrote to, so untouched rows leave their placeholders as they are. The row's FilterId
            ' text is the placeholder, and every occurrence is replaced.
            For Each myDataRow As DataRow In myDt.Select(String.Empty, String.Empty, DataViewRowState.ModifiedCurrent)
                Select Case myDataRow("tipoCampo").ToString().Trim().ToUpper()
                    Case "STRING", "NUMERIC"
                        ' A LIKE operator appends % inside the quotes, as the dialog path does;
                        ' for example, Valor Sm with LIKE becomes 'Sm%'.
                        templateString = Replace(templateString, myDataRow("FilterId").ToString().Trim(),
                                                 "'" & myDataRow("Valor").ToString().Trim().Replace("'", "''") & IIf(myDataRow("Operador").ToString().Trim() = "LIKE", "%'", "'"))
                    Case "DATE"
                        ' CDate parses Valor under the current culture and throws if it is not a
                        ' date; there is no handler here, so the caller's Catch shows the error
                        ' and its empty-string result is returned.
                        templateString = Replace(templateString, myDataRow("FilterId").ToString().Trim(),
                                                 "'" & CDate(myDataRow("Valor")).ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'")
                    Case Else
                        templateString = Replace(templateString, myDataRow("FilterId").ToString().Trim(), "'" & myDataRow("Valor").ToString().Trim().Replace("'", "''") & "'")
                End Select
            Next
            Return templateString
        End Function

        ''' <summary>
        ''' Turns one condition into SQL text of the form nomCampo operator 'value'. The first
        ''' parameter receives the row's tipoCampo. If any of the four arguments is blank, or a DATE
        ''' value fails IsDate, the result is an empty string, which callers skip.
        ''' </summary>
        Private Shared Function armaFiltro(ByVal campo As String, ByVal nomCampo As String, ByVal operador As String, ByVal valor As String) As String
            Dim cadena As String = String.Empty
            Dim retVal As String = String.Empty
            Try
                If campo.Trim() <> String.Empty AndAlso nomCampo.Trim() <> String.Empty AndAlso operador.Trim() <> String.Empty AndAlso valor.Trim() <> String.Empty Then
                    Select Case campo.ToString().Trim().ToUpper()
                        Case "STRING", "NUMERIC"
                            ' STRING and NUMERIC put the quote directly after the operator: NAME,
                            ' = and Smith give NAME ='Smith'. LIKE adds a % before the closing
                            ' quote, so NAME, LIKE and Sm give NAME LIKE 'Sm%'. NUMERIC values are
                            ' quoted as well.
                            cadena = cadena & nomCampo.ToString().Trim() & " " & IIf(
                                                                   operador.ToString().Trim() = "LIKE",
                                                                    "LIKE '",
                                                                    operador.ToString().Trim() & "'"
                                                                  ) & valor.ToString().Trim().Replace("'", "''") & IIf(
                                                                   operador.ToString().Trim() = "LIKE",
                                                                    "%'",
                                                                    "'"
                                                                  )
                        Case "DATE"
                            ' Exit Select leaves cadena empty, so a date the current culture
                            ' cannot parse drops the whole condition rather than producing invalid
                            ' SQL.
                            If Not IsDate(valor.Trim()) Then
                                Exit Select
                            End If
                            ' The date text is inserted exactly as stored, in the culture format
                            ' ToShortDateString produced, with a space before the opening quote.
                            cadena = cadena & nomCampo.ToString().Trim() & " " & operador.ToString().Trim() & " '" & valor.ToString().Trim() & "'"
                        Case Else
                            ' Other types get a space between operator and quote with single
                            ' quotes doubled; for example, FLAG, = and 1 give FLAG = '1'.
                            cadena = cadena & nomCampo.ToString().Trim() & " " & operador.ToString().Trim() & " '" & valor.ToString().Trim().Replace("'", "''") & "'"
                    End Select
                End If
                ' retVal starts as an empty string, so an exception caught here also makes the
                ' function return an empty string.
                retVal = cadena
            Catch er As Exception
                MessageBox.Show("Error in:" & er.TargetSite.Name & vbNewLine & "Description:" & er.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Return retVal
        End Function
    End Class
End Namespace
