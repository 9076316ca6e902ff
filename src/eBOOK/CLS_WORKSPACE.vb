' Keeps one numbered block together with its report and its saved session record, and rebuilds a
' per-user copy of the block's header table from the report's SQL. The constructor runs INIT,
' which loads the block and report and picks the table to read: the base header table, or the
' session-and-user suffixed copy if that table exists. refresh and ModifyTables each show a filter
' dialog, join the chosen filter texts into a summary, hand the query to
' ModFunciones.reconstructEnc, and on success store the query and summary in the session record.
' ModifyTables can first swap chain table names into the query through reconstructSql, which needs
' the private reconstructEnc to fill the three cCampo fields and FindTableName to build names.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.[GLOBAL]
Namespace eBook
Public Class CLS_WORKSPACE
    ''' <summary>
    ''' The key is stored before INIT because INIT reads it. A key of zero or less leaves Book,
    ''' objReport and objSessWS as Nothing and TableName empty.
    ''' </summary>
    Sub New(cve_bloq As Integer)
        Me.mCVE_BLOQ = cve_bloq
        INIT()
    End Sub

    Private mCVE_BLOQ As Integer
    ''' <summary>
    ''' Starts as the block's header table and is switched to the session-suffixed name when that
    ''' table exists or after a successful rebuild. The public setter lets callers point
    ''' getTableStruct at any table.
    ''' </summary>
    Private mTABLENAME As String = String.Empty
    Public Property TableName As String
        Get
            Return mTABLENAME
        End Get
        Set(ByVal value As String)
            mTABLENAME = value
        End Set
    End Property

    Private mBook As CLS_BLOQUE
    Public ReadOnly Property Book As CLS_BLOQUE
        Get
            Return mBook
        End Get
    End Property


    Private mReport As CLS_Reportes
    Public ReadOnly Property objReport As CLS_Reportes
        Get
            Return mReport
        End Get
    End Property


    ''' <summary>
    ''' Stays Nothing until INIT finds a record for an existing session table, or until a successful
    ''' rebuild creates one.
    ''' </summary>
    Private msessWS As CLS_SESS_WS
    Public ReadOnly Property objSessWS As CLS_SESS_WS
        Get
            Return msessWS
        End Get
    End Property

    ''' <summary>
    ''' Filled only by the private reconstructEnc with the TAB_ENC of the chain blocks whose part id
    ''' matches. reconstructSql then uses them as the text to replace. They keep their last value
    ''' across calls on the same instance.
    ''' </summary>
    Private cCampoMRP As String = String.Empty
    Private cCampoBOC As String = String.Empty
    Private cCampoTQJ As String = String.Empty


    ''' <summary>
    ''' Builds the session table name as TAB_ENC &amp; SESSION &amp; user initials. For example,
    ''' "ENC01" with "S" and "AB" gives "ENC01SAB". The session record is looked up only when that
    ''' table exists and a report was found. An error shows a message and leaves the fields set so
    ''' far as they are.
    ''' </summary>
    Private Sub INIT()
        Try
            If mCVE_BLOQ > 0 Then
                mBook = New CLS_BLOQUE(mCVE_BLOQ)
                mTABLENAME = mBook.TAB_ENC
                mReport = CLS_Reportes.findByWS(mCVE_BLOQ)
                If chkifTableExists(mBook.TAB_ENC & [GLOBAL].SESSION & gUsuario.Iniciales) Then
                    mTABLENAME = mBook.TAB_ENC & [GLOBAL].SESSION & gUsuario.Iniciales
                    If mReport IsNot Nothing Then
                        msessWS = CLS_SESS_WS.Find(mReport.Id)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("There is an error in: " & ex.TargetSite.Name & " Message:" & ex.Message, "Problems", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads at most one row so the DataTable carries the column layout. It returns Nothing when
    ''' TableName is empty, when the table does not exist, or when the query fails. NOLOCK keeps the
    ''' read from waiting on locks held by a rebuild.
    ''' </summary>
    Public Function getTableStruct() As DataTable
        Dim dtTable As DataTable = Nothing
        Try
            If Not TableName = String.Empty Then
                If chkifTableExists(TableName) Then dtTable = DataAccess.SqlHelper.ExecuteDatatable("SELECT TOP 1 * FROM " & TableName & " WITH (NOLOCK)", CONFIG.CONN_STRING_BOOK)
            End If
        Catch ex As Exception
            MessageBox.Show("There is an error in: " & ex.TargetSite.Name & " Message:" & ex.Message, "Problems", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return dtTable
    End Function

    ''' <summary>
    ''' Returns True when the user cancels the filter dialog, and in that case nothing is rebuilt.
    ''' It returns False when the rebuild yields nothing or an error is caught. When the report has
    ''' no variables, the stored query is used unchanged.
    ''' </summary>
    Public Function refresh() As Boolean
        Dim _query As String
        Dim sTagSelections As String = String.Empty
        Try
            _query = mReport.SentenciaSql
            Dim frm As frmFiltros
            Dim dtvar As DataTable = mReport.dtVariables()
            If dtvar IsNot Nothing AndAlso dtvar.Rows.Count > 0 Then
                frm = New frmFiltros(dtvar)
                Using frm
                frm.ShowDialog()
                If frm.SeleccionOK Then
                    Dim ctrl As CTRL_SELFILTRO
                    ' The loop variable is typed, so each control in the panel is cast to
                    ' CTRL_SELFILTRO. Any other control type throws, and the Catch below reports
                    ' it and returns False.
                    For Each ctrl In frm.pnlAreaTrabajo.Controls
                        If ctrl.tipoCampo = "Date" OrElse ctrl.tipoCampo = "DateTime" Then
                            ' Placeholders are matched as the trimmed, upper-cased filter name.
                            ' Replace compares case-sensitively by default, so the stored query
                            ' must spell them in upper case. The date text is written as
                            ' yyyyMMdd, whatever the machine's date format.
                            _query = Replace(_query, ctrl.nomFiltro.Trim.ToUpper, "'" & ctrl.dtpFiltro.Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'")
                            ' The summary joins filters with " AND ", for example "Cliente = 100
                            ' AND Fecha >= <short date>". The displayed date uses the machine's
                            ' short date format, unlike the query text.
                            sTagSelections &= IIf(sTagSelections = String.Empty,
                                                  ctrl.TextBox1.Text.Trim & " " & ctrl.ComboBox1.Text.Trim & " " & ctrl.dtpFiltro.Value.ToShortDateString,
                                                  " AND " & ctrl.TextBox1.Text.Trim & " " & ctrl.ComboBox1.Text.Trim & " " & ctrl.dtpFiltro.Value.ToShortDateString)
                        ElseIf ctrl.tipoCampo = "char" OrElse ctrl.tipoCampo = "Control de Findeka" Then
                            ' Text is always quoted and inner quotes are doubled, so a'b becomes
                            ' 'a''b'.
                            _query = Replace(_query, ctrl.nomFiltro.Trim.ToUpper, "'" & ctrl.txtFiltro.Text.Trim.Replace("'", "''") & "'")
                            sTagSelections &= IIf(sTagSelections = String.Empty,
                                                  ctrl.TextBox1.Text.Trim & " " & ctrl.ComboBox1.Text.Trim & " " & ctrl.txtFiltro.Text.Trim,
                                                  " AND " & ctrl.TextBox1.Text.Trim & " " & ctrl.ComboBox1.Text.Trim & " " & ctrl.txtFiltro.Text.Trim)
                        Else
                            Dim sValor As String = ctrl.txtFiltro.Text.Trim
                            ' A numeric value goes in unquoted, so 42 stays 42, while ABC becomes
                            ' 'ABC'. IsNumeric follows the current culture, so forms such as
                            ' "1,000" are also passed through raw.
                            _query = Replace(_query, ctrl.nomFiltro.Trim.ToUpper, If(IsNumeric(sValor), sValor, "'" & sValor.Replace("'", "''") & "'"))
                            sTagSelections &= IIf(sTagSelections = String.Empty,
                                                  ctrl.TextBox1.Text.Trim & " " & ctrl.ComboBox1.Text.Trim & " " & ctrl.txtFiltro.Text.Trim,
                                                  " AND " & ctrl.TextBox1.Text.Trim & " " & ctrl.ComboBox1.Text.Trim & " " & ctrl.txtFiltro.Text.Trim)
                        End If
                    Next

                    ' Removes only this exact text and spacing from the query.
                    _query = Replace(_query, "WHERE ()", "")
                Else
                    Return True
                End If
                End Using
            End If

            ' The session table is rebuilt first. The base header table is rebuilt only when that
            ' succeeds, and the second call's result is ignored. TableName then points at the
            ' session copy.
            If ModFunciones.reconstructEnc(_query, Me.mBook.TAB_ENC & [GLOBAL].SESSION & gUsuario.Iniciales, Me.mBook) Then
                ModFunciones.reconstructEnc(_query, Me.mBook.TAB_ENC, Me.mBook)
                mTABLENAME = mBook.TAB_ENC & [GLOBAL].SESSION & gUsuario.Iniciales
                ' An existing record, loaded in INIT or created by an earlier run, is overwritten
                ' field by field instead of being replaced.
                If msessWS Is Nothing Then
                    msessWS = New CLS_SESS_WS()
                End If
                With msessWS
                    .WSReport_Id = mReport.Id
                    .Chain = mReport.Cadena
                    .FilterSelection = sTagSelections
                    .SqlStatement = _query
                    ' Save must return a positive value. Otherwise control falls off the end of
                    ' the function, which returns the Boolean default, False.
                    If .Save > 0 Then
                        Return True
                    End If
                End With
            Else
                MessageBox.Show("La tabla de esta sesión está vacia, la tabla ha sido eliminada por un usuario anterior, por lo tanto su información no está visible." & vbCrLf _
                                & "_______________________________________________________________________________________________________________________________________" & vbCrLf _
                                & "The table of this session is empty, the table has been deleted by a previous user, therefore its information is not visible.", "Advertencia - Warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("There is an error in: " & ex.TargetSite.Name & " Message:" & ex.Message, "Problems", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Passing Nothing means no session is preset. Both args stay empty, so reconstructSql leaves
    ''' the query unchanged.
    ''' </summary>
    Public Function ModifyTables(ByVal CtrlBookInfo As CTRL_REPORTBOOKSINFO) As Boolean
        Return ModifyTables(CtrlBookInfo, Nothing)
    End Function

    ''' <summary>
    ''' Here the dialog builds REPORTQUERY itself, and this method only collects the summary,
    ''' applies the chain substitution and saves. Unlike refresh, only the session table is rebuilt,
    ''' and the selected prompts are also stored. It returns True only after a successful Save.
    ''' Cancel, a failed save, a missing report or a caught error all end as False.
    ''' </summary>
    Public Function ModifyTables(ByVal CtrlBookInfo As CTRL_REPORTBOOKSINFO, ByVal SessionId As String, Optional arg1 As String = "", Optional arg2 As String = "") As Boolean
        Dim sTagSelections As String = String.Empty
        Try
            If Not mReport Is Nothing Then
                Using _frm As New frmInputReportQuestions(mReport, mReport.dtVariables())
                _frm.CTRL_PNLBOOKINFO = CtrlBookInfo 'Aqui le estoy pasando el control que ya está configurado con los libros seleccionados.
                ' The id is forwarded only when it is positive integer text. "12" is forwarded,
                ' while "0", "abc" and blanks are not.
                If SessionId IsNot Nothing AndAlso SessionId.Trim <> String.Empty AndAlso IsNumeric(SessionId) AndAlso CInt(SessionId) > 0 Then
                    _frm.SessionId = SessionId
                End If
                _frm.arg1 = arg1
                _frm.arg2 = arg2
                _frm.ShowDialog()
                If _frm.SELECCIONOK Then
                    ' When no filter control is returned, the summary stays empty and the rest of
                    ' the flow runs as usual.
                    If _frm.CTRL_FILTERS IsNot Nothing Then
                        Dim ctrl As CTRL_SELFILTRO
                        For Each ctrl In _frm.CTRL_FILTERS.pnlAreaTrabajo.Controls
                            If ctrl.tipoCampo = "Date" OrElse ctrl.tipoCampo = "DateTime" Then
                                sTagSelections &= IIf(sTagSelections = String.Empty,
                                                  ctrl.TextBox1.Text.Trim & " " & ctrl.ComboBox1.Text.Trim & " " & ctrl.dtpFiltro.Value.ToShortDateString,
                                                  " AND " & ctrl.TextBox1.Text.Trim & " " & ctrl.ComboBox1.Text.Trim & " " & ctrl.dtpFiltro.Value.ToShortDateString)
                            ElseIf ctrl.tipoCampo = "char" OrElse ctrl.tipoCampo = "Control de Findeka" Then
                                sTagSelections &= IIf(sTagSelections = String.Empty,
                                                  ctrl.TextBox1.Text.Trim & " " & ctrl.ComboBox1.Text.Trim & " " & ctrl.txtFiltro.Text.Trim,
                                                  " AND " & ctrl.TextBox1.Text.Trim & " " & ctrl.ComboBox1.Text.Trim & " " & ctrl.txtFiltro.Text.Trim)
                            Else
                                sTagSelections &= IIf(sTagSelections = String.Empty,
                                                  ctrl.TextBox1.Text.Trim & " " & ctrl.ComboBox1.Text.Trim & " " & ctrl.txtFiltro.Text.Trim,
                                                  " AND " & ctrl.TextBox1.Text.Trim & " " & ctrl.ComboBox1.Text.Trim & " " & ctrl.txtFiltro.Text.Trim)
                            End If
                        Next
                    End If
                    ' Chain table names are substituted only when both arg1 and arg2 are
                    ' non-empty. Otherwise the query comes back as it went in.
                    _frm.REPORTQUERY = reconstructSql(_frm.REPORTQUERY, mReport.Cadena, arg1, arg2)


                    ' Success from this call is what switches TableName and allows the session
                    ' record to be saved.
                    If ModFunciones.reconstructEnc(_frm.REPORTQUERY, Me.mBook.TAB_ENC & [GLOBAL].SESSION & gUsuario.Iniciales, Me.mBook) Then
                        mTABLENAME = mBook.TAB_ENC & [GLOBAL].SESSION & gUsuario.Iniciales
                        If msessWS Is Nothing Then
                            msessWS = New CLS_SESS_WS
                        End If
                        With msessWS
                            .WSReport_Id = mReport.Id
                            .Chain = mReport.Cadena
                            .FilterSelection = sTagSelections
                            .ActualPrompts = _frm.CTRL_PNLBOOKPROMPTS.PROMPTSSELECTED
                            .SqlStatement = _frm.REPORTQUERY.Trim()
                            If .Save > 0 Then
                                Return True
                            Else
                                MessageBox.Show("error al actualizar las sentencias", "problema", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        End With
                    Else
                        MessageBox.Show("la creación del nuevo libro no arrojo información, ya que una de las trasformaciones activadas no genero información", "problema", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If
                End If
                End Using
            Else
                MessageBox.Show("No existe el reporte asociado a este libro", "Problema", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("There is an error in: " & ex.TargetSite.Name & " Message:" & ex.Message, "Problems", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Works in this order. First the private reconstructEnc reads the chain and fills cCampoMRP,
    ''' cCampoBOC and cCampoTQJ. Then, for each of the three parts, FindTableName builds a block
    ''' name, the block is loaded by name, and its placeholder is replaced by that block's TAB_ENC.
    ''' Each Replace works on the output of the previous one. A missing name returns Nothing, while
    ''' a caught error returns the text as substituted so far. arg2 must be integer text, because
    ''' CInt otherwise throws.
    ''' </summary>
    Private Function reconstructSql(ByVal _sqlstatement As String, ByVal cadenacmp As String, ByVal arg1 As String, ByVal arg2 As String) As String
        Dim retdt As Boolean
        Dim _CVE_BLOQ As Integer
        Dim NameTable As String
        Dim _sqlstatement01 As String = String.Empty
        Dim BOOK_RP, BOOK_RP01 As String
        Dim returnsql As String = Nothing
        _sqlstatement01 = String.Empty
        _sqlstatement01 = _sqlstatement
        If Not String.IsNullOrEmpty(arg1) AndAlso Not String.IsNullOrEmpty(arg2) Then
            Dim chptr As New CLS_BLOQUE()
            _CVE_BLOQ = 0
            Try
                retdt = reconstructEnc(cadenacmp)
                ' The name is built from the part code cMRP, but the text replaced afterwards is
                ' cCampoMRP, the header table found for that part.
                NameTable = FindTableName(cMRP, arg1, CInt(arg2))
                If String.IsNullOrEmpty(NameTable) Then
                    MessageBox.Show("No existe tabla para machote en la cadena", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return Nothing
                Else

                    _CVE_BLOQ = chptr.GetBloquebyNombre(NameTable)
                    chptr = New CLS_BLOQUE(_CVE_BLOQ)
                    If chptr Is Nothing Then
                        MessageBox.Show("No existe tabla " & NameTable & " en el bloque", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return Nothing
                    End If
                    ' The placeholder is upper-cased and Replace compares case-sensitively by
                    ' default, so it only matches upper-case text in the query.
                    _sqlstatement01 = Replace(_sqlstatement01, cCampoMRP.ToString.ToUpper, chptr.TAB_ENC)
                    BOOK_RP = FindTableName(cBOC, arg1, CInt(arg2))
                    If String.IsNullOrEmpty(BOOK_RP) Then
                        MessageBox.Show("No existe tabla para encabezado en la cadena", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return Nothing
                    Else
                        _CVE_BLOQ = chptr.GetBloquebyNombre(BOOK_RP)
                        chptr = New CLS_BLOQUE(_CVE_BLOQ)
                        If chptr Is Nothing Then
                            MessageBox.Show("No existe tabla " & BOOK_RP & " en el bloque", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return Nothing
                        End If
                    End If
                    ' The block loaded for BOOK_RP supplies the replacement here, and its
                    ' GetBloquebyNombre is used for the next lookup.
                    _sqlstatement01 = Replace(_sqlstatement01, cCampoBOC.ToString.ToUpper, chptr.TAB_ENC)
                    BOOK_RP01 = FindTableName(cTQJ, arg1, CInt(arg2))
                    If String.IsNullOrEmpty(BOOK_RP01) Then
                        MessageBox.Show("No existe tabla para conteo organizado en la cadena", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return Nothing
                    Else
                        _CVE_BLOQ = chptr.GetBloquebyNombre(BOOK_RP01)
                        chptr = New CLS_BLOQUE(_CVE_BLOQ)
                        If chptr Is Nothing Then
                            MessageBox.Show("No existe tabla " & BOOK_RP01 & " en el bloque", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return Nothing
                        End If
                    End If
                    _sqlstatement01 = Replace(_sqlstatement01, cCampoTQJ.ToString.ToUpper, chptr.TAB_ENC)
                End If
            Catch ex As Exception
                MessageBox.Show("There is an error in: " & ex.TargetSite.Name & " Message:" & ex.Message, "Problems", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        returnsql = _sqlstatement01
        Return returnsql
    End Function

    ''' <summary>
    ''' Reads CVE_GEN from the first row of the cCVT block's header table and uses it as a prefix.
    ''' The result is prefix &amp; CampoReemplazar &amp; "_" &amp; CVE_ESP &amp; NUM_JTA. For
    ''' example, "GEN", "X", "A1" and 3 give "GENX_A13". It returns an empty string when no row is
    ''' found or the read fails, and callers treat that as a missing table.
    ''' </summary>
    Private Function FindTableName(ByVal CampoReemplazar As String, ByVal CVE_ESP As String, ByVal NUM_JTA As Integer) As String
        Dim retvalue As String = String.Empty
        Dim _NameCtls As String = String.Empty
        Dim Dt As DataTable
        Try
            Dim cve_bloq As Integer = mBook.GetBloquebyNombre(cCVT)
            Dim chptrCVT As New CLS_BLOQUE(cve_bloq)
            Dt = Nothing
            Dt = DataAccess.SqlHelper.ExecuteDatatable("SELECT TOP 1 CVE_GEN FROM " & chptrCVT.TAB_ENC & " WITH (NOLOCK) ",
                                                        CONFIG.CONN_STRING_BOOK)
            If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
                _NameCtls = Dt.Rows(0).Item(0).ToString.Trim()
            End If

        Catch ex As Exception
            MessageBox.Show("Error al obtener todos los controles " & ex.Message)
        End Try
        ' If the prefix is empty, no name is built and the empty result tells reconstructSql to
        ' stop.
        If _NameCtls.ToString.Trim <> String.Empty Then
            Try
                retvalue = String.Empty
                retvalue = _NameCtls & CampoReemplazar & "" & "_" & CVE_ESP & NUM_JTA.ToString.Trim
                retvalue = retvalue
            Catch ex As Exception
                MessageBox.Show("Error al obtener todos los controles " & ex.Message)
            End Try
        End If
        Return retvalue
    End Function


    ''' <summary>
    ''' Writes the chain text to ReportesXML\TEMPORAL_REP.XML under the current directory, loads it
    ''' into a DataSet and deletes the file again. The fixed name is why any earlier copy is deleted
    ''' first. It returns True when the file round trip completes. When an error is caught, control
    ''' reaches the end without a Return, which gives False.
    ''' </summary>
    Private Function reconstructEnc(ByVal rpt_sql As String) As Boolean
        Try
            Dim mds As DataSet
            Dim dirname As String
            Dim filename As String
            Dim BookName As String
            Dim _BOOK As CLS_BLOQUE

            dirname = IO.Path.Combine(Environment.CurrentDirectory, "ReportesXML")

            If Not IO.Directory.Exists(dirname) Then IO.Directory.CreateDirectory(dirname)
            filename = IO.Path.Combine(dirname, String.Format("TEMPORAL_REP.XML"))

            If IO.File.Exists(filename) Then IO.File.Delete(filename)
            Call BusinessLayer.CLS_Xml.WriteXMLString(filename, rpt_sql)
            mds = New DataSet
            mds.ReadXml(filename)
            If mds IsNot Nothing Then
                If mds.Tables("ReportQuestions") IsNot Nothing AndAlso mds.Tables("ReportQuestions").Rows.Count > 0 Then
                    BookName = mds.Tables("ReportQuestions").Rows(0)("REPTITLE").ToString().Trim
                End If
                If mds.Tables("WSBLOQBOOK") IsNot Nothing AndAlso mds.Tables("WSBLOQBOOK").Rows.Count > 0 Then
                    ' Each WSBLOQBOOK row names a block. A one-character part id is taken from the
                    ' block description: the 4th character of a 13-character name, or the 3rd of a
                    ' 12-character one. For example, "ABCDEFGHIJKL" gives "C". Any other length
                    ' gives an empty id, and that block matches no part.
                    For Each dr As DataRow In mds.Tables("WSBLOQBOOK").Rows
                        Dim CVE_BLOQ As String = dr("CVE_BLOQ").ToString.Trim
                        _BOOK = New CLS_BLOQUE(CInt(CVE_BLOQ))
                        Dim NombreBloq As String = _BOOK.DES_BLOQ
                        Dim parteid As String = String.Empty
                        If NombreBloq.ToString.Trim.Length = 13 Then
                            parteid = Mid(NombreBloq, 4, 1)
                        End If
                        If NombreBloq.ToString.Trim.Length = 12 Then
                            parteid = Mid(NombreBloq, 3, 1)
                        End If
                        ' Only the three known part codes are kept. When several rows share a
                        ' code, the last one wins.
                        If parteid = cMRP Then
                            cCampoMRP = _BOOK.TAB_ENC

                        ElseIf parteid = cBOC Then
                            cCampoBOC = _BOOK.TAB_ENC

                        ElseIf parteid = cTQJ Then
                            cCampoTQJ = _BOOK.TAB_ENC
                        End If
                    Next
                End If
            End If
            IO.File.Delete(filename)
            Return True
        Catch ex As Exception
            MessageBox.Show("Error al reconstruir cadena " & ex.Message)
        End Try
    End Function

End Class
End Namespace
