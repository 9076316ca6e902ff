Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess

Namespace eBook
Public Class CLS_PLANTILLA
    ''' <summary>
    ''' Filled from the current login when the object is built; on the loading constructor,
    ''' LoadTemplateConf then replaces it with the value stored for the template, even when that
    ''' value is empty.
    ''' </summary>
    Private _ultPasw As String = [GLOBAL].gUsuario.Login
    ''' <summary>
    ''' Leaves every field at its declared default, so _cveDoc stays 0 and a later Save inserts a
    ''' new template instead of updating one.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Sets the key before loading, because LoadTemplateConf queries by _cveDoc; if no row is found
    ''' a warning is shown and all other fields keep their defaults, so the object can still be used
    ''' and saved.
    ''' </summary>
    Public Sub New(ByVal CVE_DOC As Integer)
        _cveDoc = CVE_DOC
        LoadTemplateConf()
    End Sub
    Public Property CVE_DOC() As Integer
        Get
            Return _cveDoc
        End Get
        Set(ByVal value As Integer)
            _cveDoc = value
        End Set
    End Property
    ''' <summary>
    ''' Loaded only when the stored value is not null; insert writes it, Update does not.
    ''' </summary>
    Public Property TIPO_DOC() As Integer
        Get
            Return _tipoDoc
        End Get
        Set(ByVal value As Integer)
            _tipoDoc = value
        End Set
    End Property
    Public Property DESC_DOC() As String
        Get
            Return _descDoc
        End Get
        Set(ByVal value As String)
            _descDoc = value
        End Set
    End Property
    ''' <summary>
    ''' Written by insert only; Update leaves the stored value unchanged.
    ''' </summary>
    Public Property ULT_PASW() As String
        Get
            Return _ultPasw
        End Get
        Set(ByVal value As String)
            _ultPasw = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 256 when the template is new or the stored value is null; both insert and Update
    ''' write it.
    ''' </summary>
    Public Property ALTO_PNLENC() As Integer
        Get
            Return _altoPnlEnc
        End Get
        Set(ByVal value As Integer)
            _altoPnlEnc = value
        End Set
    End Property
    Public Property PLANTILLAPADRE() As Integer
        Get
            Return _plantillaPadre
        End Get
        Set(ByVal value As Integer)
            _plantillaPadre = value
        End Set
    End Property
    Public Property CVE_BLOQ() As Integer
        Get
            Return _cveBloq
        End Get
        Set(ByVal value As Integer)
            _cveBloq = value
        End Set
    End Property
    ''' <summary>
    ''' Loaded by converting a trimmed string to a Char, which keeps only its first character.
    ''' </summary>
    Public Property ESTATUS() As Char
        Get
            Return _estatus
        End Get
        Set(ByVal value As Char)
            _estatus = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at 0 and is never read from the database by LoadTemplateConf; only insert writes it.
    ''' </summary>
    Private _commonTemplate As Integer = 0
    Public Property CommonTemplate() As Integer
        Get
            Return _commonTemplate
        End Get
        Set(ByVal value As Integer)
            _commonTemplate = value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing until the property getter runs or a caller assigns an array, and Save only
    ''' writes pages when this field is set, so pages that were never touched are neither loaded nor
    ''' saved.
    ''' </summary>
    Private _templatePages() As CLS_TEMPLATEENCPAGES
    Public Property TEMPLATEPAGESCOLLECTION() As CLS_TEMPLATEENCPAGES()
        Get
            ' Loads lazily, keyed by _cveDoc at the moment of first access, and caches the result;
            ' changing CVE_DOC afterwards does not reload it, so read this only once the key is
            ' final.
            If _templatePages Is Nothing Then
                _templatePages = CLS_TEMPLATEENCPAGES.getPageCollection(_cveDoc)
            End If
            Return _templatePages
        End Get
        Set(ByVal value As CLS_TEMPLATEENCPAGES())
            _templatePages = value
        End Set
    End Property

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal, for example
    ''' it's becomes it''s; Nothing becomes an empty string rather than raising an error.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return String.Empty
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Reads only the first returned row; nullable numeric columns are guarded with IsDBNull so
    ''' nulls keep the field defaults, while the string columns use ToString, which turns a null
    ''' into an empty string.
    ''' </summary>
    Private Sub LoadTemplateConf()
        Try
            Dim dtConf As DataTable = getTemplateConf(_cveDoc)
            ' Handles both a failed query (Nothing) and a key with no row the same way, by warning
            ' and keeping defaults.
            If Not dtConf Is Nothing AndAlso dtConf.Rows.Count > 0 Then
                If Not IsDBNull(dtConf.Rows(0)(n.bv(-423644183))) Then
                    _tipoDoc = dtConf.Rows(0)(n.bv(-423644183))
                End If
                _descDoc = dtConf.Rows(0)(n.bv(-423644186)).ToString.Trim
                _ultPasw = dtConf.Rows(0)(n.bv(-423676322)).ToString.Trim
                If Not IsDBNull(dtConf.Rows(0)(n.bv(-423644169))) Then
                    _altoPnlEnc = dtConf.Rows(0)(n.bv(-423644169))
                End If
                If Not IsDBNull(dtConf.Rows(0)(n.bv(-423644647))) Then
                    _plantillaPadre = dtConf.Rows(0)(n.bv(-423644647))
                End If
                If Not IsDBNull(dtConf.Rows(0)(n.bv(-423677044))) Then
                    _cveBloq = dtConf.Rows(0)(n.bv(-423677044))
                End If
                _estatus = dtConf.Rows(0)(n.bv(-423676352)).ToString.Trim
            Else
                MessageBox.Show(n.bv(-423644628), n.bv(-423681810), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            ' Errors are shown, not rethrown, so the object may be left partly loaded with the
            ' fields assigned before the failure.
            MessageBox.Show(n.bv(-423644580) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    ''' <summary>
    ''' Chooses insert or Update by whether the key is still 0, then writes the cached pages under
    ''' the resulting key; on any exception it shows a message and returns 0.
    ''' </summary>
    Public Function Save() As Integer
        Try
            Dim result As Integer
            If _cveDoc = 0 Then
                'Insertar
                result = insert()
                ' The new key must be stored before the page loop below, because each page is
                ' stamped with _cveDoc; a failed insert returns 0, which leaves _cveDoc at 0 so
                ' the object stays in insert mode.
                _cveDoc = result
            Else
                'Update
                result = Update()
            End If

            'Save page label
            If result >= 0 AndAlso _cveDoc > 0 AndAlso Not _templatePages Is Nothing AndAlso _templatePages.Length > 0 Then
                ' Skipped when the save returned a negative value, when the key is still 0 after a
                ' failed insert, or when no pages were ever loaded or assigned.
                Dim page As CLS_TEMPLATEENCPAGES
                For Each page In _templatePages
                    If Not page Is Nothing Then
                        ' Re-stamps every page with the template key so pages created before the
                        ' first insert end up linked to the new record.
                        page.TEMPLATEID = _cveDoc
                        page.save()
                    End If
                Next
            End If

            Return result
        Catch ex As Exception
            MessageBox.Show(n.bv(-423644541) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Returns the new key only when the first row's key column is numeric and greater than 0;
    ''' every other outcome, including a missing connection string, an empty description or an
    ''' exception, falls through and returns 0.
    ''' </summary>
    Public Function insert() As Integer
        Try

            ' Checks for a configuration and a non-blank connection string before touching the
            ' database, and shows an information message when either is missing.
            If Not [GLOBAL].CONFIG Is Nothing AndAlso Not [GLOBAL].CONFIG.CONN_STRING_BOOK.Trim = String.Empty Then
                If _descDoc.Trim <> String.Empty Then
                    ' Mid is 1-based, so only the first 20 characters of the description are
                    ' stored, for example a 25-character description loses its last 5; text values
                    ' go through SqlText while the numeric fields and the status character are
                    ' concatenated directly.
                    Dim dtNew As DataTable = SqlHelper.ExecuteDatatable(n.bv(-423644495) & _tipoDoc & n.bv(-423674362) & SqlText(Mid(_descDoc, 1, 20)) & n.bv(-423674351) & SqlText(_ultPasw) & n.bv(-423667089) & _altoPnlEnc & n.bv(-423674354) & _plantillaPadre & n.bv(-423674354) & _cveBloq & n.bv(-423673899) & _estatus & n.bv(-423667089) & _commonTemplate & n.bv(-423644876), [GLOBAL].CONFIG.CONN_STRING_BOOK)
                    If Not dtNew Is Nothing AndAlso dtNew.Rows.Count > 0 Then
                        If Not IsDBNull(dtNew.Rows(0)(n.bv(-423644817))) AndAlso IsNumeric(dtNew.Rows(0)(n.bv(-423644817))) Then
                            ' A key of 0 or less is treated as a failed insert, so the function
                            ' falls through to its default return of 0.
                            If CInt(dtNew.Rows(0)(n.bv(-423644817))) > 0 Then
                                Return CInt(dtNew.Rows(0)(n.bv(-423644817)))
                            End If
                        End If
                    End If
                Else
                    MessageBox.Show(n.bv(-423644804), n.bv(-423681810), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show(n.bv(-423644778), n.bv(-423681810), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(n.bv(-423644718) & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Writes only the description and header height for the current key, and passes the
    ''' description whole rather than trimmed to 20 characters as insert does; the scalar result is
    ''' converted to Integer, so a Nothing result becomes 0.
    ''' </summary>
    Public Function Update() As Integer
        Try
            Return SqlHelper.ExecuteScalar(n.bv(-423644686) & SqlText(_descDoc) & n.bv(-423645139) & _altoPnlEnc & n.bv(-423645131) & _cveDoc & n.bv(-423645091), [GLOBAL].CONFIG.CONN_STRING_BOOK)
        Catch ex As Exception
            MessageBox.Show(n.bv(-423645065) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Returns the statement's scalar result, or 0 when the key is not positive (after a message)
    ''' or when an exception occurs.
    ''' </summary>
    Public Function deletelog() As Integer
        Try
            ' A key of 0 means the template was never saved, so nothing is deleted.
            If _cveDoc > 0 Then
                'Borra la configuracion de importación de Excel, así como su permiso
                CLS_CONFIGIMPORTEXCEL.deleteConfig(_cveDoc)

                ' The Excel import configuration is removed first, then one statement is built
                ' that uses the template key twice.
                Return SqlHelper.ExecuteScalar(n.bv(-423645017) & _cveDoc & n.bv(-423644958) & _cveDoc & n.bv(-423643346), [GLOBAL].CONFIG.CONN_STRING_BOOK)
            Else
                MessageBox.Show(n.bv(-423643321), n.bv(-423677337), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(n.bv(-423643254) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing when an exception occurs, and otherwise a table that may hold zero rows;
    ''' callers such as LoadTemplateConf must check for both cases.
    ''' </summary>
    Public Shared Function getTemplateConf(ByVal CVE_DOC As Integer) As DataTable
        Dim aclData As New DataTable
        getTemplateConf = Nothing
        Try
            Dim SQLStatement As String = n.bv(-423643231) & CVE_DOC
            ' The Using block closes the connection after the fill, even when the fill throws.
            Using oConn As New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            oConn.Open()
            Dim oSQLCMD As New SqlCommand
            oSQLCMD.Connection = oConn
            oSQLCMD.CommandType = System.Data.CommandType.Text
            oSQLCMD.CommandText = SQLStatement
            Dim oAdap As New SqlDataAdapter(oSQLCMD)
            oAdap.Fill(aclData)
            ' Assigned only after the fill succeeds, so a failure leaves the initial Nothing as
            ' the result.
            getTemplateConf = aclData
            End Using
        Catch ex As Exception
            MessageBox.Show(n.bv(-423643168) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Runs three queries over one connection and one reused command, filling three named tables in
    ''' a single DataSet; getControlCollection walks these tables by name, so their names and order
    ''' matter.
    ''' </summary>
    Public Shared Function getTemplateFieldsInfo(ByVal CVE_DOC As Integer) As DataSet
        Dim tmp As String
        Dim ds As New DataSet
        getTemplateFieldsInfo = Nothing
        Try

            Using oConn As New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            oConn.Open()
            Dim oSQLCMD As New SqlCommand
            oSQLCMD.Connection = oConn
            oSQLCMD.CommandType = System.Data.CommandType.Text

            tmp = n.bv(-423643619) & CVE_DOC
            oSQLCMD.CommandText = tmp
            ' Each adapter is built from the shared command right after its CommandText is set,
            ' and Fill runs at once, so the earlier queries are not affected by the later text
            ' changes.
            Dim adpFechas As New SqlDataAdapter(oSQLCMD)
            adpFechas.Fill(ds, n.bv(-423675569))

            tmp = n.bv(-423643572) & CVE_DOC
            oSQLCMD.CommandText = tmp
            Dim adpEncMultiples As New SqlDataAdapter(oSQLCMD)
            adpEncMultiples.Fill(ds, n.bv(-423675292))

            tmp = n.bv(-423643521) & CVE_DOC
            oSQLCMD.CommandText = tmp
            Dim adpEncProfile As New SqlDataAdapter(oSQLCMD)
            adpEncProfile.Fill(ds, n.bv(-423675405))

            getTemplateFieldsInfo = ds
            End Using

        Catch ex As Exception
            MessageBox.Show(n.bv(-423643474) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Same three queries as the overload above, each narrowed by the tipo_sec value, which is
    ''' escaped with SqlText and placed inside a quoted literal.
    ''' </summary>
    Public Shared Function getTemplateFieldsInfo(ByVal CVE_DOC As Integer, ByVal tipo_sec As String) As DataSet
        Dim tmp As String
        Dim ds As New DataSet
        getTemplateFieldsInfo = Nothing
        Try

            Using oConn As New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            oConn.Open()
            Dim oSQLCMD As New SqlCommand
            oSQLCMD.Connection = oConn
            oSQLCMD.CommandType = System.Data.CommandType.Text

            tmp = n.bv(-423643619) & CVE_DOC & n.bv(-423643430) & SqlText(tipo_sec) & n.bv(-423667808)
            oSQLCMD.CommandText = tmp
            Dim adpFechas As New SqlDataAdapter(oSQLCMD)
            adpFechas.Fill(ds, n.bv(-423675569))

            tmp = n.bv(-423643572) & CVE_DOC & n.bv(-423643430) & SqlText(tipo_sec) & n.bv(-423667808)
            oSQLCMD.CommandText = tmp
            Dim adpEncMultiples As New SqlDataAdapter(oSQLCMD)
            adpEncMultiples.Fill(ds, n.bv(-423675292))

            tmp = n.bv(-423643521) & CVE_DOC & n.bv(-423643430) & SqlText(tipo_sec) & n.bv(-423667808)
            oSQLCMD.CommandText = tmp
            Dim adpEncProfile As New SqlDataAdapter(oSQLCMD)
            adpEncProfile.Fill(ds, n.bv(-423675405))

            getTemplateFieldsInfo = ds
            End Using

        Catch ex As Exception
            MessageBox.Show(n.bv(-423643422) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Runs a fixed query with no parameters; returns Nothing on error and otherwise the filled
    ''' table.
    ''' </summary>
    Public Shared Function GetAllPlantillas() As DataTable
        Dim aclData As New DataTable
        GetAllPlantillas = Nothing
        Try
            Dim SQLStatement As String = n.bv(-423643882)
            Using oConn As New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            oConn.Open()
            Dim oSQLCMD As New SqlCommand
            oSQLCMD.Connection = oConn
            oSQLCMD.CommandType = System.Data.CommandType.Text
            oSQLCMD.CommandText = SQLStatement
            Dim oAdap As New SqlDataAdapter(oSQLCMD)
            oAdap.Fill(aclData)
            GetAllPlantillas = aclData
            End Using
        Catch ex As Exception
            MessageBox.Show(n.bv(-423643474) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as GetAllPlantillas with a different fixed query: Nothing on error, otherwise
    ''' the filled table.
    ''' </summary>
    Public Shared Function GetAllDescPlantillas() As DataTable
        Dim aclData As New DataTable
        GetAllDescPlantillas = Nothing
        Try
            Dim SQLStatement As String = n.bv(-423643789)
            Using oConn As New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            oConn.Open()
            Dim oSQLCMD As New SqlCommand
            oSQLCMD.Connection = oConn
            oSQLCMD.CommandType = System.Data.CommandType.Text
            oSQLCMD.CommandText = SQLStatement
            Dim oAdap As New SqlDataAdapter(oSQLCMD)
            oAdap.Fill(aclData)
            GetAllDescPlantillas = aclData
            End Using
        Catch ex As Exception
            MessageBox.Show(n.bv(-423643666) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function


    ''' <summary>
    ''' Looks up the help configuration for one template field, returns its trimmed text and passes
    ''' the table id back through tabId; when no row matches or an error occurs it returns an empty
    ''' string.
    ''' </summary>
    Public Shared Function getHelpConf(ByVal templateCode As Integer, ByVal fieldName As String, ByRef tabId As Integer) As String
        Dim command As String = n.bv(-423644130) & templateCode & n.bv(-423644057) & SqlText(fieldName) & n.bv(-423667808)
        Dim dt As New DataTable
        Try
            ' Reset first so the caller sees 0 whenever no row is found or the lookup fails.
            tabId = 0
            Using oConn As New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            oConn.Open()
            Dim oSQLCMD As New SqlCommand
            oSQLCMD.Connection = oConn
            oSQLCMD.CommandType = System.Data.CommandType.Text
            oSQLCMD.CommandText = command
            Dim oAdap As New SqlDataAdapter(oSQLCMD)
            oAdap.Fill(dt)
            If dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                ' Only the first matching row is used; the id is assigned before the text is
                ' returned so both outputs come from the same row.
                tabId = dr(n.bv(-423665532))
                Return dr(n.bv(-423644022)).ToString.Trim
            End If
            Return String.Empty
            End Using
        Catch ex As Exception
            MessageBox.Show(n.bv(-423644008) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Runs the write statement through an adapter Fill; True means only that no exception was
    ''' raised, not that any row changed.
    ''' </summary>
    Public Shared Function SaveHelpConf(ByVal templateCode As Integer, ByVal fieldName As String, ByVal tabId As Integer) As Boolean
        Dim command As String = n.bv(-423643983) & tabId & n.bv(-423643945) & templateCode & n.bv(-423643907) & SqlText(fieldName) & n.bv(-423667808)
        Dim dt As New DataTable
        Try

            Using oConn As New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            oConn.Open()
            Dim oSQLCMD As New SqlCommand
            oSQLCMD.Connection = oConn
            oSQLCMD.CommandType = System.Data.CommandType.Text
            oSQLCMD.CommandText = command
            Dim oAdap As New SqlDataAdapter(oSQLCMD)

            oAdap.Fill(dt)
            Return True
            End Using
        Catch ex As Exception
            MessageBox.Show(n.bv(-423642354) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works in two steps on one connection: first it reads the help definition for tabId, then it
    ''' runs a query built from that definition to see whether the value exists; it is True only
    ''' when the second query returns at least one row.
    ''' </summary>
    Public Shared Function isInHelpTable(ByVal value As String, ByVal tabId As Integer) As Boolean

        ' The statement is built from tabId, which is an Integer, so no escaping is applied to it.
        Dim queryHlp As String = n.bv(-423642330) & tabId & n.bv(-423680849)
        Dim cHelp As SqlClient.SqlCommand
        Dim dtHelp As New DataTable
        Dim cInfo As SqlClient.SqlCommand
        Dim dtInfo As New DataTable

        Try
            Using oConn As New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            oConn.Open()
            cHelp = New SqlCommand
            cHelp.Connection = oConn
            cHelp.CommandType = System.Data.CommandType.Text
            cHelp.CommandText = queryHlp
            Dim adpHelp As New SqlDataAdapter(cHelp)
            adpHelp.Fill(dtHelp)

            If dtHelp.Rows.Count > 0 Then
                Dim dr As DataRow = dtHelp.Rows(0)
                ' Both fragments come from the help definition row and are placed into the second
                ' statement as stored; only the caller's value passes through SqlText.
                Dim querySource As String = dr(n.bv(-423642286)).ToString.Trim
                Dim queryCompare As String = dr(n.bv(-423642271)).ToString.Trim
                ' A definition missing either fragment cannot form the second query, so it answers
                ' False without querying again.
                If querySource.Length = 0 Or queryCompare.Length = 0 Then
                    Return False
                Else
                    ' The variable is reused, so from here it holds the second statement, not the
                    ' definition lookup.
                    queryHlp = n.bv(-423667852) & querySource & n.bv(-423667813) & queryCompare & n.bv(-423667799) & SqlText(value) & n.bv(-423667808)
                    cInfo = New SqlCommand
                    cInfo.Connection = oConn
                    cInfo.CommandType = System.Data.CommandType.Text
                    cInfo.CommandText = queryHlp
                    Dim adpInfo As New SqlClient.SqlDataAdapter(cInfo)
                    adpInfo.Fill(dtInfo)
                    If dtInfo.Rows.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If
            End Using
        Catch ex As Exception
            MessageBox.Show(n.bv(-423642244) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the filled table for the template key, or Nothing when an exception occurs.
    ''' </summary>
    Public Shared Function getAllVistasfromTemplate(ByVal TemplateID As Integer) As DataTable
        Dim dt As New DataTable
        Dim StrSql As String = String.Empty
        getAllVistasfromTemplate = Nothing
        Try
            StrSql = n.bv(-423676465) & TemplateID
            Using oConn As New SqlConnection([GLOBAL].CONFIG.CONN_STRING_BOOK)
            oConn.Open()
            Dim oSQLCMD As New SqlCommand
            oSQLCMD.Connection = oConn
            oSQLCMD.CommandType = System.Data.CommandType.Text
            oSQLCMD.CommandText = StrSql
            Dim oAdap As New SqlClient.SqlDataAdapter(oSQLCMD)
            oAdap.Fill(dt)
            Return dt
            End Using
        Catch ex As Exception
            MessageBox.Show(n.bv(-423642217) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' Builds nine controls in memory (array bound 8 means indices 0 to 8), each with a
    ''' description, name and field type; no database access is involved, so it returns Nothing only
    ''' if an exception occurs.
    ''' </summary>
    Public Shared Function getEncFixedFields() As CLS_ControlBase()
        Dim ctrl As CLS_ControlBase
        Dim i As Integer
        ' The Select below has one case for each index from 0 to 8; growing the array without
        ' adding a case would leave the extra controls with empty properties.
        Dim fixedFields() As CLS_ControlBase = New CLS_ControlBase(8) {}
        getEncFixedFields = Nothing
        Try

            For i = 0 To fixedFields.Length - 1
                fixedFields(i) = New CLS_ControlBase()
                ctrl = fixedFields(i)
                Select Case i
                    Case 0
                        ctrl.Descripcion = n.bv(-423675102)
                        ctrl.Nombre = n.bv(-423677027)
                        ' These field types reuse the same values that getControlCollection
                        ' assigns to loaded controls, so fixed and loaded controls can be handled
                        ' alike.
                        ctrl.TipoCampo = n.bv(-423675405)
                    Case 1
                        ctrl.Descripcion = n.bv(-423675043)
                        ctrl.Nombre = n.bv(-423677013)
                        ctrl.TipoCampo = n.bv(-423675557)
                    Case 2
                        ctrl.Descripcion = n.bv(-423675023)
                        ctrl.Nombre = n.bv(-423677000)
                        ctrl.TipoCampo = n.bv(-423675557)
                    Case 3
                        ctrl.Descripcion = n.bv(-423675005)
                        ctrl.Nombre = n.bv(-423686729)
                        ctrl.TipoCampo = n.bv(-423675569)
                    Case 4
                        ctrl.Descripcion = n.bv(-423674970)
                        ctrl.Nombre = n.bv(-423676981)
                        ctrl.TipoCampo = n.bv(-423675569)
                    Case 5
                        ctrl.Descripcion = n.bv(-423642135)
                        ctrl.Nombre = n.bv(-423677044)
                        ctrl.TipoCampo = n.bv(-423675405)
                    Case 6
                        ctrl.Descripcion = n.bv(-423642119)
                        ctrl.Nombre = n.bv(-423676929)
                        ctrl.TipoCampo = n.bv(-423675405)
                    Case 7
                        ctrl.Descripcion = n.bv(-423674898)
                        ctrl.Nombre = n.bv(-423676947)
                        ctrl.TipoCampo = n.bv(-423675405)
                    Case 8
                        ctrl.Descripcion = n.bv(-423642615)

                        ctrl.Nombre = n.bv(-423677428)
                        ctrl.TipoCampo = n.bv(-423675405)
                End Select
                ' Clears only the local reference; the control itself stays in the array.
                ctrl = Nothing
            Next
            getEncFixedFields = fixedFields
        Catch ex As Exception
            MessageBox.Show(n.bv(-423642597) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Function
    ''' <summary>
    ''' Returns the template's controls as one array: optionally the nine fixed fields first, then
    ''' one control per row of each table from the filtered getTemplateFieldsInfo overload, in table
    ''' order; on any error it shows a message and returns Nothing.
    ''' </summary>
    Public Shared Function getControlCollection(ByVal template_id As Integer, ByVal withFixedFields As Boolean) As CLS_ControlBase()
        Dim adrField As DataRow
        Dim adrSec As DataRow
        Dim adrProfile As DataRow
        Dim xControlCollection() As CLS_ControlBase
        ' A bound of -1 gives a zero-length array rather than Nothing, so the Length-based growth
        ' below works, and a template with no rows still returns an empty array.
        ReDim xControlCollection(-1)
        Dim counter As Integer = 0
        Dim dsFields As DataSet
        Dim DT As DataTable
        Dim temp As String
        getControlCollection = Nothing
        Try
            Dim strCmd As New DataTable
            strCmd.Columns.Add(n.bv(-423685349), GetType(Integer))
            strCmd.Columns.Add(n.bv(-423684213), GetType(String))
            strCmd.Columns.Add(n.bv(-423642557), GetType(Boolean))
            strCmd.Columns.Add(n.bv(-423642539), GetType(Integer))
            strCmd.Columns.Add(n.bv(-423642503), GetType(Integer))
            strCmd.Columns.Add(n.bv(-423642487), GetType(String))
            strCmd.Columns.Add(n.bv(-423642472), GetType(String))
            strCmd.Columns.Add(n.bv(-423642454), GetType(Integer))
            strCmd.Columns.Add(n.bv(-423642438), GetType(String))
            strCmd.Columns.Add(n.bv(-423642422), GetType(Boolean))
            strCmd.Columns.Add(n.bv(-423642413), GetType(Integer))
            strCmd.Columns.Add(n.bv(-423642395), GetType(String))
            strCmd.Columns.Add(n.bv(-423659831), GetType(Boolean))
            strCmd.Columns.Add(n.bv(-423659848), GetType(Boolean))
            strCmd.Columns.Add(n.bv(-423642379), GetType(Integer))
            strCmd.Columns.Add(n.bv(-423659254), GetType(Integer))
            strCmd.Columns.Add(n.bv(-423642855), GetType(String))
            strCmd.Columns.Add(n.bv(-423642840), GetType(Integer))
            strCmd.Columns.Add(n.bv(-423642823), GetType(String))
            strCmd.Columns.Add(n.bv(-423659818), GetType(String))
            strCmd.Columns.Add(n.bv(-423642804), GetType(Boolean))
            strCmd.Columns.Add(n.bv(-423659196), GetType(Boolean))
            strCmd.Columns.Add(n.bv(-423658135), GetType(String))
            strCmd.Columns.Add(n.bv(-423658137), GetType(String))
            strCmd.Columns.Add(n.bv(-423658125), GetType(Integer))
            strCmd.Columns.Add(n.bv(-423659787), GetType(Boolean))
            strCmd.Columns.Add(n.bv(-423642788), GetType(Boolean))
            strCmd.Columns.Add(n.bv(-423683319), GetType(String))
            strCmd.Columns.Add(n.bv(-423660089), GetType(String))
            strCmd.Columns.Add(n.bv(-423642769), GetType(String))
            strCmd.Columns.Add(n.bv(-423642762), GetType(String))
            strCmd.Columns.Add(n.bv(-423660435), GetType(Boolean))
            strCmd.Columns.Add(n.bv(-423642724), GetType(Integer))
            strCmd.Columns.Add(n.bv(-423661009), GetType(String))
            strCmd.Columns.Add(n.bv(-423675561), GetType(Boolean))
            strCmd.Columns.Add(n.bv(-423642705), GetType(Integer))


            ' Uses the filtered overload with a fixed section value; if that call fails it returns
            ' Nothing, the loop below then throws, and the Catch makes this function return
            ' Nothing.
            dsFields = getTemplateFieldsInfo(template_id, n.bv(-423675074))
            If withFixedFields Then
                ' Replaces the empty array, so loaded controls are appended after the fixed ones;
                ' counter still starts at 0, so IDs and computed tab indexes ignore the fixed
                ' fields.
                xControlCollection = getEncFixedFields()
            End If

            ' Tables are visited in the DataSet's fill order, and counter carries across all
            ' three, so IDs run on continuously across the table types.
            For Each DT In dsFields.Tables
                temp = DT.TableName.Trim.ToUpper
                ' The table name is trimmed and upper-cased before being compared, and each branch
                ' below matches one of the three names used by getTemplateFieldsInfo; a table with
                ' any other name is skipped.
                If temp = n.bv(-423675569) Then
                    'Encabezados fecha
                    For Each adrField In dsFields.Tables(DT.TableName).Rows
                        ' Growing by one element per row: with Length n, ReDim Preserve (n) yields
                        ' n+1 elements, so the new control always lands at index Length-1; for
                        ' example, an empty array becomes one element at index 0.
                        ReDim Preserve xControlCollection(xControlCollection.Length)
                        xControlCollection(xControlCollection.Length - 1) = New CLS_ControlBase
                        With xControlCollection(xControlCollection.Length - 1)
                            .ID = counter
                            ' A stored value of exactly 1 picks one field type and any other
                            ' value, or a null, picks the other; AndAlso keeps the comparison from
                            ' running on a null.
                            .TipoCampo = IIf(Not IsDBNull(adrField(n.bv(-423675597))) AndAlso adrField(n.bv(-423675597)) = 1, n.bv(-423675557), n.bv(-423675569))
                            .Descripcion = adrField(n.bv(-423675614)).ToString.Trim
                            .Obligatorio = adrField(n.bv(-423642689)).ToString.Trim
                            .Configuracion = IIf(Not IsDBNull(adrField(n.bv(-423642678))), adrField(n.bv(-423642678)), 0)
                            .Campo_Padre = adrField(n.bv(-423642663)).ToString.Trim
                            .Campo_Filtro = adrField(n.bv(-423642647)).ToString.Trim
                            .Tabla_BNG = IIf(Not IsDBNull(adrField(n.bv(-423642632))), adrField(n.bv(-423642632)), 0)
                            .Nombre_Campo_BNG = adrField(n.bv(-423642634)).ToString.Trim
                            .Es_Campo_Llave_BNG = adrField(n.bv(-423643112)).ToString.Trim
                            .ID_Plantilla = IIf(Not IsDBNull(adrField(n.bv(-423643116))), adrField(n.bv(-423643116)), 0)
                            .Oculto = adrField(n.bv(-423643100)).ToString.Trim
                            .SoloLectura = adrField(n.bv(-423643085)).ToString.Trim
                            ' Null lengths default to 50 and null widths default to 112.
                            .Longitud = IIf(Not IsDBNull(adrField(n.bv(-423643067))), adrField(n.bv(-423643067)), 50)
                            .Width = IIf(Not IsDBNull(adrField(n.bv(-423643054))), adrField(n.bv(-423643054)), 112)
                            ' A null tab index falls back to counter times 4, for example the
                            ' third loaded control (counter 2) gets 8, leaving gaps between
                            ' consecutive controls.
                            .TabIndex = IIf(Not IsDBNull(adrField(n.bv(-423675263))), adrField(n.bv(-423675263)), counter * 4)
                            .ID_Datos = IIf(Not IsDBNull(adrField(n.bv(-423675630))), adrField(n.bv(-423675630)), 0)
                            .Duplicado = adrField(n.bv(-423643026)).ToString.Trim
                            .Multiple = adrField(n.bv(-423675128)).ToString.Trim
                            .esCampoBase = adrField(n.bv(-423643014)).ToString.Trim
                            .Relacional = adrField(n.bv(-423643000)).ToString.Trim
                            .Nombre = adrField(n.bv(-423676735)).ToString.Trim
                            .Documentacion = adrField(n.bv(-423643002)).ToString.Trim
                            .ValidacionEspecial = adrField(n.bv(-423642966)).ToString.Trim
                            .FuncionEspecial = adrField(n.bv(-423642946)).ToString.Trim
                            .FuncionAutomatica = adrField(n.bv(-423642943)).ToString.Trim
                            .DefValue = adrField(n.bv(-423655404)).ToString.Trim
                            .HourType = IIf(Not IsDBNull(adrField(n.bv(-423675115))), adrField(n.bv(-423675115)), 0)
                            counter += 1
                        End With
                    Next
                ElseIf temp = n.bv(-423675292) Then
                    'Indices Encabezados Multiples
                    For Each adrSec In dsFields.Tables(DT.TableName).Rows
                        ReDim Preserve xControlCollection(xControlCollection.Length)
                        xControlCollection(xControlCollection.Length - 1) = New CLS_ControlBase
                        With xControlCollection(xControlCollection.Length - 1)
                            .ID = counter
                            ' Rows of this table always get this fixed field type, and the
                            ' description is read from a column keyed by the same value as the
                            ' table name.
                            .TipoCampo = n.bv(-423675292)
                            .Descripcion = adrSec(n.bv(-423675292)).ToString.Trim
                            .Obligatorio = adrSec(n.bv(-423642903)).ToString.Trim
                            .Configuracion = IIf(Not IsDBNull(adrSec(n.bv(-423642905))), adrSec(n.bv(-423642905)), 0)
                            .Campo_Padre = adrSec(n.bv(-423642663)).ToString.Trim
                            .Campo_Filtro = adrSec(n.bv(-423642647)).ToString.Trim
                            .Tabla_BNG = IIf(Not IsDBNull(adrSec(n.bv(-423642632))), adrSec(n.bv(-423642632)), 0)
                            .Nombre_Campo_BNG = adrSec(n.bv(-423642634)).ToString.Trim
                            .Es_Campo_Llave_BNG = adrSec(n.bv(-423643112)).ToString.Trim
                            .ID_Plantilla = IIf(Not IsDBNull(adrSec(n.bv(-423643116))), adrSec(n.bv(-423643116)), 0)
                            .Oculto = adrSec(n.bv(-423643100)).ToString.Trim
                            .SoloLectura = adrSec(n.bv(-423643085)).ToString.Trim
                            ' Length is fixed at 12 for this kind of control whatever the row
                            ' holds, and no width is set.
                            .Longitud = 12
                            .TabIndex = IIf(Not IsDBNull(adrSec(n.bv(-423675263))), adrSec(n.bv(-423675263)), counter * 4)
                            .Password = adrSec(n.bv(-423642891)).ToString.Trim
                            .TablaPassword = IIf(Not IsDBNull(adrSec(n.bv(-423641342))), adrSec(n.bv(-423641342)), 0)
                            .ID_Datos = IIf(Not IsDBNull(adrSec(n.bv(-423675305))), adrSec(n.bv(-423675305)), 0)
                            .WebService = adrSec(n.bv(-423641324)).ToString.Trim
                            .Duplicado = adrSec(n.bv(-423643026)).ToString.Trim
                            .esCampoBase = adrSec(n.bv(-423643014)).ToString.Trim
                            .Relacional = adrSec(n.bv(-423643000)).ToString.Trim
                            .Nombre = adrSec(n.bv(-423676735)).ToString.Trim
                            .Documentacion = adrSec(n.bv(-423643002)).ToString.Trim
                            .ValidacionEspecial = adrSec(n.bv(-423642966)).ToString.Trim
                            .FuncionEspecial = adrSec(n.bv(-423642946)).ToString.Trim
                            .FuncionAutomatica = adrSec(n.bv(-423642943)).ToString.Trim

                            counter += 1
                        End With
                    Next
                ElseIf temp = n.bv(-423675405) Then

                    'Encabezados
                    For Each adrProfile In dsFields.Tables(DT.TableName).Rows
                        ReDim Preserve xControlCollection(xControlCollection.Length)
                        xControlCollection(xControlCollection.Length - 1) = New CLS_ControlBase
                        With xControlCollection(xControlCollection.Length - 1)
                            .ID = counter
                            .TipoCampo = n.bv(-423675405)
                            .Descripcion = adrProfile(n.bv(-423675422)).ToString.Trim
                            .Obligatorio = adrProfile(n.bv(-423641305)).ToString.Trim
                            .Configuracion = IIf(Not IsDBNull(adrProfile(n.bv(-423641293))), adrProfile(n.bv(-423641293)), 0)
                            .Campo_Padre = adrProfile(n.bv(-423642663)).ToString.Trim
                            .Campo_Filtro = adrProfile(n.bv(-423642647)).ToString.Trim
                            .Tabla_BNG = IIf(Not IsDBNull(adrProfile(n.bv(-423642632))), adrProfile(n.bv(-423642632)), 0)
                            .Nombre_Campo_BNG = adrProfile(n.bv(-423642634)).ToString.Trim
                            .Es_Campo_Llave_BNG = adrProfile(n.bv(-423643112)).ToString.Trim
                            .ID_Plantilla = IIf(Not IsDBNull(adrProfile(n.bv(-423643116))), adrProfile(n.bv(-423643116)), 0)
                            .Oculto = adrProfile(n.bv(-423643100)).ToString.Trim
                            .SoloLectura = adrProfile(n.bv(-423643085)).ToString.Trim
                            ' Unlike the other two branches, a null tab index here defaults to 0
                            ' rather than counter times 4.
                            .TabIndex = IIf(Not IsDBNull(adrProfile(n.bv(-423675263))), adrProfile(n.bv(-423675263)), 0)
                            .Validacion = adrProfile(n.bv(-423641265)).ToString.Trim
                            .ID_Datos = IIf(Not IsDBNull(adrProfile(n.bv(-423675433))), adrProfile(n.bv(-423675433)), 0)
                            .Formula = adrProfile(n.bv(-423641254)).ToString.Trim
                            .OrdenCalculo = IIf(Not IsDBNull(adrProfile(n.bv(-423641240))), adrProfile(n.bv(-423641240)), 0)
                            .Letra = adrProfile(n.bv(-423641219)).ToString.Trim
                            .esCampoBase = adrProfile(n.bv(-423643014)).ToString.Trim
                            .Relacional = adrProfile(n.bv(-423643000)).ToString.Trim
                            .Nombre = adrProfile(n.bv(-423676735)).ToString.Trim
                            .Documentacion = adrProfile(n.bv(-423643002)).ToString.Trim
                            .ValidacionEspecial = adrProfile(n.bv(-423642966)).ToString.Trim
                            .FuncionEspecial = adrProfile(n.bv(-423642946)).ToString.Trim
                            .FuncionAutomatica = adrProfile(n.bv(-423642943)).ToString.Trim
                            .LinkaVista = IIf(Not IsDBNull(adrProfile(n.bv(-423641207))), adrProfile(n.bv(-423641207)), 0)
                            .DefValue = adrProfile(n.bv(-423655404)).ToString.Trim

                            counter += 1
                        End With
                    Next
                End If
            Next DT

            ' Holds the fixed fields (when requested) followed by every loaded row.
            Return xControlCollection

        Catch ex As Exception
            MessageBox.Show(n.bv(-423641191) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function


    ''' <summary>
    ''' True only when the scalar result converts to exactly 1; any other count, such as 0 or 2,
    ''' gives False.
    ''' </summary>
    Public Shared Function chkIfTemplateExists(ByVal TemplateName As String) As Boolean
        Try
            If CInt(SqlHelper.ExecuteScalar(n.bv(-423641145) & SqlText(TemplateName) & n.bv(-423641576), [GLOBAL].CONFIG.CONN_STRING_BOOK)) = 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(n.bv(-423641515) & ex.TargetSite.Name & n.bv(-423682326) & ex.Message, n.bv(-423682332), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Reached only after an exception; Nothing converts to False for a Boolean function.
        Return Nothing
    End Function

    ''' <summary>
    ''' Field initializers run before any constructor body wherever they are declared, so the
    ''' loading constructor's assignment of _cveDoc and LoadTemplateConf always override these
    ''' defaults.
    ''' </summary>
    Private _cveDoc As Integer = 0
    Private _tipoDoc As Integer = 0
    Private _descDoc As String = String.Empty
    Private _altoPnlEnc As Integer = 256
    Private _plantillaPadre As Integer = 0
    Private _cveBloq As Integer = 0
    ''' <summary>
    ''' New templates default to status A unless a caller sets ESTATUS before Save.
    ''' </summary>
    Private _estatus As Char = "A"c
End Class
End Namespace
