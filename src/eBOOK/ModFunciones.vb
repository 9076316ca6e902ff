Imports System.Data.SqlClient

Namespace eBook
Public Module ModFunciones
#Region "properties"
    ''' <summary>
    ''' Backing field for DesignMode. Module fields live once per process, so every caller reads and
    ''' writes the same value, and the property adds no logic around it.
    ''' </summary>
    Private cDesignMode As Boolean
    ''' <summary>
    ''' editar
    ''' </summary>
    Public Property DesignMode() As Boolean
        Get
            Return cDesignMode
        End Get
        Set(ByVal Value As Boolean)
            cDesignMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts as False and is shared process-wide like every module field. It changes only through
    ''' REQUIRED_ADMINISTRATOR_PERMISSIONS, which passes values straight through.
    ''' </summary>
    Private b_Required_Admin_Permissions As Boolean = False

    ''' <summary>
    ''' editar
    ''' </summary>
    Public Property REQUIRED_ADMINISTRATOR_PERMISSIONS() As Boolean
        Get
            Return b_Required_Admin_Permissions
        End Get
        Set(ByVal Value As Boolean)
            b_Required_Admin_Permissions = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Filters one key code for numeric text entry, returning the code to accept the key or 0 to
    ''' reject it. texto is the text already typed, and it matters only for the decimal point. For
    ''' example, Keyascii 55 ("7") returns 55, and 65 ("A") returns 0.
    ''' </summary>
    Public Function SoloNumeros(ByVal Keyascii As Short, ByVal texto As String) As Short
        ' Chr turns the code back into a character. InStr gives 0 when that character is not one
        ' of the ten digits, so every non-digit starts out rejected.
        If (InStr("0123456789", Chr(Keyascii)) = 0) Then
            SoloNumeros = 0
        Else
            SoloNumeros = Keyascii
        End If
        ' The Select runs after the digit test and can override its 0. Codes 8 and 13 are always
        ' let through, whatever the text holds.
        Select Case Keyascii
            Case 8
                SoloNumeros = Keyascii
            Case 13
                SoloNumeros = Keyascii
            Case 46
                ' A decimal point is accepted only while texto has none. With texto "12" the
                ' result is 46. With "12.5" the 0 from the digit test stands, so a second point is
                ' refused.
                If (InStr(texto, ".") = 0) Then
                    SoloNumeros = Keyascii
                End If
        End Select
    End Function

    ''' <summary>
    ''' Returns the trimmed text with every character outside the allowed set dropped; order is
    ''' kept. Leading and trailing spaces vanish through Trim, but inner spaces survive. For
    ''' example, "a-b c!" gives "ab c". Empty input gives an empty string.
    ''' </summary>
    Public Function CaracteresPermitidos(ByVal texto As String) As String
        ' The set holds the 26 lowercase letters, one space (inserted through {0}), an underscore
        ' and the ten digits.
        Dim Caracter As String = String.Format("qwertzuiopasdfghjklyxcvbnm{0}_1234567890", Space(1))
        Dim Resultado As String = String.Empty
        For Contador As Integer = 1 To texto.Trim.Length
            ' Mid is 1-based, which is why the loop runs from 1 to Length. A non-zero InStr
            ' position converts to True, so the character is appended only when it is found in the
            ' set.
            If InStr(Caracter, Mid(texto.Trim, Contador, 1)) Then
                Resultado &= Mid(texto.Trim, Contador, 1)
            End If
        Next
        Return Resultado
    End Function
    '''<summary>
    ''' If Fieldname is a reserved name, returns True
    '''</summary>
    Public Function isReservedName(ByVal FieldName As String) As Boolean
        Try
            For Each text As String In ModConfig.ReservedNames
                If text.Trim().ToUpper = FieldName.Trim().ToUpper Then
                    Return True
                End If
            Next
            Return False

        Catch exception1 As Exception
            MessageBox.Show((("Rutina=isReservedName" & Chr(13)) + "Error:" & exception1.TargetSite.Name & Chr(13) & exception1.Message), "Mensaje del sistema", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Function
    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a T-SQL string literal. Nothing in
    ''' gives Nothing out. For example, "O'Neil" finds a quote at index 1 and becomes "O''Neil". The
    ''' search then restarts at 3, finds nothing more, and the loop exits.
    ''' </summary>
    Public Function sqlEscape(ByVal s As String) As String
        Dim aux As String = Nothing
        If Not IsNothing(s) Then
            Dim ubicacion As Integer = 0
            aux = s
            While True
                ubicacion = aux.IndexOf("'", ubicacion)
                If (ubicacion < 0) Then Exit While
                aux = aux.Insert(ubicacion, "'")
                ' Stepping by 2 passes both the original quote and the one just inserted. A step
                ' of 1 would land on the original quote again and insert forever.
                ubicacion = ubicacion + 2
            End While
        End If
        Return aux
    End Function

    ''' <summary>
    ''' Counts the tempdb objects whose id equals object_id('tempdb..' + name), so the result is
    ''' True only when that object exists in tempdb. On any error it shows a message and falls
    ''' through to the default False.
    ''' </summary>
    Public Function chkifTableExists(ByVal table_name As String) As Boolean
        Try
            Dim count As Integer
            count = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteScalar("select count(*) from Tempdb.dbo.sysobjects where id = object_id('tempdb.." & sqlEscape(table_name) & "')", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
            If count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("Rutina=exist_table" & Chr(13) & "Error:" & ex.TargetSite.Name & Chr(13) & ex.Message, "Mensaje del sistema", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds table_name from the given SELECT and then post-processes it in place. It drops the
    ''' old table, turns the SELECT into SELECT ... INTO and runs it, then rewrites columns keyed on
    ''' the first row's ItemId. Next it sets PP, runs an optional extra batch chosen by
    ''' configuration, and finally stamps every non-zero CVE_BLOQ with Book.CVE_BLOQ and the user's
    ''' initials. Returns True when all steps finish, and False after showing a message.
    ''' </summary>
    Public Function reconstructEnc(ByVal sqlstatement As String, ByVal table_name As String, ByVal Book As CLS_BLOQUE) As Boolean
        Dim sqlstatement2 As String
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim con_temp As SqlConnection
        Try
            ' SELECT INTO fails if the target table already exists, so the old copy is dropped
            ' first.
            sqlstatement2 = "if object_id('" & sqlEscape(table_name) & "') is not null drop table " & table_name
            LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(sqlstatement2, PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
            ' The statement is cut at the first "FROM" in its uppercased text, and " into
            ' table_name " is inserted there; the whole text, literals included, is uppercased.
            ' For example, "select a from T" becomes "SELECT A  into TMP FROM T ". Without a FROM,
            ' InStr gives 0, Mid gets length -1 and throws, and the outer catch returns False.
            sqlstatement2 = (Mid(sqlstatement.Trim.ToUpper(), 1, InStr(sqlstatement.Trim.ToUpper(), "FROM") - 1) & " into " & table_name & " " & Mid(sqlstatement.Trim.ToUpper(), InStr(sqlstatement.Trim.ToUpper, "FROM")) & " ")
            dt.Clear()

            ' The SELECT INTO runs on a dedicated connection whose command is reused later for the
            ' PP update. Fill returns no rows here; only the table it creates matters. A failure
            ' returns False at once, and the Finally still disposes the connection.
            Try
                con_temp = New SqlConnection(PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                con_temp.Open()
                cmd = New SqlCommand
                cmd.Connection = con_temp
                ' CommandTimeout is in seconds, so a long copy is allowed 999 seconds before
                ' ADO.NET cancels it.
                cmd.CommandTimeout = 999
                cmd.CommandText = sqlstatement2
                Dim oDALTemp As New SqlDataAdapter(cmd)
                oDALTemp.Fill(dt)

            Catch ex As Exception
                MessageBox.Show("Error:" & ex.Message, "Mensaje del sistema", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try

            ' The new table is read back only to take the ItemId of the first row returned. No
            ' ORDER BY is given, so that row is whichever the server yields first.
            sqlstatement2 = ("Select * from " & table_name & " ")
            dt = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sqlstatement2, PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
            If (Not dt Is Nothing) Then
                If dt.Rows.Count > 0 Then
                    ' Every row, including the first, gets CONSL set to the first row's ItemId.
                    ' The following updates filter on that value.
                    LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("update " & table_name & " set CONSL='" & sqlEscape(dt.Rows(0).Item("ItemId").ToString.Trim) & "'", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                    ' Sets fixed values in the four columns for rows with ItemId below 520 that
                    ' carry this CONSL, excluding the first row itself.
                    LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("update " & table_name & " set WORKS='80', MANPOWER='90', TITLE='100', ACTIVITY='110' where ItemId<520 and CONSL='" & sqlEscape(dt.Rows(0).Item("ItemId").ToString.Trim) & "' and ItemId <> '" & sqlEscape(dt.Rows(0).Item("ItemId").ToString.Trim) & "'", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                    ' Every row except the first gets CVE_BLOQ = 1. That makes them non-zero, so
                    ' the final stamp below rewrites them with the book's code. The first row
                    ' keeps its copied CVE_BLOQ and is stamped only if that value is non-zero.
                    LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("update " & table_name & " set CVE_BLOQ=1  where ItemId <> '" & sqlEscape(dt.Rows(0).Item("ItemId").ToString.Trim) & "'", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                    ' Turns NULL CONTRATO into an empty string on every row except the first.
                    LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("update " & table_name & " set CONTRATO = '' where CONTRATO is null  and CONSL='" & sqlEscape(dt.Rows(0).Item("ItemId").ToString.Trim) & "' and ItemId <> '" & sqlEscape(dt.Rows(0).Item("ItemId").ToString.Trim) & "'", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                End If
            End If

            ' Reuses the still-open command and connection from the SELECT INTO. Filling from an
            ' UPDATE runs it and returns no rows, so dt stays empty.
            sqlstatement2 = ("update " & table_name & " set PP='N'")
            cmd.CommandText = sqlstatement2

            Dim odaUP As New SqlDataAdapter(cmd)
            dt.Clear()
            odaUP.Fill(dt)
            ' Runs only for one licence code and serial pair, or for one project code, read from
            ' the global configuration. The whole batch goes through ExecuteNonQuery, so the
            ' trailing count result is not read and only the UPDATE and INSERT take effect.
            If (PROCNASA.GLOBAL.CONFIG.LicenseCode = 82202 And PROCNASA.GLOBAL.CONFIG.LicenseSerial = "PROCNASA") Or PROCNASA.GLOBAL.CONFIG.ProjectCode = 95230 Then
                sqlstatement2 = "update " & table_name & " set cVisible = 1 where cVisible =0 and " & " vprowid<>0 and " & _
               "ItemId in (SELECT ItemId FROM dbo." & table_name & " GROUP BY ItemId HAVING COUNT(*) =1) " & _
               "and ItemId in (SELECT Max(ItemId) FROM dbo." & table_name & " GROUP BY ItemId HAVING COUNT(*) =1) " & _
               "insert into dbo." & table_name & " select Titulo.ItemId,max(Titulo.Sl),Titulo.Cantidad,Titulo.Cant_Proy   from dbo." & table_name & " Titulo inner join dbo." & table_name & " Activ on Titulo.Item = Activ.Item1 and Titulo.Sl = Activ.Sl1 where cVisible=2 and ItemId in (SELECT ItemId FROM dbo." & table_name & " GROUP BY ItemId HAVING COUNT(*) >1) group by Titulo.ItemId,Titulo.Cantidad,Titulo.Cant_Proy"
                sqlstatement2 = sqlstatement2 & " select count(*) from dbo." & table_name & " where cVisible = 2"
                LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(sqlstatement2, PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)

            End If
            ' Book.CVE_BLOQ is concatenated unquoted, as a number. Rows still at 0 keep their
            ' value and their old INIC.
            LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("update " & table_name & " set CVE_BLOQ=" & Book.CVE_BLOQ & " ,INIC='" & sqlEscape(LORVAVEX.PROCNASA.GLOBAL.gUsuario.Iniciales) & "' where CVE_BLOQ <> 0", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
            Return True
        Catch ex As Exception
            MessageBox.Show("Rutina=createTables" & Chr(13) & "Error:" & ex.TargetSite.Name & Chr(13) & ex.Message, "Mensaje del sistema", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            ' Runs on success and on every failure path. con_temp stays Nothing only if the
            ' failure came before its construction.
            If Not con_temp Is Nothing Then con_temp.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads the global configuration and copies its three connection strings into the
    ''' CONN_STRING_* fields. Every database call in this module uses CONN_STRING_BOOK, which is
    ''' filled here from SystemConnectionString. Errors are shown in a message box and not rethrown.
    ''' </summary>
    Public Sub inicializaConfig()
        Try
            'Inicializa las rutas de la configuracion del modulo
            PROCNASA.GLOBAL.CONFIG.Read()
            PROCNASA.GLOBAL.CONFIG.CONN_STRING_SIST = PROCNASA.GLOBAL.CONFIG.EstuderConnectionString
            PROCNASA.GLOBAL.CONFIG.CONN_STRING_PASS = PROCNASA.GLOBAL.CONFIG.PassConnectionString
            PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK = PROCNASA.GLOBAL.CONFIG.SystemConnectionString
        Catch ex As Exception
            MessageBox.Show("Rutina=inicializaConfig" & Chr(13) & "Error:" & ex.TargetSite.Name & Chr(13) & ex.Message, "Mensaje del sistema", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Opens frmRemplaceBooksinWS only when the first row's b_IsByBook holds a Boolean True. It
    ''' returns the form's QueryResult only if the user confirmed and the result is non-empty. All
    ''' other cases, exceptions included, return String.Empty.
    ''' </summary>
    Public Function ModifyQuery( _
               ByVal ReportQuery As String, _
               ByVal ReportChain As String, _
               ByVal dtReport As DataTable) As String
        ' The form is built before the Try, so the Finally can dispose it even when the dialog is
        ' never shown.
        Dim frmMR As New frmRemplaceBooksinWS(ReportQuery, ReportChain, dtReport)
        ModifyQuery = String.Empty

        Try
            If (Not dtReport Is Nothing) AndAlso (dtReport.Rows.Count > 0) Then
                ' Only a real Boolean passes this type check. DBNull or any other type skips the
                ' dialog and leads to String.Empty.
                If GetType(Boolean).Equals(dtReport.Rows(0).Item("b_IsByBook").GetType) Then
                    If dtReport.Rows(0).Item("b_IsByBook") = True Then
                        frmMR.ShowDialog()
                        If frmMR.SeleccionOk Then
                            If Not frmMR.QueryResult = String.Empty Then
                                Return frmMR.QueryResult
                            End If
                        End If
                    End If
                End If
            End If
            Return String.Empty
        Catch ex As Exception
            MessageBox.Show("Rutina=ModifyQuery" & Chr(13) & "Error:" & ex.TargetSite.Name & Chr(13) & ex.Message, "Mensaje del sistema", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            frmMR.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Inserts one row per source row into tableName, tagged with bookCode and the current user's
    ''' Iniciales. Source TabPass_SheetName and TabPass_SheetAlias map to SheetName and SheetAlias,
    ''' and every value is sent as a quoted, escaped string. An empty source table does nothing, and
    ''' a Nothing table throws into the message-box catch.
    ''' </summary>
    Public Sub insertTabPassBook(ByVal dtTabPass As DataTable, ByVal tableName As String, ByVal bookCode As Integer)
        Dim drTabPass As DataRow
        Dim i As Integer
        Dim newBookConcat As String = "CVE_BLOQ,INIC,TabPass_Id,SheetName,SheetAlias,MapColumn_Id,MapColumn_SequenceNum,MapColumn_Name,MapColumn_Alias,MapColumn_DataType,MapColumn_Visible"
        Try
            'insert columns TabPass in BookActual
            If dtTabPass.Rows.Count > 0 Then
                ' The loop runs from 1 to Count and reads Rows(i - 1), so it covers rows 0 through
                ' Count - 1.
                For i = 1 To dtTabPass.Rows.Count
                    drTabPass = dtTabPass.Rows(i - 1)
                    ' The OUTPUT clause returns the new ItemId, but ExecuteNonQuery does not read
                    ' it.
                    LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("insert into " & tableName & " (" & newBookConcat & ") output inserted.ItemId values (" & bookCode & ",'" & sqlEscape(LORVAVEX.PROCNASA.GLOBAL.gUsuario.Iniciales) & "','" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "','" & sqlEscape(drTabPass("TabPass_SheetName").ToString.Trim()) & "','" & sqlEscape(drTabPass("TabPass_SheetAlias").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_Id").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_SequenceNum").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_Name").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_Alias").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_DataType").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_Visible").ToString.Trim()) & "')", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                Next
                ' Writes the number of source rows into status_check, only on this book's rows
                ' that still hold 0. For example, three inserted source rows set status_check = 3;
                ' rows already marked keep their value.
                LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("Update " & tableName & " set status_check = " & dtTabPass.Rows.Count & "  where CVE_BLOQ = " & bookCode & " and status_check = 0 ", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
            End If

        Catch exc As Exception
            MessageBox.Show("Rutina=insertTabPassBook" & Chr(13) & "Error: " & exc.Message, "Mensaje del sistema")
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same insert-then-count pattern as insertTabPassBook, with fewer columns. The
    ''' source TabPass_Id column is written into TabPuess_Id.
    ''' </summary>
    Public Sub insertTabPuessBook(ByVal dtTabPass As DataTable, ByVal tableName As String, ByVal bookCode As Integer)
        Dim drTabPass As DataRow
        Dim i As Integer
        Dim newBookConcat As String = "CVE_BLOQ,INIC,TabPuess_Id,Category,Category_Id,MapColumn_SequenceNum"
        Try
            'insert columns TabPass in BookActual
            If dtTabPass.Rows.Count > 0 Then
                For i = 1 To dtTabPass.Rows.Count
                    drTabPass = dtTabPass.Rows(i - 1)
                    LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("insert into " & tableName & " (" & newBookConcat & ") output inserted.ItemId values (" & bookCode & ",'" & sqlEscape(LORVAVEX.PROCNASA.GLOBAL.gUsuario.Iniciales) & "','" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "','" & sqlEscape(drTabPass("Category").ToString.Trim()) & "','" & sqlEscape(drTabPass("Category_Id").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_SequenceNum").ToString.Trim()) & "')", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                Next
                LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("Update " & tableName & " set status_check = " & dtTabPass.Rows.Count & "  where CVE_BLOQ = " & bookCode & " and status_check = 0 ", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
            End If

        Catch exc As Exception
            MessageBox.Show("Rutina=insertTabPuessBook" & Chr(13) & "Error: " & exc.Message, "Mensaje del sistema")
        End Try
    End Sub

    ''' <summary>
    ''' Upserts each source row. If any row in tableName already has that TabPass_Id, its mapped
    ''' columns and status_check are overwritten from the source. Otherwise a new row is inserted
    ''' with bookCode. The match uses TabPass_Id alone, so an existing row keeps its CVE_BLOQ
    ''' whichever book it belongs to.
    ''' </summary>
    Public Sub updateTabPassBook(ByVal dtTabPass As DataTable, ByVal tableName As String, ByVal bookCode As Integer)

        Dim drTabPass As DataRow
        Dim i As Integer
        Dim sqlstr As String
        Dim newBookConcat As String = "CVE_BLOQ,INIC,TabPass_Id,SheetName,SheetAlias,MapColumn_Id,MapColumn_SequenceNum,MapColumn_Name,MapColumn_Alias,MapColumn_DataType,MapColumn_Visible,status_check"
        Try
            'insert columns in BookActual
            If dtTabPass.Rows.Count > 0 Then
                For i = 1 To dtTabPass.Rows.Count
                    drTabPass = dtTabPass.Rows(i - 1)

                    ' The insert is only prepared here. It runs inside the else branch of the
                    ' batch below, after the not-exists check.
                    sqlstr = "insert into " & tableName & " (" & newBookConcat & ") output inserted.ItemId values (" & bookCode & ",'" & sqlEscape(LORVAVEX.PROCNASA.GLOBAL.gUsuario.Iniciales) & "','" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "','" & sqlEscape(drTabPass("TabPass_SheetName").ToString.Trim()) & "','" & sqlEscape(drTabPass("TabPass_SheetAlias").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_Id").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_SequenceNum").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_Name").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_Alias").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_DataType").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_Visible").ToString.Trim()) & "','" & sqlEscape(drTabPass("status_check").ToString.Trim()) & "')"

                    ' The trailing SELECT of this book's ItemIds is part of the batch but is not
                    ' read by ExecuteNonQuery.
                    LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("if exists (select * from " & tableName & " where TabPass_Id='" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "') update " & tableName & " set INIC='" & sqlEscape(LORVAVEX.PROCNASA.GLOBAL.gUsuario.Iniciales) & "', SheetName='" & sqlEscape(drTabPass("TabPass_SheetName").ToString.Trim()) & "', SheetAlias='" & sqlEscape(drTabPass("TabPass_SheetAlias").ToString.Trim()) & "', MapColumn_Id='" & sqlEscape(drTabPass("MapColumn_Id").ToString.Trim()) & "', MapColumn_SequenceNum='" & sqlEscape(drTabPass("MapColumn_SequenceNum").ToString.Trim()) & "', MapColumn_Name='" & sqlEscape(drTabPass("MapColumn_Name").ToString.Trim()) & "', MapColumn_Alias='" & sqlEscape(drTabPass("MapColumn_Alias").ToString.Trim()) & "', MapColumn_DataType='" & sqlEscape(drTabPass("MapColumn_DataType").ToString.Trim()) & "', MapColumn_Visible='" & sqlEscape(drTabPass("MapColumn_Visible").ToString.Trim()) & "', status_check='" & sqlEscape(drTabPass("status_check").ToString.Trim()) & "' where TabPass_Id='" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "' else if not exists (select * from " & tableName & " where TabPass_Id='" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "') " & sqlstr & " select ItemId from " & tableName & " where CVE_BLOQ =" & bookCode & "", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                Next
            End If

        Catch exc As Exception
            MessageBox.Show("Rutina=updateTabPassBook" & Chr(13) & "Error: " & exc.Message, "Mensaje del sistema")
        End Try
    End Sub
    ''' <summary>
    ''' Upserts keyed on TabPuess_Id, filled from the source TabPass_Id column. Unlike
    ''' updateTabPassBook, it neither sets nor reads status_check.
    ''' </summary>
    Public Sub updateTabPuessBook(ByVal dtTabPass As DataTable, ByVal tableName As String, ByVal bookCode As Integer)

        Dim drTabPass As DataRow
        Dim i As Integer
        Dim sqlstr As String
        Dim newBookConcat As String = "CVE_BLOQ,INIC,TabPuess_Id,Category,Category_Id,MapColumn_SequenceNum"
        Try
            'insert columns in BookActual
            If dtTabPass.Rows.Count > 0 Then
                For i = 1 To dtTabPass.Rows.Count
                    drTabPass = dtTabPass.Rows(i - 1)

                    sqlstr = "insert into " & tableName & " (" & newBookConcat & ") output inserted.ItemId values (" & bookCode & ",'" & sqlEscape(LORVAVEX.PROCNASA.GLOBAL.gUsuario.Iniciales) & "','" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "','" & sqlEscape(drTabPass("Category").ToString.Trim()) & "','" & sqlEscape(drTabPass("Category_Id").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_SequenceNum").ToString.Trim()) & "')"

                    LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("if exists (select * from " & tableName & " where TabPuess_Id='" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "') update " & tableName & " set INIC='" & sqlEscape(LORVAVEX.PROCNASA.GLOBAL.gUsuario.Iniciales) & "', TabPuess_Id='" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "', Category='" & sqlEscape(drTabPass("Category").ToString.Trim()) & "', Category_Id='" & sqlEscape(drTabPass("Category_Id").ToString.Trim()) & "', MapColumn_SequenceNum='" & sqlEscape(drTabPass("MapColumn_SequenceNum").ToString.Trim()) & "' where TabPuess_Id='" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "' else if not exists (select * from " & tableName & " where TabPuess_Id='" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "') " & sqlstr & " select ItemId from " & tableName & " where CVE_BLOQ =" & bookCode & "", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                Next
            End If

        Catch exc As Exception
            MessageBox.Show("Rutina=updateTabPuessBook" & Chr(13) & "Error: " & exc.Message, "Mensaje del sistema")
        End Try
    End Sub

    ''' <summary>
    ''' For each source row, deletes the rows whose TabPass_Id matches and whose status_check is
    ''' exactly 2. Rows with any other status_check are kept, and no book filter applies.
    ''' </summary>
    Public Sub DeleteTabPassBook(ByVal dtTabPass As DataTable, ByVal tableName As String)
        Dim drTabPass As DataRow
        Dim i As Integer

        Try
            If dtTabPass.Rows.Count > 0 Then
                For i = 1 To dtTabPass.Rows.Count
                    drTabPass = dtTabPass.Rows(i - 1)
                    LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("delete from  " & tableName & " where TabPass_Id='" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "' and status_check = 2 ", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                Next
            End If

        Catch exc As Exception
            MessageBox.Show("Rutina=DeleteTabPassBook" & Chr(13) & "Error: " & exc.Message, "Mensaje del sistema")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the insert-then-count pattern, with the source TabPass_Id written into codigo.
    ''' Afterwards, rows of bookCode still at status_check 0 get the source row count.
    ''' </summary>
    Public Sub insertGroupsBook(ByVal dtTabPass As DataTable, ByVal tableName As String, ByVal bookCode As Integer)

        Dim drTabPass As DataRow
        Dim i As Integer
        Dim newBookConcat As String = "CVE_BLOQ,INIC,codigo,Codigo1,descripcion,MapColumn_SequenceNum"

        Try
            'insert columns in BookActual
            If dtTabPass.Rows.Count > 0 Then
                For i = 1 To dtTabPass.Rows.Count
                    drTabPass = dtTabPass.Rows(i - 1)
                    LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("insert into " & tableName & " (" & newBookConcat & ") output inserted.ItemId values (" & bookCode & ",'" & sqlEscape(LORVAVEX.PROCNASA.GLOBAL.gUsuario.Iniciales) & "','" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "','" & sqlEscape(drTabPass("Codigo1").ToString.Trim()) & "','" & sqlEscape(drTabPass("descripcion").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_SequenceNum").ToString.Trim()) & "')", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                Next
                LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("Update " & tableName & " set status_check = " & dtTabPass.Rows.Count & "  where CVE_BLOQ = " & bookCode & " and status_check = 0 ", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
            End If

        Catch exc As Exception
            MessageBox.Show("Rutina=insertGroupsBook" & Chr(13) & "Error: " & exc.Message, "Mensaje del sistema")
        End Try
    End Sub
    ''' <summary>
    ''' Upserts keyed on codigo, which is filled from the source TabPass_Id. Matching rows have
    ''' INIC, Codigo1, descripcion and MapColumn_SequenceNum overwritten. Otherwise a new row is
    ''' inserted with bookCode, and status_check is left untouched either way.
    ''' </summary>
    Public Sub updateGroupsBook(ByVal dtTabPass As DataTable, ByVal tableName As String, ByVal bookCode As Integer)

        Dim drTabPass As DataRow
        Dim i As Integer
        Dim sqlstr As String
        Dim newBookConcat As String = "CVE_BLOQ,INIC,codigo,Codigo1,descripcion,MapColumn_SequenceNum"
        Try
            'insert columns in BookActual
            If dtTabPass.Rows.Count > 0 Then
                For i = 1 To dtTabPass.Rows.Count
                    drTabPass = dtTabPass.Rows(i - 1)

                    sqlstr = "insert into " & tableName & " (" & newBookConcat & ") output inserted.ItemId values (" & bookCode & ",'" & sqlEscape(LORVAVEX.PROCNASA.GLOBAL.gUsuario.Iniciales) & "','" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "','" & sqlEscape(drTabPass("Codigo1").ToString.Trim()) & "','" & sqlEscape(drTabPass("descripcion").ToString.Trim()) & "','" & sqlEscape(drTabPass("MapColumn_SequenceNum").ToString.Trim()) & "')"

                    LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("if exists (select * from " & tableName & " where codigo='" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "') update " & tableName & " set INIC='" & sqlEscape(LORVAVEX.PROCNASA.GLOBAL.gUsuario.Iniciales) & "', codigo='" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "', Codigo1='" & sqlEscape(drTabPass("Codigo1").ToString.Trim()) & "', descripcion='" & sqlEscape(drTabPass("descripcion").ToString.Trim()) & "', MapColumn_SequenceNum='" & sqlEscape(drTabPass("MapColumn_SequenceNum").ToString.Trim()) & "' where codigo='" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "' else if not exists (select * from " & tableName & " where codigo='" & sqlEscape(drTabPass("TabPass_Id").ToString.Trim()) & "') " & sqlstr & " select ItemId from " & tableName & " where CVE_BLOQ =" & bookCode & "", PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                Next
            End If

        Catch exc As Exception
            MessageBox.Show("Rutina=updateGroupsBook" & Chr(13) & "Error: " & exc.Message, "Mensaje del sistema")
        End Try
    End Sub

End Module
End Namespace
