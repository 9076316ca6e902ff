Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LORVAVEX.PROCNASA.GLOBAL
Imports LORVAVEX.PROCNASA.DataAccess

Namespace eBook

    Public Class CLS_SESS_VARS
        ''' <summary>
        ''' Held as text though numeric ids are assigned; stays Nothing until readSessionId finds a
        ''' numeric value or the second constructor runs.
        ''' </summary>
        Private mSessionId As String

        ''' <summary>
        ''' The connection string is set before readSessionId because the lookup uses it; without a
        ''' configured string the property stays Nothing.
        ''' </summary>
        Sub New()
            If ((Not CONFIG Is Nothing AndAlso Not String.IsNullOrEmpty(CONFIG.SystemConnectionString))) Then
                Me.ConnectionString = CONFIG.SystemConnectionString
            End If
            readSessionId()
        End Sub

        ''' <summary>
        ''' A Nothing or non-numeric id falls back to 0, stored as "0"; no session is looked up in
        ''' the database here.
        ''' </summary>
        Sub New(ByVal sessionid As String)
            If ((Not CONFIG Is Nothing AndAlso Not String.IsNullOrEmpty(CONFIG.SystemConnectionString))) Then
                Me.ConnectionString = CONFIG.SystemConnectionString
            End If
            If (sessionid Is Nothing) Then
                Me.mSessionId = 0
            End If
            Try
                Dim ssidtmp As Integer = CInt(sessionid)
                Me.mSessionId = ssidtmp
            Catch ex As Exception
                Me.mSessionId = 0
            End Try
        End Sub

        Public Property ConnectionString() As String

        ''' <summary>
        ''' Reads the session id stored for the current user's initials; a non-numeric or empty
        ''' result leaves the id unchanged.
        ''' </summary>
        Private Sub readSessionId()
            Dim sessid As String
            Dim query As String
            Try
                query = "SELECT MINETRA_WKST_SESION " _
                        & "FROM MINETRA_WKST_MASTER " _
                        & "WHERE Entidad='" & Replace(gUsuario.Iniciales, "'", "''") & "'"

                sessid = SqlHelper.ExecuteScalar(query, ConnectionString)
                If IsNumeric(sessid) Then
                    Me.mSessionId = sessid
                End If

            Catch ex As Exception
                MessageBox.Show("Error al obtener Session ID: " & ex.Message)
            End Try

        End Sub

        ''' <summary>
        ''' Deletes the session's variables and then its session row in one batch; nothing is sent
        ''' when no numeric id is held.
        ''' </summary>
        Public Sub closeSession()
            Dim query As String

            If Not Me.mSessionId Is Nothing AndAlso IsNumeric(Me.mSessionId) Then
                query = "DELETE FROM MINETRA_WKST_SESVARS WHERE MINETRA_WKST_SESION=" & Me.mSessionId _
                    & " DELETE FROM MINETRA_WKST_SESION WHERE MINETRA_WKST_SESION=" & Me.mSessionId & ""

                Try
                    SqlHelper.ExecuteNonQuery(query, ConnectionString)
                Catch ex As Exception
                    MessageBox.Show("Error al forzar el cierre de la sesión actual: " & ex.Message)
                End Try

            End If

        End Sub

        ''' <summary>
        ''' Names are trimmed and upper-cased and compared with the first 50 characters of VARIABLE;
        ''' when several rows match, the first row's Valor is returned. found is False and an empty
        ''' string is returned on no match or on error.
        ''' </summary>
        Public Function getVar(ByVal varName As String, ByRef found As Boolean) As String
            Dim query As String
            Dim dtx As DataTable
            Dim varValue As String

            found = False
            query = "SELECT * FROM MINETRA_WKST_SESVARS " _
                    & "WHERE MINETRA_WKST_SESION=" & Me.mSessionId _
                    & " AND LEFT(VARIABLE,50)='" & Replace(varName.Trim.ToUpper, "'", "''") & "' "

            Try
                dtx = SqlHelper.ExecuteDatatable(query, ConnectionString)
                If dtx.Rows.Count > 0 Then
                    found = True
                    varValue = dtx.Rows(0)("Valor")
                    Return varValue
                End If
                found = False
                Return String.Empty
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Calls getVar first to choose between updating an existing name and inserting a row with
        ''' the upper-cased name and trimmed value; a failed lookup counts as not found and leads to
        ''' an insert. Returns True on success and False, the Boolean default, after an error
        ''' message.
        ''' </summary>
        Public Function putVar(ByVal varName As String, ByVal varValue As String) As Boolean
            Dim query As String
            Dim dtx As Boolean

            getVar(varName, dtx)
            If dtx Then
                query = "UPDATE MINETRA_WKST_SESVARS " _
                        & "SET VALOR='" & Replace(varValue.Trim, "'", "''") _
                        & "' WHERE MINETRA_WKST_SESION=" & Me.mSessionId _
                        & " AND LEFT(VARIABLE,50)='" & Replace(varName.Trim.ToUpper, "'", "''") & "' "
            Else
                query = "INSERT INTO MINETRA_WKST_SESVARS " _
                        & "(MINETRA_WKST_SESION,Variable,Valor) " _
                        & "VALUES (" & Me.mSessionId & ",'" & Replace(varName.Trim.ToUpper(), "'", "''") _
                        & "','" & Replace(varValue.Trim, "'", "''") & "')"
            End If

            Try
                SqlHelper.ExecuteNonQuery(query, ConnectionString)
                Return True
            Catch ex As Exception
                MessageBox.Show("Error al escribir Variable de Estación de Trabajo: " & ex.Message)
            End Try

        End Function

        ''' <summary>
        ''' Returns the id trimmed, or an empty string when none was ever read.
        ''' </summary>
        Public Function getSessionId() As String
            If Me.mSessionId Is Nothing Then
                Return String.Empty
            Else
                Return Me.mSessionId.Trim
            End If
        End Function

    End Class

End Namespace
